' Runs a list of text commands against Excel workbooks while showing progress, and writes a
' SUCCESS or ERROR mark for each command into column B of the sheet that was active when the form
' loaded. Each command is split on '>', and its first part names the action. The load handler
' counts the non-blank lines, then RunScript walks ScriptLines, hands each action to a helper, and
' advances the progress bar. Helpers report problems through Yes/No message boxes that set the
' shared stop_launch flag, which RunScript checks before each line and after each command to
' decide whether to go on. Option Compare Text makes every string = and Select Case match here
' case-insensitive, including sheet names and action words.
Option Compare Text

Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel
Imports excel = Microsoft.Office.Interop.Excel
Imports System.IO
Imports Newtonsoft.Json
Imports System.Net.Http


Public Class FrmProgress
    ''' <summary>
    ''' Set by the caller before the form is shown, because Load reads it at once. Each entry is one
    ''' command, and its index plus one is the row that gets its status mark.
    ''' </summary>
    Public Property ScriptLines As List(Of String)

    ''' <summary>
    ''' Called after a command finishes without a stop request. It repeats the bar update made by
    ''' UpdateProgress_start, leaves the label showing the last command, and keeps the form on top
    ''' of Excel.
    ''' </summary>
    Public Sub UpdateProgress_End(total As Integer, line As String)
        progressBarScript.Maximum = total
        progressBarScript.Value = EXECUTED_SCRIPT_count
        progressBarScript.Refresh()
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Counts the command as started before it runs, so the label shows its 1-based position. Load
    ''' sets total from Scriptline_count, which skips the same blank lines RunScript skips, so the
    ''' counter never passes Maximum: with five lines of which one is "BLANK", total is 4 and the
    ''' last command reads "Executing 4 of 4".
    ''' </summary>
    Public Sub UpdateProgress_start(total As Integer, line As String)
        EXECUTED_SCRIPT_count += 1
        progressBarScript.Maximum = total
        progressBarScript.Value = EXECUTED_SCRIPT_count
        lblProgressStatus.Text = $"Executing {EXECUTED_SCRIPT_count} of {total}: {line}"
        lblProgressStatus.Refresh()
        progressBarScript.Refresh()
        Me.BringToFront()
    End Sub


    ''' <summary>
    ''' WBK is the workbook that commands act on. It starts as mainWBK, is replaced by OPEN_FILE,
    ''' and is set back to mainWBK by CLOSE_FILE or a failed open.
    ''' </summary>
    Dim WBK As Workbook
    Dim mainWBK As Workbook
    ''' <summary>
    ''' Every status mark is written to this sheet, whichever workbook WBK points to.
    ''' </summary>
    Dim scriptSheet As Worksheet
    ''' <summary>
    ''' Set True by any Yes/No prompt answered No. RunScript stops at its next check, and Load uses
    ''' the flag to choose the final message.
    ''' </summary>
    Dim stop_launch As Boolean
    Dim script_count As Integer
    Dim EXECUTED_SCRIPT_count As Integer
    ''' <summary>
    ''' 1-based row in scriptSheet for the command being run. The message-box helpers read it so
    ''' they can mark ERROR without being passed the row.
    ''' </summary>
    Dim current_execution_row As Integer

    ''' <summary>
    ''' Counts the lines that will advance the progress counter. With Option Compare Text the
    ''' "BLANK" test already ignores case, so "blank" is skipped too. The result is an Object, which
    ''' Load converts to Integer.
    ''' </summary>
    Function Scriptline_count()
        Dim LC As Integer = 0
        For Each scrpt As String In ScriptLines
            If String.IsNullOrWhiteSpace(scrpt) = True Or scrpt.ToUpper = "BLANK" Then
                Continue For
            Else
                LC += 1
            End If
        Next
        Return LC
    End Function

    ''' <summary>
    ''' Writes the mark in column B of the given row. VB's RGB puts red in the low byte, the order
    ''' Excel's Color properties expect, giving green fill with dark green text for success and pink
    ''' fill with dark red text for error. Command helpers return Object, and a Nothing result
    ''' converts to False and so marks ERROR.
    ''' </summary>
    Function Success_or_error(status As Boolean, line As Integer)
        scriptSheet.Activate()
        Dim successcell As Range
        successcell = scriptSheet.Cells(line, 2)
        If status = True Then
            successcell.Value = "SUCCESS"
            successcell.Interior.Color = RGB(198, 239, 206)
            successcell.Font.Color = RGB(0, 97, 0)
        Else
            successcell.Value = "ERROR"
            successcell.Interior.Color = RGB(255, 199, 206)
            successcell.Font.Color = RGB(156, 0, 6)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Same pattern as the other *_Msgbox helpers: Yes clears stop_launch, while No sets it and
    ''' marks the current row ERROR at once. The new flag is returned, but most callers read the
    ''' field instead.
    ''' </summary>
    Function Invalid_Command_Msgbox(currentLine As String)
        Dim msgbox_result As Integer = MsgBox("Invalid Command: " & currentLine & "'. Kindly check!" & vbCrLf & "Would you like to continue with the launch?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Settings.App_Name)
        If msgbox_result = vbYes Then
            stop_launch = False
        Else
            stop_launch = True
            Success_or_error(False, Me.current_execution_row)
        End If
        Return stop_launch
    End Function

    Function Error_in_line_Msgbox(currentLine As String, ex As Exception)
        Dim msgbox_result As Integer = MsgBox("Error in line :" & vbCrLf &
                                                currentLine & vbCrLf & ex.Message &
                        vbCrLf & "Would you like to continue with the launch?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Settings.App_Name)
        If msgbox_result = vbYes Then
            stop_launch = False
        Else
            stop_launch = True
            Success_or_error(False, Me.current_execution_row)
        End If
        Return stop_launch
    End Function

    Function File_not_found_Msgbox(filepath As String)
        Dim msgbox_result As Integer = MsgBox("File not found: " & filepath & "Would you like to continue with the launch?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Settings.App_Name)
        If msgbox_result = vbYes Then
            stop_launch = False
        Else
            stop_launch = True
            Success_or_error(False, Me.current_execution_row)
        End If
        Return stop_launch
    End Function

    Function Worksheet_not_found_Msgbox(sheet_name As String)
        Dim msgbox_result As Integer = MsgBox("Worksheet '" & sheet_name & "' not found." & vbCrLf & "Would you like to continue with the launch?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Settings.App_Name)
        If msgbox_result = vbYes Then
            stop_launch = False
        Else
            stop_launch = True
            Success_or_error(False, Me.current_execution_row)
        End If
        Return stop_launch
    End Function

    Function Worksheet_already_exists_Msgbox(currentLine As String, sheet_name As String)
        Dim msgbox_result As Integer = MsgBox("Cannot execute Command '" & currentLine & "'" & vbCrLf _
                                              & "Sheet '" & sheet_name & "' already exists." & vbCrLf &
                                               "Would you like to continue with the launch?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Settings.App_Name)
        If msgbox_result = vbYes Then
            stop_launch = False
        Else
            stop_launch = True
            Success_or_error(False, Me.current_execution_row)
        End If
        Return stop_launch
    End Function

    ''' <summary>
    ''' Expects "OPEN_FILE&gt;path", and anything after a second '&gt;' is dropped. It returns the
    ''' opened workbook, or Nothing after a prompt when the command is malformed, the file is
    ''' missing, or Excel fails to open it. RunScript treats Nothing as ERROR and falls back to
    ''' mainWBK.
    ''' </summary>
    Public Function OpenFile(currentLine As String) As Workbook
        Dim parts As String() = currentLine.Split(">")
        If parts.Length < 2 Then
            Invalid_Command_Msgbox(currentLine)
            Return Nothing
        End If
        Dim filePath As String = parts(1).Trim()
        ' Check if the file exists at the specified path
        Try
            If File.Exists(filePath) Then
                Return Globals.ThisAddIn.Application.Workbooks.Open(filePath)
            Else
                File_not_found_Msgbox(filePath)
                Return Nothing
            End If
        Catch ex As Exception
            Error_in_line_Msgbox(currentLine, ex)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Expects "ACTION&gt;existing sheet&gt;new name". It fails when the source sheet is missing or
    ''' the new name is already taken, and too few parts return Nothing, which marks ERROR like
    ''' False. Screen updating and calculation are switched off for the change, and Finally restores
    ''' them even on error.
    ''' </summary>
    Public Function Copy_or_rename_tab(ByRef oXl As excel.Application, ByRef WBK As Workbook, currentLine As String)
        Dim parts As String() = currentLine.Split(">")
        If parts.Length < 3 Then
            Invalid_Command_Msgbox(currentLine)
            Return Nothing
        End If
        Dim ACTION As String = parts(0).Trim()
        Dim sheet1_name As String = parts(1).Trim()
        Dim sheet2_name As String = parts(2).Trim()
        oXl.ScreenUpdating = False
        oXl.Calculation = XlCalculation.xlCalculationManual
        Try
            Dim shXL As excel.Worksheet = WBK.Worksheets.Cast(Of Worksheet)().
                FirstOrDefault(Function(s) s.Name = sheet1_name)
            If shXL Is Nothing Then
                Worksheet_not_found_Msgbox(sheet1_name)
                Return False
            End If
            Dim exists As Boolean = WBK.Worksheets.Cast(Of Worksheet)().
                Any(Function(s) s.Name = sheet2_name)
            If exists Then
                Worksheet_already_exists_Msgbox(currentLine, sheet2_name)
                Return False
            End If

            If ACTION = "COPY_TAB" Then
                ' Excel activates the new copy, which is why the next line renames ActiveSheet
                ' rather than shXL. The copy is placed after the last sheet.
                shXL.Copy(After:=WBK.Sheets(WBK.Sheets.Count))
                CType(oXl.ActiveSheet, Worksheet).Name = sheet2_name
            ElseIf ACTION = "RENAME_TAB" Then
                shXL.Name = sheet2_name
            End If
            Return True
        Catch ex As Exception
            Error_in_line_Msgbox(currentLine, ex)
            Return False
        Finally
            oXl.ScreenUpdating = True
            oXl.Calculation = XlCalculation.xlCalculationAutomatic
        End Try
    End Function

    ''' <summary>
    ''' Expects "INPUT_VALUE&gt;sheet&gt;cell or range&gt;value". For example,
    ''' "INPUT_VALUE&gt;Inputs&gt;B4&gt;12" writes the text "12" to B4 of Inputs. A '&gt;' inside
    ''' the value splits it, and only the part before it is written.
    ''' </summary>
    Public Function InputValue(wbk As Workbook, currentLine As String)
        Try
            Dim parts As String() = currentLine.Split(">")
            If parts.Length < 4 Then
                Invalid_Command_Msgbox(currentLine)
                Return False
            End If
            Dim Sheet1 As String = parts(1).Trim()
            Dim cellrange_value As String = parts(2).Trim()
            Dim value As String = parts(3).Trim()
            Dim shXL As Worksheet = wbk.Worksheets.Cast(Of Worksheet)().
                FirstOrDefault(Function(s) s.Name = Sheet1)
            If shXL Is Nothing Then
                Worksheet_not_found_Msgbox(Sheet1)
                Return False
            End If
            shXL(cellrange_value).Value = value
            Return True
        Catch ex As Exception
            Error_in_line_Msgbox(currentLine, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Expects "GOAL_SEEK&gt;sheet&gt;target cell&gt;value&gt;sheet&gt;changing cell". The value is
    ''' parsed with the current culture, and a non-numeric value is reported as an invalid command.
    ''' Both sheets are looked up first, and a missing first sheet is reported before a missing
    ''' second one.
    ''' </summary>
    Public Function Goal_Seek(wbk As Workbook, currentLine As String) As Boolean
        Try
            Dim parts As String() = currentLine.Split(">")
            If parts.Length < 6 Then
                Invalid_Command_Msgbox(currentLine)
                Return False
            End If
            Dim Sheet1 As String = parts(1).Trim()
            Dim cellrange_targetcell As String = parts(2).Trim()
            Dim targetvalue As Double
            If Double.TryParse(parts(3).Trim(), targetvalue) = False Then
                Invalid_Command_Msgbox(currentLine)
                Return False
            End If
            Dim Sheet2 As String = parts(4).Trim()
            Dim cellrange_variablecell As String = parts(5).Trim()
            Dim sh1XL As Worksheet = wbk.Worksheets.Cast(Of Worksheet)().
                FirstOrDefault(Function(s) s.Name = Sheet1)
            Dim sh2XL As Worksheet = wbk.Worksheets.Cast(Of Worksheet)().
                FirstOrDefault(Function(s) s.Name = Sheet2)
            If sh1XL Is Nothing Then
                Worksheet_not_found_Msgbox(Sheet1)
                Return False
            End If
            If sh2XL Is Nothing Then
                Worksheet_not_found_Msgbox(Sheet2)
                Return False
            End If
            Dim TargetRange As Range = sh1XL(cellrange_targetcell)
            Dim VariableRange As Range = sh2XL(cellrange_variablecell)
            ' GoalSeek returns False when it cannot reach the target value.
            Return TargetRange.GoalSeek(Goal:=targetvalue, ChangingCell:=VariableRange)
        Catch ex As Exception
            Error_in_line_Msgbox(currentLine, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Expects "ACTION&gt;source sheet&gt;source range&gt;target sheet&gt;top-left target cell".
    ''' Only COPY_PASTE_VALUES and COPY_PASTE paste anything; any other action word still resolves
    ''' both ranges and returns True.
    ''' </summary>
    Public Function CopyPaste(wbk As Workbook, currentLine As String)
        Try
            Dim parts As String() = currentLine.Split(">")
            If parts.Length < 5 Then
                Invalid_Command_Msgbox(currentLine)
                Return False
            End If
            Dim action As String = parts(0).Trim
            Dim Sheet1 As String = parts(1).Trim()
            Dim cellrange1 As String = parts(2).Trim()
            Dim Sheet2 As String = parts(3).Trim()
            Dim targetcell As String = parts(4).Trim()
            Dim ws1 As Worksheet = wbk.Worksheets.Cast(Of Worksheet)().
                FirstOrDefault(Function(ws) ws.Name = Sheet1)
            Dim ws2 As Worksheet = wbk.Worksheets.Cast(Of Worksheet)().
                FirstOrDefault(Function(ws) ws.Name = Sheet2)
            If ws1 Is Nothing Then
                Worksheet_not_found_Msgbox(Sheet1)
                Return False
            End If
            If ws2 Is Nothing Then
                Worksheet_not_found_Msgbox(Sheet2)
                Return False
            End If
            Dim SourceRange As Range = ws1(cellrange1)
            Dim TargetRange1 As Range = ws2(targetcell)
            ' Grows the target to the source's shape from its top-left cell. A source of A1:C4 has
            ' 4 rows and 3 columns, so a target of E10 is offset by 3 rows and 2 columns to give
            ' E10:G13.
            Dim TargetRange2 As Range = ws2(TargetRange1, TargetRange1.Offset(SourceRange.Rows.Count - 1, SourceRange.Columns.Count - 1))
            If action = "COPY_PASTE_VALUES" Then
                ' Assigning Value copies only the values and does not use the clipboard. The
                ' following line then empties the Windows clipboard.
                TargetRange2.Value = SourceRange.Value
                Clipboard.Clear()
            ElseIf action = "COPY_PASTE" Then
                ' This copy goes through the clipboard, so formats and formulas are pasted too.
                ' CutCopyMode is reset afterwards to leave Excel's copy mode.
                SourceRange.Copy()
                TargetRange2.PasteSpecial(Paste:=XlPasteType.xlPasteAll, Operation:=XlPasteSpecialOperation.xlPasteSpecialOperationNone, SkipBlanks:=False, Transpose:=False)
            End If
            Globals.ThisAddIn.Application.CutCopyMode = False
            Return True
        Catch ex As Exception
            Error_in_line_Msgbox(currentLine, ex)
            Return False
        End Try
    End Function

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The Async Sub lets the form paint and respond while RunScript awaits its delays, and OK
    ''' stays disabled until the run ends. scriptSheet is captured before any command can switch
    ''' sheets, and script_count must be set before RunScript because UpdateProgress_start uses it
    ''' as the bar maximum.
    ''' </summary>
    Private Async Sub FrmProgress_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        OKButton.Enabled = False
        Me.stop_launch = False
        Dim XL As excel.Application = Globals.ThisAddIn.Application
        scriptSheet = XL.ActiveSheet
        Me.script_count = Scriptline_count()
        Await RunScript()
        OKButton.Enabled = True
        Me.Activate()
        If Me.stop_launch = True Then
            Me.lblprogress.Text = "Progress : Script execution interrupted!!"
        Else
            Me.lblprogress.Text = "Progress : Script executed successfully."
        End If
    End Sub

    ''' <summary>
    ''' Runs each line in order on the UI thread: stop check, skip if blank, advance progress,
    ''' split, choose the action by the first part, then update the bar or jump out if stop_launch
    ''' was set. The awaited pauses give the marks and the bar time to show.
    ''' </summary>
    Private Async Function RunScript() As Task
        Me.EXECUTED_SCRIPT_count = 0
        Dim XL As excel.Application = Globals.ThisAddIn.Application
        mainWBK = XL.ActiveWorkbook
        If mainWBK Is Nothing Then
            MsgBox("No active workbook. Aborting!!", MsgBoxStyle.Critical, My.Settings.App_Name)
            Me.Close()
            Exit Function
        End If
        For line_num = 0 To ScriptLines.Count - 1
            Dim currentLine As String = ScriptLines(line_num)
            Me.current_execution_row = line_num + 1
            Try

                'Check if the script needs to be interrupted.
                If Me.stop_launch = True Then
                    Exit For
                End If
                ' Exit Try still runs Finally and then moves to the next line. A "BLANK" or
                ' whitespace-only line, which Scriptline_count leaves out, neither advances the
                ' counter nor gets a status.
                If String.IsNullOrWhiteSpace(currentLine) OrElse currentLine.ToUpper = "BLANK" Then
                    Exit Try
                End If
                UpdateProgress_start(Me.script_count, currentLine)
                Dim parts As String() = currentLine.Split(">")
                If parts.Length = 0 Then
                    Dim msgbox_result As Integer = MsgBox("Empty command at Line : " & line_num + 1 & "'. Kindly check!" & vbCrLf & "Would you like to continue with the launch?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Settings.App_Name)
                    If msgbox_result = vbYes Then
                        Me.stop_launch = False
                    Else
                        Me.stop_launch = True
                        Exit Function
                    End If
                End If
                Dim action As String = parts(0).Trim
                ' WBK starts as Nothing on a new form, so the first command sets it to mainWBK.
                ' After that, OPEN_FILE and CLOSE_FILE keep it non-null.
                If Me.WBK Is Nothing Then
                    Me.WBK = mainWBK
                End If

                Select Case action
                    Case "START"                 'START>Copy of ESTIMATE_PATH
                        'SHOW_SUCCESS
                        Me.Success_or_error(True, Me.current_execution_row)
                        Await Task.Delay(200)
                    Case "LAUNCH_STRUCTAssist"
                        'checking script format

                        If parts.Length < 3 Then
                            ' The helper has already marked ERROR if the user answered No. These
                            ' lines copy the returned flag into stop_launch and mark ERROR
                            ' whatever the answer.
                            Dim msgboxresponse As Object = Me.Invalid_Command_Msgbox(currentLine)
                            'SHOW_ERROR
                            Me.Success_or_error(False, Me.current_execution_row)
                            If msgboxresponse = False Then
                                Me.stop_launch = False
                            Else
                                Me.stop_launch = True
                            End If
                            Exit Select
                        End If
                        'WILL PROVIDE THE CLOSE OPTION (Yes/No) AND THE INPUT SHEET NAME
                        Dim close_option As String = parts(1).Trim()
                        Dim sheet_name As String = parts(2).Trim()
                        ' Failure is read from ThisAddIn.error_thrown after the awaited launch,
                        ' not from a return value.
                        Await ThisAddIn.Launch_StructAssist_from_sheet(Me.WBK, close_option, sheet_name)
                        If ThisAddIn.error_thrown = True Then
                            Me.Success_or_error(False, Me.current_execution_row)
                        Else
                            Me.Success_or_error(True, Me.current_execution_row)
                        End If
                    Case "RENAME_TAB", "COPY_TAB"
                        Await Task.Delay(500)
                        ' Helper results are Object: Nothing or False marks ERROR, and True marks
                        ' SUCCESS. A No answer in the helper's prompt sets stop_launch, which ends
                        ' the loop after this mark.
                        Dim tab_result As Object = Me.Copy_or_rename_tab(XL, Me.WBK, currentLine)
                        Await Task.Delay(500)
                        Me.Success_or_error(tab_result, Me.current_execution_row)
                    Case "COPY_PASTE", "COPY_PASTE_VALUES"
                        Await Task.Delay(500)
                        Dim CP_result As Object = Me.CopyPaste(Me.WBK, currentLine)
                        Await Task.Delay(500)
                        'SHOW_ERROR
                        Me.Success_or_error(CP_result, Me.current_execution_row)
                    Case "INPUT_VALUE"
                        Await Task.Delay(500)
                        'INPUT_VALUE>Sheet name>Cell or range name>Value
                        Dim input_result As Object = Me.InputValue(Me.WBK, currentLine)
                        Await Task.Delay(500)
                        'SHOW_Success 
                        Me.Success_or_error(input_result, Me.current_execution_row)
                    Case "GOAL_SEEK"
                        Await Task.Delay(500)
                        'GOAL_SEEK>SourceSheet>TargetCellRange>targetvalue>SourceSheet>variableCellRange
                        Dim GS_result As Boolean = Me.Goal_Seek(Me.WBK, currentLine)
                        Await Task.Delay(500)
                        'SHOW_Success 
                        Me.Success_or_error(GS_result, Me.current_execution_row)
                    Case "OPEN_FILE"
                        'OPEN_FILE>File Location
                        'SHOW LOADING FORM
                        Dim loadform As LoadingForm = New LoadingForm()
                        loadform.Show()
                        System.Windows.Forms.Application.DoEvents()
                        Me.WBK = Me.OpenFile(currentLine)
                        loadform.Close()
                        If Me.WBK Is Nothing Then
                            Me.WBK = Me.mainWBK
                            Me.Success_or_error(False, Me.current_execution_row)
                        Else
                            Me.Success_or_error(True, Me.current_execution_row)
                        End If

                    'CLOSE FILE
                    Case "CLOSE_FILE"
                        ' Closing saves the workbook's changes. The main workbook is never closed
                        ' here, and trying to close it is marked ERROR. Like every command, it runs on
                        ' this thread, because Excel's object model is single-threaded.
                        If (WBK IsNot Nothing) AndAlso (WBK IsNot mainWBK) Then
                            WBK.Close(SaveChanges:=True)
                            WBK = mainWBK
                            Me.Success_or_error(True, Me.current_execution_row)
                        Else
                            Me.Success_or_error(False, Me.current_execution_row)
                        End If
                    Case "BLANK"
                        Await Task.Delay(200)
                    ' END only marks SUCCESS and does not leave the loop, so any lines after it
                    ' still run.
                    Case "END"
                        Await Task.Delay(200)
                        Me.Success_or_error(True, Me.current_execution_row)
                    ' An unknown action is marked ERROR before the prompt, so the mark stays
                    ' whichever answer is given.
                    Case Else
                        Me.Success_or_error(False, Me.current_execution_row)
                        Dim msgbox_result1 As Integer = MsgBox("Unknown command: '" & action & "'. Kindly check!" & vbCrLf & "Would you like to continue with the launch?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Settings.App_Name)
                        If msgbox_result1 = vbYes Then
                            Me.stop_launch = False
                        Else
                            Me.stop_launch = True
                        End If
                End Select
                ' A stop request leaves through GoTo, past the remaining lines, so the bar keeps
                ' the position set at the start of this line.
                If Me.stop_launch = False Then
                    UpdateProgress_End(Me.script_count, currentLine)
                Else
                    GoTo Script_End
                End If
                Await Task.Delay(200)
            Catch ex As Exception
                Me.Success_or_error(False, Me.current_execution_row)
                Dim msgbox_result As Integer = MsgBox("Error in line " & line_num + 1 & ":" & currentLine & vbCrLf &
                        ex.Message &
                        vbCrLf & "Would you like to continue with the launch?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, My.Settings.App_Name)
                If msgbox_result = vbYes Then
                    Me.stop_launch = False
                Else
                    Me.stop_launch = True
                End If
            Finally
                ' Runs for every line, skipped ones included, restoring alerts, the status bar,
                ' automatic calculation and screen updating whatever the command changed.
                XL.DisplayAlerts = True
                XL.StatusBar = ""
                XL.Calculation = XlCalculation.xlCalculationAutomatic
                XL.ScreenUpdating = True
            End Try
        Next
' Target of the GoTo. Reaching it ends RunScript, and Load then reports the outcome from
' stop_launch.
Script_End:
    End Function
End Class
