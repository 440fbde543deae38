' Ribbon handlers for an Excel add-in. They gate some features behind a HASP license login, load a
' command script from column A of the active sheet for a progress window, and run the analysis
' program over a list of input sheets or over numbered sections of one input sheet. The section
' features work in order: Generate_output_tabs first prepares the SA_Section_No and
' SA_Max_Sections names and numbered output copies, then Button4_Click or
' Execute_Multiple_Section_LaunchSequence use them. Helpers report failure through the shared
' abort_setting flag rather than their return values. Option Compare Text makes every = and <>
' string comparison here case-insensitive.
Option Compare Text

Imports System.Runtime.InteropServices
Imports Microsoft.Office.Tools.Ribbon
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Core
Imports System.Net.Http
Imports System.Windows.Forms
Imports Aladdin.HASP
Imports System
Imports System.Linq
Imports System.Text.RegularExpressions

Public Class zalmeRo

    ''' <summary>
    ''' Filled by LoadScriptFromExcel with one entry per row read, and passed to FrmProgress by
    ''' Button7_Click. It is cleared at the start of each load, so entries never carry over between
    ''' runs.
    ''' </summary>
    Private scriptLines As New List(Of String)
    ''' <summary>
    ''' Holds the result of the most recent LICENSE_feature_check. Callers read it right after the
    ''' call, so its value only means something for that call.
    ''' </summary>
    Private license_found As Boolean

    Dim ribbon As IRibbonUI
    ''' <summary>
    ''' Shared failure flag. Generate_output_tabs, Button4_Click and
    ''' Execute_Multiple_Section_LaunchSequence reset it to False, and the helpers only ever set it
    ''' to True. Helpers that return Nothing signal failure through this flag alone.
    ''' </summary>
    Dim abort_setting As Boolean

    ''' <summary>
    ''' Names used on both input and output sheets. SA_Section_No holds the current section number
    ''' and SA_Max_Sections holds the number of sections.
    ''' </summary>
    Private Const custom_name_Section_No = "SA_Section_No"
    Private Const custom_name_Max_Sections = "SA_Max_Sections"
    Dim current_version_string As String = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles Button1.Click
        ThisAddIn.Launch_StructAssist()
    End Sub

    Private Sub Btn_browseDXF_Click(sender As Object, e As RibbonControlEventArgs) Handles btn_browseDXF.Click
        ThisAddIn.Browse_for_dxf()
    End Sub

    Private Sub Button6_Click(sender As Object, e As RibbonControlEventArgs) Handles Button6.Click
        ' The form opens only when the license check for this feature just succeeded. A failed
        ' check has already shown its own message.
        LICENSE_feature_check(My.Settings.fid_STRUCT_Assist_multi)

        If license_found = True Then
            Dim scriptGenForm As New Script_Generator()
            scriptGenForm.ShowDialog()
        End If
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles Button7.Click
        ' Show rather than ShowDialog leaves the progress window modeless, so this handler returns
        ' while the script runs.
        LICENSE_feature_check(My.Settings.fid_STRUCT_Assist_multi)

        If license_found = True Then
            If LoadScriptFromExcel() Then
                If scriptLines.Count = 0 Then
                    MsgBox("Please provide a script first.", MsgBoxStyle.Critical, My.Settings.App_Name)
                    Return
                End If

                Dim launch_runScript As New FrmProgress() With {.ScriptLines = scriptLines}
                launch_runScript.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the script from the active sheet and returns True when a launch may go ahead. While
    ''' reading it also resets column B of each visited row. Returns False on a missing START, on an
    ''' error, or when the user declines to go on without END.
    ''' </summary>
    Private Function LoadScriptFromExcel()
        scriptLines.Clear()

        Dim app As Excel.Application = Globals.ThisAddIn.Application
        Dim wb As Excel.Workbook = app.ActiveWorkbook
        ' The active sheet is looked up again by name in the workbook, so any failure of that
        ' lookup lands in the Catch below.
        Dim activesheet_name As String = app.ActiveSheet.name

        Try
            Dim sheet As Excel.Worksheet = wb.Sheets(activesheet_name)
            Dim i As Integer = 1
            Dim blankCount As Integer = 0
            Dim endFound As Boolean = False

            ' Ensure the first command is START
            Dim startValue As Object = sheet.Cells(i, 1).Value
            ' Only A1 is checked here. The loop below reads row 1 again, so START also becomes the
            ' first entry of scriptLines.
            If startValue Is Nothing OrElse startValue.ToString().Trim().ToUpper() <> "START" Then
                MsgBox("Script must begin with 'START' in cell A1.", MsgBoxStyle.Exclamation, My.Settings.App_Name)
                Return False
            End If

            ' Read commands until 100 consecutive blank rows
            Do While blankCount < 100
                ' Each visited row has its column B cell reset to no fill, black regular font and
                ' no content before column A is read. This clears marks left by a previous run.
                Dim cmd As Excel.Range = sheet.Cells(i, 2)

                cmd.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone
                cmd.Font.Color = RGB(0, 0, 0)
                cmd.Font.Bold = False
                cmd.ClearContents()

                Dim cellValue As Object = sheet.Cells(i, 1).Value

                ' An empty row is kept as a "BLANK" entry. Every row read adds exactly one entry,
                ' so row r is always at index r - 1, for example row 7 at index 6.
                If cellValue Is Nothing OrElse String.IsNullOrWhiteSpace(cellValue.ToString()) Then
                    blankCount += 1
                    scriptLines.Add("BLANK")
                Else
                    Dim commandText As String = cellValue.ToString().Trim()

                    ' A later START is stored like a command but does not reset the blank counter.
                    If commandText.ToUpper = "START" Then
                        scriptLines.Add(commandText)
                    ElseIf commandText.ToUpper = "END" Then
                        scriptLines.Add(commandText)
                        ' END is stored and stops reading at once, so rows below it are never read
                        ' or reset.
                        endFound = True
                        Exit Do
                    Else
                        scriptLines.Add(commandText)
                        ' Only an ordinary command resets the counter, so reading stops after 100
                        ' blank rows in a row. For example, commands in rows 1 to 5 and nothing
                        ' below stop the loop after row 105, leaving 100 BLANK entries at the end
                        ' of the list.
                        blankCount = 0
                    End If
                End If

                i += 1
            Loop

            ' Clears the whole of column B, including rows beyond those the loop visited.
            sheet.Columns("B").ClearContents

            ' Handle missing END cmd or exceeded blank rows
            If Not endFound AndAlso blankCount >= 100 Then
                Dim response As MsgBoxResult = MsgBox("Program didn’t find the 'END' command. Kindly check!" & vbCrLf & "Would you like to continue with the launch?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Settings.App_Name)

                If response = MsgBoxResult.Yes Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return True
            End If
        Catch ex As Exception
            ' Any COM or lookup error is shown and turned into False, so Button7_Click launches
            ' nothing.
            MsgBox("Error loading script: " & ex.Message, MsgBoxStyle.Critical, My.Settings.App_Name)
            Return False
        End Try
    End Function

    Private Sub Button8_Click(sender As Object, e As RibbonControlEventArgs) Handles Button8.Click
        Program_Controls.UPDATE_Program()
    End Sub

    Private Sub Button9_Click(sender As Object, e As RibbonControlEventArgs) Handles Button9.Click
        ' The About box receives the feature id and the version string, and the Using block
        ' disposes it once the modal dialog closes.
        Using About_box As New AboutBox() With {
            .fid_def_pass = My.Settings.fid_STRUCT_Assist_multi,
            .version = current_version_string
        }
            About_box.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Logs in to the given HASP feature with the vendor code and sets license_found on every
    ''' outcome. Each failure shows a message with the status in its caption.
    ''' </summary>
    Sub LICENSE_feature_check(ByVal license_id As Object)
        Dim lic_feature = HaspFeature.FromFeature(license_id)
        Dim password As String = "<HASP_VENDOR_CODE>"
        Dim login_status = New Hasp(lic_feature).Login(password)

        ' Only StatusOk grants the feature. A missing key, a feature absent from the key, and any
        ' other status each give a message and False.
        Select Case login_status
            Case HaspStatus.StatusOk
                license_found = True
            Case HaspStatus.HaspNotFound
                MsgBox("Sentinel protection key no longer available.", MsgBoxStyle.Critical, "Licensing Error : " & login_status)
                license_found = False
            Case HaspStatus.FeatureNotFound
                MsgBox("This feature is not available in your subscription." & vbCrLf & "Please contact your System administartor.", MsgBoxStyle.Critical, "Licensing Error : " & login_status)
                license_found = False
            Case Else
                MsgBox(login_status.ToString, MsgBoxStyle.Critical, "Licensing Error : " & login_status)
                license_found = False
        End Select
    End Sub

    Private Sub Button2_Click(sender As Object, e As RibbonControlEventArgs) Handles Button2.Click
        Dim app As Excel.Application = Globals.ThisAddIn.Application
        Dim active_launch_sheet As String = My.Settings.Struct_Assist_Mult_Tab_name

        ' When the launch sheet is missing, the first click only builds it for review and does not
        ' launch. A later click runs the list.
        If ThisAddIn.Check_for_sheet(app, active_launch_sheet) Then
            ExecuteLaunchSequence(app)
        Else
            CreateLaunchSequenceSheet(app)
        End If
    End Sub

    ''' <summary>
    ''' Builds or refreshes the launch-list sheet. It reuses the sheet when it exists, which is the
    ''' case when called from ExecuteLaunchSequence, and otherwise adds a new sheet with the
    ''' configured name.
    ''' </summary>
    Private Sub CreateLaunchSequenceSheet(excelApp As Excel.Application)
        Dim ws As Excel.Worksheet
        With excelApp

            Dim active_launch_sheet As String = My.Settings.Struct_Assist_Mult_Tab_name
            If ThisAddIn.Check_for_sheet(excelApp, active_launch_sheet) Then
                ws = CType(.ActiveWorkbook.Worksheets(active_launch_sheet), Excel.Worksheet)
            Else
                ws = CType(.ActiveWorkbook.Worksheets.Add(), Excel.Worksheet)
                ws.Name = active_launch_sheet
            End If

            Dim row_no As Integer
            ' The answer is stored as Y or N in A1, and ExecuteLaunchSequence reads that cell
            ' again before each sheet, so the user can edit it later.
            Dim result As MsgBoxResult = MsgBox("Would you like to Close the Program after each Launch?", vbYesNo, My.Settings.App_Name)

            ws.Cells(1, 1).Value = If(result = MsgBoxResult.Yes, "Y", "N")
            ws.Cells(1, 2).Value = "Close the Program after each Launch (Y/N)"

            row_no = 1
            ' The instructions go in column K, rows 1 to 6. Each one is numbered row_no - 1, so
            ' row 3 gets "2. ...".
            ws.Cells(row_no, 11).Value = "Instructions to use the '" & My.Settings.Struct_Assist_Mult_Tab_name & "' Sheet:"
            row_no += 1
            ws.Cells(row_no, 11).Value = row_no - 1 & ". Input sheet names should begin from the second row."
            row_no += 1
            ws.Cells(row_no, 11).Value = row_no - 1 & ". You could rearrange the sequence of input sheet names as required."
            row_no += 1
            ws.Cells(row_no, 11).Value = row_no - 1 & ". Always ensure that there are no blank rows between the input sheet names. Program will not read further sheets."
            row_no += 1
            ws.Cells(row_no, 11).Value = row_no - 1 & ". To add input sheets, manually add/update the sequence of sheets, ensuring that the input sheet names match exactly as the tab name."
            row_no += 1
            ws.Cells(row_no, 11).Value = row_no - 1 & ". To refresh or re-populate the input sheet names, clear the sequence of sheets and Click the button again."

            ' Sheet names go down column A from row 2, in the workbook's tab order.
            Dim startRow As Integer = 2
            With excelApp.ActiveWorkbook
                For Each sheet As Excel.Worksheet In .Worksheets
                    ' String.StartsWith is a .NET call, so this prefix test is case-sensitive even
                    ' under Option Compare Text.
                    If sheet.Name.StartsWith(My.Settings.INPUT_Prefix) Then
                        ' A sheet without an "Analysistype" name raises an error here. Its name is
                        ' not written, and it takes no row, so the list has no blank rows.
                        On Error Resume Next
                        Dim checkValue As String = sheet.Range("Analysistype").Value
                        If Err.Number = 0 Then
                            ws.Cells(startRow, 1).Value = sheet.Name
                            startRow += 1
                        End If
                        On Error GoTo 0
                    End If
                Next

                ' Clears the six cells under the last name written, so a shorter refreshed list
                ' does not keep old names after it. For example, an old list in rows 2 to 9 and a
                ' new one in rows 2 to 6 give startRow 7, and rows 7 to 12 are cleared.
                ' ExecuteLaunchSequence stops at the first empty cell.
                ws.Cells(startRow, 1).clear
                ws.Cells(startRow + 1, 1).clear
                ws.Cells(startRow + 2, 1).clear
                ws.Cells(startRow + 3, 1).clear
                ws.Cells(startRow + 4, 1).clear
                ws.Cells(startRow + 5, 1).clear

                MsgBox("The '" & My.Settings.Struct_Assist_Mult_Tab_name & "' sheet has been created and populated with all INPUT sheets. Please review the order and make any necessary adjustments before proceeding with the sequenced launch.", vbInformation, My.Settings.App_Name)
            End With
        End With
    End Sub

    ''' <summary>
    ''' Marks a named cell with a yellow fill, red font and thin borders. An error is shown but not
    ''' rethrown, so DefineNamedRange still returns True after a formatting failure.
    ''' </summary>
    Sub FormatCell(ws As Excel.Worksheet, cellAddress As String)
        Try
            Dim c As Excel.Range = ws.Range(cellAddress)
            With c.Interior
                .Color = RGB(255, 255, 0)
            End With
            c.Font.Color = RGB(255, 0, 0)
            With c.Borders
                .LineStyle = Excel.XlLineStyle.xlContinuous
                .Weight = Excel.XlBorderWeight.xlThin
                .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
            End With
        Catch ex As Exception
            MsgBox("Error formatting cell: " & ex.Message, MsgBoxStyle.Critical, My.Settings.App_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the name through the worksheet's own Names collection, which makes it local to that
    ''' sheet. A copy of the sheet therefore carries its own name of the same spelling. Returns True
    ''' on success.
    ''' </summary>
    Function DefineNamedRange(rangeName As String, sheet As Excel.Worksheet, cellAddress As String)
        Try
            sheet.Names.Add(rangeName, sheet.Range(cellAddress))
            FormatCell(sheet, cellAddress)
            Return True
        Catch ex As Exception
            ' A failure sets the abort flag as well as returning False, because the callers read
            ' the flag.
            abort_setting = True
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Relies on Range(name) throwing a COMException when the name does not resolve on this sheet.
    ''' Exceptions of other types are not caught here.
    ''' </summary>
    Function NamedRangeExistsInSheet(sheet As Excel.Worksheet, rangeName As String) As Boolean
        Try
            ' Attempt to retrieve the named range from the sheet
            Dim namedRange As Excel.Range = sheet.Range(rangeName)
            Return True
        Catch ex As System.Runtime.InteropServices.COMException
            ' If the named range does not exist, a COMException will be thrown
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when it has just defined the name. An existing name gives False, so
    ''' callers write their labels and values only for a fresh name. Declining the prompt sets the
    ''' abort flag.
    ''' </summary>
    Function DefineNamedRangeIfNotExists(rangeName As String, sheet As Excel.Worksheet, cellAddress As String)
        If NamedRangeExistsInSheet(sheet, rangeName) Then
            Return False
        Else
            Dim response As MsgBoxResult = MsgBox("Named range '" & rangeName & "' does not exist in the Sheet '" & sheet.Name & "'. Would you like to define?", MsgBoxStyle.YesNo, My.Settings.App_Name)

            If response = MsgBoxResult.Yes Then
                If DefineNamedRange(rangeName, sheet, cellAddress) Then
                    Return True
                Else
                    Return False
                End If
            Else
                abort_setting = True
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Makes sure an input sheet has SA_Section_No in M4 and SA_Max_Sections in M5, offering to
    ''' create each one with a label in L4 or L5. It returns Nothing on every path, and the result
    ''' shows only in the cells and in abort_setting.
    ''' </summary>
    Function Check_if_input_sheet_ready_for_custom_function(worksheet As Excel.Worksheet)
        Dim target_cell_section_no_A As String = "L4"
        Dim target_cell_section_no_B As String = "M4"

        Dim target_cell_max_sec_no_A As String = "L5"
        Dim target_cell_max_sec_no_B As String = "M5"

        ' Check for the existence of 'SA_Section_No'
        If NamedRangeExistsInSheet(worksheet, custom_name_Section_No) = False Then
            ' Check if cells L4 and M4 are empty
            If worksheet.Range(target_cell_section_no_A).Value Is Nothing And worksheet.Range(target_cell_section_no_B).Value Is Nothing Then
                ' Offer to define 'SA_Section_No' in M4
                If DefineNamedRangeIfNotExists(custom_name_Section_No, worksheet, target_cell_section_no_B) Then
                    ' A freshly defined section name starts at section 1.
                    worksheet.Range(target_cell_section_no_A).Value = "Section No"
                    worksheet.Range(target_cell_section_no_B).Value = 1
                End If
            Else
                ' 'SA_Section_No' is not defined, but the cells L4/M4 are not empty, inform the user
                MsgBox("Kindly clear the Cells '" & target_cell_section_no_A & "' , '" & target_cell_section_no_B & "' in order to proceed with.", MsgBoxStyle.Exclamation, My.Settings.App_Name)
                abort_setting = True
                Return Nothing
            End If
        End If

        ' Check for the existence of 'SA_Max_Sections'
        If NamedRangeExistsInSheet(worksheet, custom_name_Max_Sections) = False Then
            ' Check if cells L5 and M5 are empty
            If worksheet.Range(target_cell_max_sec_no_A).Value Is Nothing And worksheet.Range(target_cell_max_sec_no_B).Value Is Nothing Then
                ' Offer to define 'SA_Max_Sections' in M5
                If DefineNamedRangeIfNotExists(custom_name_Max_Sections, worksheet, target_cell_max_sec_no_B) Then
                    worksheet.Range(target_cell_max_sec_no_A).Value = "Max Sections"
                    Dim userInput As String
                    Dim maxSections As Integer

                    ' Asks again until the user gives a positive number or cancels.
                    Do
                        userInput = InputBox("Enter the number of max sections to be Launched:", My.Settings.App_Name & ": Max Sections", "10")

                        ' InputBox returns an empty string both on Cancel and on OK with an empty
                        ' box, and either one stores the default of 10.
                        If userInput = "" Then
                            MsgBox("Operation canceled. Setting Max Sections to default value of 10", MsgBoxStyle.Information, My.Settings.App_Name)
                            worksheet.Range(target_cell_max_sec_no_B).Value = 10
                            Return Nothing
                        End If

                        ' CInt rounds to the nearest even integer on a tie, so "2.5" becomes 2 and
                        ' "3.5" becomes 4. "0", "0.4" and "-3" round to 0 or less and are asked
                        ' for again.
                        If IsNumeric(userInput) AndAlso CInt(userInput) > 0 Then
                            maxSections = CInt(userInput)
                            Exit Do
                        Else
                            MsgBox("Invalid input. Please enter a valid positive number.", MsgBoxStyle.Exclamation, My.Settings.App_Name & ": Invalid Input")
                        End If
                    Loop

                    worksheet.Range(target_cell_max_sec_no_B).Value = maxSections
                End If
            Else
                ' 'SA_Max_Sections' is not defined, but the cells L5/M5 are not empty, inform the user
                MsgBox("Kindly clear the Cells '" & target_cell_max_sec_no_A & "' , '" & target_cell_max_sec_no_B & "' in order to proceed with.", MsgBoxStyle.Exclamation, My.Settings.App_Name)
                abort_setting = True
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Same check as for input sheets, with the name in K1 and its label in J1. Only the label is
    ''' written here, and Generate_output_tabs sets the section number.
    ''' </summary>
    Function Check_if_output_sheet_ready_for_custom_function(worksheet As Excel.Worksheet)
        Dim target_cell_section_no_A As String = "J1"
        Dim target_cell_section_no_B As String = "K1"

        ' Check for the existence of 'SA_Section_No'
        If NamedRangeExistsInSheet(worksheet, custom_name_Section_No) = False Then
            ' Check if cells J1 and K1 are empty
            If worksheet.Range(target_cell_section_no_A).Value Is Nothing And worksheet.Range(target_cell_section_no_B).Value Is Nothing Then
                ' Offer to define 'SA_Section_No' in K1
                If DefineNamedRangeIfNotExists(custom_name_Section_No, worksheet, target_cell_section_no_B) Then
                    worksheet.Range(target_cell_section_no_A).Value = "Section No"
                End If
            Else
                ' 'SA_Section_No' is not defined, but the cells J1/K1 are not empty, inform the user
                MsgBox("Kindly clear the Cells '" & target_cell_section_no_A & "' , '" & target_cell_section_no_B & "' in order to proceed with.", MsgBoxStyle.Exclamation, My.Settings.App_Name)
                abort_setting = True
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns False when the sheet has no Analysistype name. Otherwise it compares the first 16
    ''' characters without regard to case, so "Biaxial Analysis - X" also counts.
    ''' </summary>
    Function Check_for_biaxial_analysis_input(worksheet As Excel.Worksheet)
        Dim msg As String
        On Error Resume Next
        msg = worksheet.Range("Analysistype").Value

        If Err.Number <> 0 Then
            Return False
        End If

        If Left(msg, 16) = "BIAXIAL ANALYSIS" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Checks that the active sheet is a biaxial input sheet and prepares its names. It then copies
    ''' the base output sheet once for each section from 2 up to SA_Max_Sections and numbers each
    ''' copy. The workflow stops at the first failed step, leaving a message.
    ''' </summary>
    Sub Generate_output_tabs()
        Dim app As Excel.Application = Nothing
        Dim wb As Excel.Workbook = Nothing
        Dim ws As Excel.Worksheet = Nothing
        Dim no_of_sheets As Integer
        Dim sheetName As String
        Dim copies_done As Boolean
        Dim i As Integer

        Dim no_of_copies_needed As Boolean

        copies_done = False
        ' Reset here because the helpers only ever set this flag to True.
        abort_setting = False

        app = Globals.ThisAddIn.Application

        If app.Workbooks.Count = 0 Then
            MsgBox("No active workbook found.", MsgBoxStyle.Critical, My.Settings.App_Name)
            If ws IsNot Nothing Then Marshal.ReleaseComObject(ws)
            If wb IsNot Nothing Then Marshal.ReleaseComObject(wb)
            Return
        End If

        ' From here on, every return path switches calculation back to automatic and screen
        ' updating back on. The earlier return above comes before either is changed.
        app.ScreenUpdating = False
        app.Calculation = Excel.XlCalculation.xlCalculationManual

        wb = app.ActiveWorkbook
        ws = CType(wb.ActiveSheet, Excel.Worksheet)

        ' Left with = is case-insensitive under Option Compare Text, unlike the StartsWith test in
        ' CreateLaunchSequenceSheet.
        If Left(ws.Name, Len(My.Settings.INPUT_Prefix)) <> My.Settings.INPUT_Prefix Then
            MsgBox("This function is not allowed for this Tab. Kindly select an INPUT sheet with " & ControlChars.Quote & My.Settings.INPUT_Prefix & ControlChars.Quote & " as a prefix and then retry.", MsgBoxStyle.Critical, My.Settings.App_Name)
            abort_setting = True
            If ws IsNot Nothing Then Marshal.ReleaseComObject(ws)
            If wb IsNot Nothing Then Marshal.ReleaseComObject(wb)
            app.Calculation = Excel.XlCalculation.xlCalculationAutomatic
            app.ScreenUpdating = True
            Return
        End If

        If Check_for_biaxial_analysis_input(ws) = False Then
            MsgBox("This function is allowed only for Input Tabs of 'BIAXIAL ANALYSIS'. Kindly Check.", MsgBoxStyle.Critical, My.Settings.App_Name)
            abort_setting = True
            If ws IsNot Nothing Then Marshal.ReleaseComObject(ws)
            If wb IsNot Nothing Then Marshal.ReleaseComObject(wb)
            app.Calculation = Excel.XlCalculation.xlCalculationAutomatic
            app.ScreenUpdating = True
            Return
        End If

        If abort_setting = False Then
            ' This may prompt the user to define names and may set abort_setting. Its return value
            ' is not used.
            Check_if_input_sheet_ready_for_custom_function(ws)
        End If

        no_of_copies_needed = False
        ' The base output sheet is the prefix plus "_1"; for a prefix of OUT it would be OUT_1.
        Dim custom_name_output_base_sheet = My.Settings.OUTPUT_Prefix & "_1"

        If abort_setting = False Then
            ' A fractional cell value is rounded into the Integer. A value of 0 or less aborts
            ' with a message, and so does text or a number too large for an Integer.
            Try
                no_of_sheets = ws.Range(custom_name_Max_Sections).Value
            Catch ex As Exception
                no_of_sheets = 0
            End Try
            If no_of_sheets <= 0 Then
                MsgBox("Please provide the number of max sections in the Named Range 'SA_Max_Sections'", MsgBoxStyle.Critical, My.Settings.App_Name)
                abort_setting = True
            ElseIf ThisAddIn.Check_for_sheet(app, custom_name_output_base_sheet) = False Then
                MsgBox("For Program to make multiple Output Sheets, '" & custom_name_output_base_sheet & "' must be present!", MsgBoxStyle.Critical, My.Settings.App_Name)
                abort_setting = True
            End If
        End If

        If abort_setting = False Then
            If no_of_sheets = 0 Then
                MsgBox("Please provide the number of max sections in the Named Range SA_Max_Sections", MsgBoxStyle.Critical, My.Settings.App_Name)
            ElseIf ThisAddIn.Check_for_sheet(app, custom_name_output_base_sheet) = False Then
                MsgBox("For Program to make multiple Output Sheets, '" & custom_name_output_base_sheet & "' must be present!", MsgBoxStyle.Critical, My.Settings.App_Name)
            Else
                Try
                    ' Finds the base sheet by a case-insensitive name match and prepares its
                    ' section name.
                    For Each s As Excel.Worksheet In app.ActiveWorkbook.Worksheets
                        If s.Name = custom_name_output_base_sheet Then
                            Check_if_output_sheet_ready_for_custom_function(s)
                            Exit For
                        End If
                    Next

                    If abort_setting = False Then
                        ' Populate the section number in 'SA_Section_No' for the source sheet
                        wb.Sheets(custom_name_output_base_sheet).Range(custom_name_Section_No).Value = 1

                        ' Check that none of the copies to be created exists yet
                        For i = no_of_sheets To 2 Step -1
                            sheetName = My.Settings.OUTPUT_Prefix & "_" & i
                            ' The check runs from the highest number down to 2. The first copy
                            ' found to exist already blocks all copying, and the base sheet itself
                            ' is not checked.
                            If ThisAddIn.Check_for_sheet(app, sheetName) = True Then
                                MsgBox("For Program to make multiple Output Sheets, Kindly delete all sheets with Prefix '" & My.Settings.OUTPUT_Prefix & "_'." & vbCrLf &
                                    "Except '" & custom_name_output_base_sheet & "'", MsgBoxStyle.Critical, My.Settings.App_Name)
                                no_of_copies_needed = True
                                Exit For
                            End If
                        Next

                        ' Create copies and set the sequential numbers from the last sheet to 2
                        If no_of_copies_needed = False Then
                            For i = no_of_sheets To 2 Step -1
                                sheetName = My.Settings.OUTPUT_Prefix & "_" & i

                                ' Each copy is placed right after the base sheet and becomes the
                                ' active sheet, which the next two lines rely on. Going from n
                                ' down to 2 leaves the tabs in order: with n = 4, the order
                                ' becomes _1,_4, then _1,_3,_4, then _1,_2,_3,_4.
                                wb.Sheets(custom_name_output_base_sheet).Copy(After:=wb.Sheets(custom_name_output_base_sheet))
                                wb.ActiveSheet.Name = sheetName

                                ' The copy has its own sheet-local SA_Section_No, so this numbers
                                ' only that copy; OUT_3, for example, gets 3.
                                wb.ActiveSheet.Range(custom_name_Section_No).Value = i
                                copies_done = True
                            Next
                        End If
                    Else
                        MsgBox("Operation Cancelled in between. Kindly Check.", MsgBoxStyle.Information, My.Settings.App_Name)
                    End If
                Catch ex As Exception
                    MsgBox("Error running Program: " & ex.Message, MsgBoxStyle.Critical, My.Settings.App_Name)
                End Try
            End If
        Else
            MsgBox("Operation Cancelled in between. Kindly Check.", MsgBoxStyle.Information, My.Settings.App_Name)
        End If

        ' Every path that reaches here restores automatic calculation and screen updating,
        ' including the paths that failed validation.
        app.Calculation = Excel.XlCalculation.xlCalculationAutomatic
        app.ScreenUpdating = True

        If ws IsNot Nothing Then Marshal.ReleaseComObject(ws)
        If wb IsNot Nothing Then Marshal.ReleaseComObject(wb)

        ' The success message appears only when at least one copy was made. With SA_Max_Sections
        ' set to 1 nothing is copied and no message appears.
        If copies_done = True Then
            MsgBox("Succesfully copied multiple Output Sheets.", MsgBoxStyle.Information, My.Settings.App_Name)
        End If

    End Sub

    Private Sub Button5_Click(sender As Object, e As RibbonControlEventArgs) Handles Button5.Click
        Generate_output_tabs()
    End Sub

    ''' <summary>
    ''' Runs a single section. After the same checks as Generate_output_tabs, it renames the active
    ''' input sheet after its section number and launches once. Both section names must already
    ''' exist, which the input-sheet preparation creates.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As RibbonControlEventArgs) Handles Button4.Click
        Dim app As Excel.Application = Nothing
        Dim wb As Excel.Workbook = Nothing
        Dim ws As Excel.Worksheet = Nothing


        abort_setting = False
        app = Globals.ThisAddIn.Application

        If app.Workbooks.Count = 0 Then
            MsgBox("No active workbook found.", MsgBoxStyle.Critical, My.Settings.App_Name)
            If ws IsNot Nothing Then Marshal.ReleaseComObject(ws)
            If wb IsNot Nothing Then Marshal.ReleaseComObject(wb)
            Return
        End If

        wb = app.ActiveWorkbook
        ws = CType(wb.ActiveSheet, Excel.Worksheet)

        If Left(ws.Name, Len(My.Settings.INPUT_Prefix)) <> My.Settings.INPUT_Prefix Then
            MsgBox("This function is not allowed for this Tab. Kindly select an INPUT sheet with " & ControlChars.Quote & My.Settings.INPUT_Prefix & ControlChars.Quote & " as a prefix and then retry.", MsgBoxStyle.Critical, My.Settings.App_Name)
            abort_setting = True
            If ws IsNot Nothing Then Marshal.ReleaseComObject(ws)
            If wb IsNot Nothing Then Marshal.ReleaseComObject(wb)
            app.Calculation = Excel.XlCalculation.xlCalculationAutomatic
            app.ScreenUpdating = True
            Return
        End If

        If Check_for_biaxial_analysis_input(ws) = False Then
            MsgBox("This function is allowed only for Input Tabs of 'BIAXIAL ANALYSIS'. Kindly Check.", MsgBoxStyle.Critical, My.Settings.App_Name)
            abort_setting = True
            If ws IsNot Nothing Then Marshal.ReleaseComObject(ws)
            If wb IsNot Nothing Then Marshal.ReleaseComObject(wb)
            app.Calculation = Excel.XlCalculation.xlCalculationAutomatic
            app.ScreenUpdating = True
            Return
        End If

        If NamedRangeExistsInSheet(ws, custom_name_Section_No) = True And NamedRangeExistsInSheet(ws, custom_name_Max_Sections) = True Then
            ' The name uses the literal "INPUT_" rather than the prefix setting; section 3, for
            ' example, gives "INPUT_3".
            wb.ActiveSheet.Name = "INPUT_" & ws.Range(custom_name_Section_No).Value
            ThisAddIn.Launch_StructAssist()
        Else
            MsgBox("Named Ranges 'SA_Section_No' and/or 'SA_Max_Sections' are not defined in the Sheet. Kindly use the 'Copy Output Tabs' button first.", MsgBoxStyle.Critical, My.Settings.App_Name)
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As RibbonControlEventArgs) Handles Button3.Click
        Execute_Multiple_Section_LaunchSequence()
    End Sub

    ''' <summary>
    ''' Launches each sheet listed in column A of the launch-list sheet in turn and waits for each
    ''' one to finish. As an Async Sub it returns to Excel at every Await, so the workbook stays
    ''' usable between polls.
    ''' </summary>
    Private Async Sub ExecuteLaunchSequence(excelApp As Excel.Application)

        Dim current_launch_sheet As String
        Dim current_row As Integer = 2
        Dim command As String = ""
        Dim close_sign_Name_tag As String = ""

        While True
            Dim close_after_each_launch As Boolean

            ' A1 is read again before each sheet, and under Option Compare Text "y" also counts as
            ' yes. Any other value means no.
            If excelApp.ActiveWorkbook.Worksheets(My.Settings.Struct_Assist_Mult_Tab_name).Cells(1, 1).Value = "Y" Then
                close_after_each_launch = True
            Else
                close_after_each_launch = False
            End If

            current_launch_sheet = excelApp.ActiveWorkbook.Worksheets(My.Settings.Struct_Assist_Mult_Tab_name).Cells(current_row, 1).Value
            ' The first empty cell ends the list; names in rows 2 to 4 with row 5 empty give three
            ' launches.
            If String.IsNullOrEmpty(current_launch_sheet) Then Exit While

            Dim input_sheet As Excel.Worksheet
            Try
                ' A name that does not resolve gives a message, and the loop moves to the next row
                ' without launching.
                input_sheet = CType(excelApp.ActiveWorkbook.Worksheets(current_launch_sheet), Excel.Worksheet)
            Catch ex As Exception
                MsgBox("Either '" & current_launch_sheet & "' named Sheet, does not exist or accessing the same is not possible. Please Check." & vbCrLf & "Moving to Next Sheet.", MsgBoxStyle.Critical, My.Settings.App_Name)
                current_row += 1
                Continue While
            End Try

            Try
                If input_sheet IsNot Nothing Then
                    Dim analysis_tab_name As String

                    ThisAddIn.UnhideSheet(excelApp, current_launch_sheet)
                    Dim timeoutCounter As Integer = 1

                    input_sheet.Activate()
                    excelApp.ScreenUpdating = True
                    excelApp.DisplayAlerts = True

                    analysis_tab_name = input_sheet.Range("Analysistype").Value
                    Dim close_sign_needed As Boolean
                    close_sign_needed = False

                    ' Select Case True takes the first case whose prefix matches, without regard
                    ' to case. "UNIAXIAL ..." uses SDPBi_End, "STRUCTURAL ..." uses SDPGraphcheck
                    ' and "REPORT ..." uses SDP_ReportClose. Any other type leaves all close flags
                    ' untouched.
                    Select Case True
                        Case Left(analysis_tab_name, 7) = "BIAXIAL", Left(analysis_tab_name, 8) = "UNIAXIAL", Left(analysis_tab_name, 4) = "BASE"
                            close_sign_Name_tag = "SDPBi_End"
                            close_sign_needed = True
                        Case Left(analysis_tab_name, 10) = "STRUCTURAL"
                            close_sign_Name_tag = "SDPGraphcheck"
                            close_sign_needed = True
                        Case Left(analysis_tab_name, 6) = "REPORT"
                            close_sign_Name_tag = "SDP_ReportClose"
                            close_sign_needed = True
                    End Select

                    If close_sign_needed = True Then
                        ' The sheet's own close setting is saved in command and put back after the
                        ' run ends or times out. During the run the cell holds Yes or No, taken
                        ' from A1.
                        command = input_sheet.Range(close_sign_Name_tag).Value
                        input_sheet.Range(close_sign_Name_tag).Value = If(close_after_each_launch = True, "Yes", "No")
                    End If

                    ' STATUS is set before launching, so a DONE left from an earlier run cannot
                    ' end the wait at once.
                    input_sheet.Range("STATUS").Value = "ANALYSING"

                    ThisAddIn.Launch_StructAssist()

                    ' Polls every 500 ms. The counter starts at 1 and stops after 600 polls, about
                    ' 300 s or 5 minutes. The loop then moves on whether or not the sheet
                    ' finished.
                    While input_sheet.Range("STATUS").Value <> "DONE"
                        Await Task.Delay(500)
                        Await Task.Yield()

                        timeoutCounter += 1
                        If timeoutCounter > 600 Then
                            MsgBox("Processing for '" & current_launch_sheet & "' exceeded 5 minutes. Please verify input.", MsgBoxStyle.Critical, My.Settings.App_Name)
                            Exit While
                        End If
                    End While

                    excelApp.ScreenUpdating = True

                    If close_sign_needed = True Then
                        input_sheet.Range(close_sign_Name_tag).Value = command
                    End If

                Else
                    MsgBox("'" & current_launch_sheet & "' named Sheet, does not exist. Please Check." & vbCrLf & "Moving to Next Sheet.", MsgBoxStyle.Critical, My.Settings.App_Name)
                End If

            Catch ex As Exception
                MsgBox("Error running Program: " & ex.Message, MsgBoxStyle.Critical, My.Settings.App_Name)
            End Try
            ' The row advances after a success or an error, so one failing sheet does not stop the
            ' rest of the list.
            current_row += 1
        End While

        ' If control reaches here, it means no more valid sheets are left and no further processing is possible
        If current_row = 2 Then
            If MsgBox("'" & My.Settings.Struct_Assist_Mult_Tab_name & "' does not contain any INPUT Sheet. Would you like to populate it?", MsgBoxStyle.YesNo, My.Settings.App_Name) = vbYes Then
                CreateLaunchSequenceSheet(excelApp)
                Exit Sub
            End If
        Else
            MsgBox("Completed the Multiple Launch Operation. Kindly take a note of errors/notifications, if any, during the launch.", MsgBoxStyle.Information, My.Settings.App_Name)
        End If
    End Sub

    ''' <summary>
    ''' Runs the active biaxial input sheet once per section, from 1 to SA_Max_Sections. Before each
    ''' launch it writes the section number, renames the sheet after it and waits for STATUS to read
    ''' DONE.
    ''' </summary>
    Private Async Sub Execute_Multiple_Section_LaunchSequence()
        Dim excelApp As Excel.Application = Nothing
        Dim wb As Excel.Workbook = Nothing
        Dim ws As Excel.Worksheet = Nothing

        Dim analysis_status_for_all_sheets As String = "SDPBi_End"

        Dim i As Integer
        Dim timeoutCounter As Integer

        Dim current_sheet_name As String
        Dim max_Section_Sheets As Integer


        abort_setting = False

        excelApp = Globals.ThisAddIn.Application
        If excelApp.Workbooks.Count = 0 Then
            MsgBox("No active workbook found.", MsgBoxStyle.Critical, My.Settings.App_Name)
            If ws IsNot Nothing Then Marshal.ReleaseComObject(ws)
            If wb IsNot Nothing Then Marshal.ReleaseComObject(wb)
            Return
        End If

        wb = excelApp.ActiveWorkbook
        ws = CType(wb.ActiveSheet, Excel.Worksheet)

        If Left(ws.Name, Len(My.Settings.INPUT_Prefix)) <> My.Settings.INPUT_Prefix Then
            MsgBox("This function is not allowed for this Tab. Kindly select an INPUT sheet with " & ControlChars.Quote & My.Settings.INPUT_Prefix & ControlChars.Quote & " as a prefix and then retry.", MsgBoxStyle.Critical, My.Settings.App_Name)
            abort_setting = True
            If ws IsNot Nothing Then Marshal.ReleaseComObject(ws)
            If wb IsNot Nothing Then Marshal.ReleaseComObject(wb)
            excelApp.Calculation = Excel.XlCalculation.xlCalculationAutomatic
            excelApp.ScreenUpdating = True
            Return
        End If

        If Check_for_biaxial_analysis_input(ws) = False Then
            MsgBox("This function is allowed only for Input Tabs of 'BIAXIAL ANALYSIS'. Kindly Check.", MsgBoxStyle.Critical, My.Settings.App_Name)
            abort_setting = True
            If ws IsNot Nothing Then Marshal.ReleaseComObject(ws)
            If wb IsNot Nothing Then Marshal.ReleaseComObject(wb)
            excelApp.Calculation = Excel.XlCalculation.xlCalculationAutomatic
            excelApp.ScreenUpdating = True
            Return
        End If

        ' Check for the existence of 'SA_Section_No' and 'SA_Max_Sections'
        If NamedRangeExistsInSheet(ws, custom_name_Section_No) = True And NamedRangeExistsInSheet(ws, custom_name_Max_Sections) = True Then
            Try
                max_Section_Sheets = ws.Range(custom_name_Max_Sections).Value
            Catch ex As Exception
                ' Text or a number too large for an Integer.
                MsgBox("Please provide the number of max sections in the Named Range 'SA_Max_Sections'", MsgBoxStyle.Critical, My.Settings.App_Name)
                abort_setting = True
                Exit Sub
            End Try

            ' The SDPBi_End setting is saved here and written back after the last section.
            Dim command As String = ws.Range(analysis_status_for_all_sheets).Value

            ' Checks the copies from the highest number down to 2, and the _1 sheet is not checked
            ' here. The first missing copy aborts before anything changes. A value below 1 runs
            ' neither loop, so the flag is set to Yes and restored with nothing launched.
            For i = max_Section_Sheets To 2 Step -1
                current_sheet_name = My.Settings.OUTPUT_Prefix & "_" & i
                If ThisAddIn.Check_for_sheet(excelApp, current_sheet_name) = False Then
                    MsgBox("For program to run this function, Kindly ensure output sheets with Prefix '_1' to '" & max_Section_Sheets & "' are there. If not, Kindly use the 'Copy Output Tabs' button first.", MsgBoxStyle.Critical, My.Settings.App_Name)
                    abort_setting = True
                    Exit Sub
                End If
            Next

            ' Every section run gets Yes in the close flag while the loop runs.
            ws.Range(analysis_status_for_all_sheets).Value = "Yes"

            For i = 1 To max_Section_Sheets
                ' The section number is written before STATUS and the launch, so each run sees its
                ' own section.
                ws.Range(custom_name_Section_No).Value = i

                current_sheet_name = "INPUT_" & i
                ' The sheet name follows the section number, e.g. "INPUT_1", "INPUT_2" and so on.
                ' ws, not the active sheet, which the user may have changed during the wait.
                ws.Name = current_sheet_name
                ws.Range("STATUS").Value = "ANALYSING"

                ThisAddIn.Launch_StructAssist()

                ' Here the counter starts at 0, so the wait gives up after 601 polls, still about
                ' 5 minutes.
                timeoutCounter = 0
                While ws.Range("STATUS").Value <> "DONE"
                    Await Task.Delay(500)
                    Await Task.Yield() ' Yield control back to the event loop
                    timeoutCounter += 1
                    If timeoutCounter > 600 Then
                        MsgBox("Processing for '" & current_sheet_name & "' exceeded 5 minutes. Please verify input.", MsgBoxStyle.Critical, My.Settings.App_Name)
                        Exit While
                    End If
                End While
            Next
            ' Restored after the loop, including when some sections timed out, since a timeout
            ' only ends that section's wait.
            ws.Range(analysis_status_for_all_sheets).Value = command

        Else
            MsgBox("Named Ranges 'SA_Section_No' and/or 'SA_Max_Sections' are not defined in the Sheet. Kindly use the 'Copy Output Tabs' button first.", MsgBoxStyle.Critical, My.Settings.App_Name)
            abort_setting = True
            Exit Sub
        End If

    End Sub
End Class
