Option Compare Text

Imports System.IO
Imports System.Runtime.InteropServices
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' The add-in itself. The host creates it with Excel's application, which sets Globals, and raises
''' Startup once it is loaded.
''' </summary>
Public Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    Friend Application As Excel.Application

    ''' <summary>
    ''' Outcome of the latest Launch_StructAssist_from_sheet: False only when the analysis ended
    ''' with STATUS = "DONE".
    ''' </summary>
    Public Shared error_thrown As Boolean

    Private Const custom_name_DXF_Path = "DXF_Path"

    Public Sub New(factory As Microsoft.Office.Tools.Excel.ApplicationFactory, application As Excel.Application)
        Me.Application = application
        Globals.Factory = factory
        Globals.ThisAddIn = Me
    End Sub

    Private Sub ThisAddIn_Startup() Handles Me.Startup
        Program_Controls.update_Program_occasionally()
    End Sub

    Public Shared Function Check_for_sheet(app As Excel.Application, sheet_name As String) As Boolean
        Return app.ActiveWorkbook.Worksheets.Cast(Of Excel.Worksheet)().Any(Function(s) s.Name = sheet_name)
    End Function

    Public Shared Sub UnhideSheet(app As Excel.Application, sheet_name As String)
        CType(app.ActiveWorkbook.Worksheets(sheet_name), Excel.Worksheet).Visible = Excel.XlSheetVisibility.xlSheetVisible
    End Sub

    ''' <summary>Starts the STRUCT Assist program that the STRUCT_Assist_Path setting names.</summary>
    Public Shared Function Launch_StructAssist() As Boolean
        Dim program_path As String = My.Settings.STRUCT_Assist_Path
        If Not File.Exists(program_path) Then
            MsgBox("STRUCT Assist was not found at '" & program_path & "'. Kindly install it or check its path.", MsgBoxStyle.Critical, My.Settings.App_Name)
            Return False
        End If
        Try
            Process.Start(program_path)
            Return True
        Catch ex As Exception
            MsgBox("Error launching STRUCT Assist: " & ex.Message, MsgBoxStyle.Critical, My.Settings.App_Name)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the script line "LAUNCH_STRUCTAssist > Yes|No > sheet": sets the sheet's close flag,
    ''' launches STRUCT Assist and waits up to 5 minutes for STATUS = "DONE", as
    ''' ExecuteLaunchSequence does, then puts the flag back.
    ''' </summary>
    Public Shared Async Function Launch_StructAssist_from_sheet(wbk As Excel.Workbook, close_option As String, sheet_name As String) As Task
        error_thrown = True
        Dim input_sheet As Excel.Worksheet = wbk.Worksheets.Cast(Of Excel.Worksheet)().FirstOrDefault(Function(s) s.Name = sheet_name)
        If input_sheet Is Nothing Then
            MsgBox("'" & sheet_name & "' named Sheet, does not exist. Please Check.", MsgBoxStyle.Critical, My.Settings.App_Name)
            Return
        End If
        input_sheet.Visible = Excel.XlSheetVisibility.xlSheetVisible
        input_sheet.Activate()

        Dim analysis_tab_name As String = input_sheet.Range("Analysistype").Value
        Dim close_sign_Name_tag As String = ""
        Select Case True
            Case Left(analysis_tab_name, 7) = "BIAXIAL", Left(analysis_tab_name, 8) = "UNIAXIAL", Left(analysis_tab_name, 4) = "BASE"
                close_sign_Name_tag = "SDPBi_End"
            Case Left(analysis_tab_name, 10) = "STRUCTURAL"
                close_sign_Name_tag = "SDPGraphcheck"
            Case Left(analysis_tab_name, 6) = "REPORT"
                close_sign_Name_tag = "SDP_ReportClose"
        End Select
        Dim command As Object = Nothing
        If close_sign_Name_tag <> "" Then
            command = input_sheet.Range(close_sign_Name_tag).Value
            input_sheet.Range(close_sign_Name_tag).Value = close_option
        End If
        input_sheet.Range("STATUS").Value = "ANALYSING"

        If Launch_StructAssist() Then
            Dim timeoutCounter As Integer = 1
            While input_sheet.Range("STATUS").Value <> "DONE"
                Await Task.Delay(500)
                timeoutCounter += 1
                If timeoutCounter > 600 Then
                    MsgBox("Processing for '" & sheet_name & "' exceeded 5 minutes. Please verify input.", MsgBoxStyle.Critical, My.Settings.App_Name)
                    Exit While
                End If
            End While
            error_thrown = input_sheet.Range("STATUS").Value <> "DONE"
        End If

        If close_sign_Name_tag <> "" Then input_sheet.Range(close_sign_Name_tag).Value = command
    End Function

    ''' <summary>Puts the path of a chosen DXF file into the active sheet's DXF_Path.</summary>
    Public Shared Sub Browse_for_dxf()
        Dim sheet As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        Dim dxf_path_cell As Excel.Range
        Try
            dxf_path_cell = sheet.Range(custom_name_DXF_Path)
        Catch ex As COMException
            MsgBox("Named Range '" & custom_name_DXF_Path & "' is not defined in the Sheet '" & sheet.Name & "'. Kindly select your INPUT sheet.", MsgBoxStyle.Critical, My.Settings.App_Name)
            Return
        End Try
        Using openFileDialog As New OpenFileDialog() With {.Filter = "DXF Files|*.dxf", .Title = "Select a DXF File"}
            If openFileDialog.ShowDialog() = DialogResult.OK Then
                dxf_path_cell.Value = openFileDialog.FileName
            End If
        End Using
    End Sub
End Class

''' <summary>What VSTO gives the add-in's code: the add-in and its factory.</summary>
Friend NotInheritable Class Globals
    Friend Shared ThisAddIn As Global.zenbeBex.ThisAddIn
    Friend Shared Factory As Microsoft.Office.Tools.Excel.ApplicationFactory
End Class
