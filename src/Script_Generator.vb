' Builds a text script for an Excel add-in, one command per line in the form "COMMAND > arg >
' arg", by letting the user pick sheets, cells and files from Excel and appending each finished
' line to a preview text box. The workbook active when the form loads holds the scripting sheets:
' choosing one reads its existing script into the preview, and OK writes the preview back to its
' column A between START and END. Cell and sheet picking happens in Command_workbook, which
' OPEN_FILE points at one external file and CLOSE_FILE or deleting the OPEN_FILE line points back
' at the main workbook. script_count follows the number of preview lines and decides whether the
' delete button is shown. Option Compare Text makes the string "=" tests and Select Case matches
' on command names case-insensitive.
Option Compare Text

Imports Microsoft.Office.Interop

Public Class Script_Generator
    ''' <summary>
    ''' Preview line count, the START line included; the delete button is shown only while it is
    ''' above 1, so a lone START line is never offered for deletion.
    ''' </summary>
    Private script_count As Integer
    ''' <summary>
    ''' Workbook where cells are picked. It is main_Workbook unless OPEN_FILE has opened one
    ''' external file; CLOSE_FILE and deleting the OPEN_FILE line set it back.
    ''' </summary>
    Private Command_workbook As Excel.Workbook
    ''' <summary>
    ''' Workbook that was active when the form loaded; scripting sheets are always listed from, read
    ''' from and written to it.
    ''' </summary>
    Private main_Workbook As Excel.Workbook
    ''' <summary>
    ''' Hides the sheet and close-option controls until a command needs them, then fills the
    ''' scripting-sheet list and selects the active sheet's name, which raises
    ''' CmbScriptingSheet_SelectedIndexChanged and loads that sheet's script into the preview.
    ''' </summary>
    Private Sub Script_Generator_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        WorksheetComboBox.Visible = False
        lblSheetName.Visible = False
        lblCloseSTRUCTAssist.Visible = False
        cmbCLoseSTRUCTAssist.Visible = False

        Dim app As Excel.Application = Globals.ThisAddIn.Application
        main_Workbook = app.ActiveWorkbook
        Command_workbook = main_Workbook
        LoadOpenWorkbookSheetsToComboBox("LOAD_ALL_SHEETS", cmbScriptingSheet)
        Dim current_sheet_name As String = app.ActiveSheet.Name
        cmbScriptingSheet.SelectedItem = current_sheet_name
    End Sub

    Private Sub SyntaxComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSelectedCommand.SelectedIndexChanged
        Command_selected()
    End Sub

    ''' <summary>
    ''' Resets the optional controls, then either shows the sheet picker (the line is built later in
    ''' GenerateScript_with_SheetName once a sheet is chosen) or runs the Excel picking for the
    ''' command straight away; OPEN_FILE and CLOSE_FILE add their line here.
    ''' </summary>
    Sub Command_selected()
        Dim selectedCommand As String = cmbSelectedCommand.Text
        WorksheetComboBox.Visible = False
        lblSheetName.Visible = False
        lblCloseSTRUCTAssist.Visible = False
        cmbCLoseSTRUCTAssist.Visible = False
        Select Case selectedCommand
            Case "LAUNCH_STRUCTAssist"
                WorksheetComboBox.Visible = True
                lblSheetName.Visible = True
                lblCloseSTRUCTAssist.Visible = True
                cmbCLoseSTRUCTAssist.Visible = True
                ' A default close option is selected so that GenerateScript_with_SheetName always
                ' finds a SelectedItem.
                cmbCLoseSTRUCTAssist.SelectedIndex = 0
                ' Refilling the list leaves no sheet selected, so the user's pick is what raises
                ' WorksheetComboBox_SelectedIndexChanged and builds the line.
                LoadOpenWorkbookSheetsToComboBox(selectedCommand, WorksheetComboBox)
            Case "RENAME_TAB"
                WorksheetComboBox.Visible = True
                lblSheetName.Visible = True
                LoadOpenWorkbookSheetsToComboBox(selectedCommand, WorksheetComboBox)
            Case "COPY_TAB"
                WorksheetComboBox.Visible = True
                lblSheetName.Visible = True
                LoadOpenWorkbookSheetsToComboBox(selectedCommand, WorksheetComboBox)
            Case "COPY_PASTE"
                Call SELECT_RANGE_AND_Generate_COMMAND(selectedCommand)
            Case "COPY_PASTE_VALUES"
                Call SELECT_RANGE_AND_Generate_COMMAND(selectedCommand)
            Case "INPUT_VALUE"
                Call SELECT_CELL_AND_Generate_COMMAND(selectedCommand)
            Case "GOAL_SEEK"
                Call SELECT_CELL_AND_Generate_COMMAND_For_goal_Seek(selectedCommand)
            Case "OPEN_FILE"
                ' Command_workbook holds a single reference, so only one external file can be
                ' tracked; a second OPEN_FILE is refused until CLOSE_FILE runs.
                If Command_workbook IsNot Nothing And Command_workbook IsNot main_Workbook Then
                    MsgBox("You are already working with an External Excel File. Opening or Working with one more Excel File is not allowed. Kindly Close the file first.", MsgBoxStyle.Information, My.Settings.App_Name)
                    Exit Sub
                End If

                Dim openFileDialog As New OpenFileDialog()
                openFileDialog.Filter = "Excel Files|*.xls;*.xlsx;*.xlsm"
                openFileDialog.Title = "Select an Excel File to open from your Script"
                If openFileDialog.ShowDialog() = DialogResult.OK Then
                    Dim selectedFilePath As String = openFileDialog.FileName
                    ' Line format is "OPEN_FILE > " followed by the full path returned by the
                    ' dialog.
                    Dim command_script = "OPEN_FILE > " & selectedFilePath
                    Finalise_command(command_script)


                    Dim app As Excel.Application = Globals.ThisAddIn.Application
                    Try
                        Command_workbook = app.Workbooks.Open(selectedFilePath)
                        ' Opening the workbook moves focus to Excel, so the form takes it back.
                        Me.Focus()
                    Catch ex As Exception
                        MsgBox("Error Occurred : " & ex.Message, MsgBoxStyle.Critical, My.Settings.App_Name)
                        ' On a failed open, picking stays on the main workbook.
                        Command_workbook = main_Workbook
                    End Try

                End If
            Case "CLOSE_FILE"
                ' The file is closed without saving, so any edits made in it while picking cells
                ' are discarded.
                Finalise_command("CLOSE_FILE")
                Try
                    If Command_workbook IsNot Nothing And Command_workbook IsNot main_Workbook Then
                        Command_workbook.Close(SaveChanges:=False)
                    End If
                Catch ex As Exception
                    MsgBox("Error Occurred : " & ex.Message, MsgBoxStyle.Critical, My.Settings.App_Name)
                End Try
                ' Reset after the close attempt, whether or not it succeeded.
                Command_workbook = main_Workbook
            Case Else
                WorksheetComboBox.Visible = False
                lblSheetName.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Fills the combo box with sheet names from Command_workbook, or from main_Workbook for the
    ''' scripting sheets. Any command other than LAUNCH_STRUCTAssist lists every sheet.
    ''' </summary>
    Private Sub LoadOpenWorkbookSheetsToComboBox(selectedCommand As String, combobox As ComboBox)
        ' Clear existing items from the combo boxes
        ' Get the workbook to list
        Dim workbook = If(combobox Is cmbScriptingSheet, main_Workbook, Command_workbook)
        combobox.Items.Clear()
        If selectedCommand = "LAUNCH_STRUCTAssist" Then
            ' Loop through the worksheets and load only those starting with the input prefix
            For Each worksheet As Excel.Worksheet In workbook.Sheets
                ' Case-insensitive prefix test: with a prefix of "IN", sheets "Input1" and
                ' "inData" are listed and "Main" is not.
                If worksheet.Name.StartsWith(My.Settings.INPUT_Prefix, StringComparison.OrdinalIgnoreCase) Then
                    combobox.Items.Add(worksheet.Name)
                End If
            Next
        Else
            For Each worksheet As Excel.Worksheet In workbook.Sheets
                combobox.Items.Add(worksheet.Name)
            Next
        End If
    End Sub

    Private Sub WorksheetComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles WorksheetComboBox.SelectedIndexChanged
        GenerateScript_with_SheetName()
    End Sub

    ''' <summary>
    ''' Builds the line for the commands that take a sheet name. LAUNCH_STRUCTAssist gives
    ''' "LAUNCH_STRUCTAssist &gt; closeOption &gt; sheet"; RENAME_TAB and COPY_TAB ask for a new
    ''' name through Excel's InputBox and give "COMMAND &gt; sheet &gt; newName".
    ''' </summary>
    Private Sub GenerateScript_with_SheetName()
        Dim app As Excel.Application = Globals.ThisAddIn.Application
        Dim script As String = ""
        Dim selectedCommand As String = cmbSelectedCommand.SelectedItem.ToString()
        ' The sheet picker is visible only for the three commands handled below.
        Dim worksheetName As String = If(WorksheetComboBox.Visible, WorksheetComboBox.SelectedItem.ToString(), "")
        Select Case selectedCommand
            Case "LAUNCH_STRUCTAssist"
                If IsNothing(cmbCLoseSTRUCTAssist.SelectedItem.ToString()) Then
                    MsgBox("Please select an option to Close the Application.", MsgBoxStyle.Critical, My.Settings.App_Name)
                    Exit Sub
                Else
                    script = String.Format("{0} > {1} > {2}", "LAUNCH_STRUCTAssist", cmbCLoseSTRUCTAssist.SelectedItem, worksheetName)
                End If
            Case "RENAME_TAB"
                Dim renamedSheetName = app.InputBox("Enter new name for the worksheet: " & WorksheetComboBox.SelectedItem.ToString(), My.Settings.App_Name & ": Input Required")
                ' Excel's InputBox returns the Boolean False when cancelled, so that result is
                ' rejected along with Nothing and blank text; entering "Summary" for sheet "Data"
                ' gives "RENAME_TAB > Data > Summary".
                If renamedSheetName IsNot Nothing AndAlso Not TypeOf renamedSheetName Is Boolean AndAlso Not String.IsNullOrWhiteSpace(renamedSheetName.ToString()) Then
                    script = String.Format("{0} > {1} > {2}", "RENAME_TAB", worksheetName, renamedSheetName)
                Else
                    MessageBox.Show("Invalid input. Operation cancelled.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Case "COPY_TAB"
                ' Same prompt and checks as RENAME_TAB; the third field is the name for the copied
                ' sheet.
                Dim Copied_sheetName = app.InputBox("Enter new name for the worksheet: " & WorksheetComboBox.SelectedItem.ToString(), My.Settings.App_Name & ": Input Required")
                If Copied_sheetName IsNot Nothing AndAlso Not TypeOf Copied_sheetName Is Boolean AndAlso Not String.IsNullOrWhiteSpace(Copied_sheetName.ToString()) Then
                    script = String.Format("{0} > {1} > {2}", "COPY_TAB", worksheetName, Copied_sheetName)
                Else
                    MessageBox.Show("Invalid input. Operation cancelled.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Case Else
                MsgBox("Please select a valid syntax.", MsgBoxStyle.Critical, My.Settings.App_Name)
                Exit Sub
        End Select
        ' Every branch that fails exits first, so a built line is the only thing appended here.
        Finalise_command(script)
    End Sub


    ''' <summary>
    ''' Makes the form fully transparent so Excel can be used, activates the Command_workbook window
    ''' and leaves it maximized, then asks for a source range and a single paste cell. Result
    ''' example: "COPY_PASTE &gt; Sheet1 &gt; A1:C5 &gt; Sheet2 &gt; B2". Each exit path sets
    ''' Opacity back to 1.
    ''' </summary>
    Sub SELECT_RANGE_AND_Generate_COMMAND(selectedCommand As String)
        Dim app As Excel.Application = Globals.ThisAddIn.Application
        Dim workbook As Excel.Workbook = Command_workbook
        Dim script As String = ""
        Me.Opacity = 0

        workbook.Activate()
        app.Windows(workbook.Name).Activate()
        ' Lets pending window messages run so the activation has taken effect before Excel's input
        ' prompt appears.
        Application.DoEvents()
        Dim xlWindow As Excel.Window = app.Windows(workbook.Name)
        xlWindow.WindowState = Excel.XlWindowState.xlMinimized
        xlWindow.WindowState = Excel.XlWindowState.xlMaximized

        ' Type:=8 makes Excel's InputBox return a Range, or False on cancel, which is why the
        ' result is tested with TypeOf.
        Dim Copy_rangeSelect = app.InputBox("Select a range of cells or a single cell to be copied : ", My.Settings.App_Name, Type:=8)
        Dim Copy_rangeaddress = ""
        If TypeOf Copy_rangeSelect Is Excel.Range Then
            Dim copy_range As Excel.Range = Copy_rangeSelect
            ' Address(False, False) gives a relative address without "$", such as "A1:C5"; the
            ' sheet name is prefixed so the source can sit on any sheet.
            Copy_rangeaddress = copy_range.Worksheet.Name & " > " & copy_range.Address(False, False, Excel.XlReferenceStyle.xlA1)
            ' The command text is read from the combo box; it matches selectedCommand because
            ' Command_selected passes that same text.
            script = cmbSelectedCommand.SelectedItem.ToString() & " > " & Copy_rangeaddress

            Dim Paste_rangeSelect = app.InputBox("Select a Single Cell for reference to Paste your Copied Data in:", My.Settings.App_Name, Type:=8)
            If TypeOf Paste_rangeSelect Is Excel.Range Then
                ' Only one cell is accepted, as the prompt asks for a single reference cell to
                ' paste at.
                If Paste_rangeSelect.cells.count = 1 Then
                    Dim paste_Range As Excel.Range = Paste_rangeSelect
                    Dim Paste_rangeAddress As String = paste_Range.Address(False, False, Excel.XlReferenceStyle.xlA1)
                    ' The copy-address variable is reused to hold the paste part "sheet > cell".
                    Copy_rangeaddress = paste_Range.Worksheet.Name & " > " & Paste_rangeAddress

                    script += " > " & Copy_rangeaddress
                    Finalise_command(script)
                Else
                    MessageBox.Show("Please select a single cell.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.Opacity = 1
                    Me.BringToFront()
                    Exit Sub
                End If
            Else
                MessageBox.Show("No range selected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Opacity = 1
                Me.BringToFront()
                Exit Sub
            End If
        Else
            MessageBox.Show("No range selected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Opacity = 1
            Me.BringToFront()
            Exit Sub
        End If
        Me.Opacity = 1
        Me.BringToFront()
    End Sub
    ''' <summary>
    ''' Same activation and single-cell pick as the range version; only INPUT_VALUE then asks for a
    ''' value and adds a line such as "INPUT_VALUE &gt; Sheet1 &gt; B4 &gt; 100". For any other
    ''' command the cell is picked but nothing is appended.
    ''' </summary>
    Sub SELECT_CELL_AND_Generate_COMMAND(selectedCommand As String)
        Me.Opacity = 0
        Dim app As Excel.Application = Globals.ThisAddIn.Application
        Dim workbook As Excel.Workbook = Command_workbook
        Dim script As String = ""

        workbook.Activate()
        app.Windows(workbook.Name).Activate()
        Application.DoEvents()
        Dim xlWindow As Excel.Window = app.Windows(workbook.Name)
        xlWindow.WindowState = Excel.XlWindowState.xlMinimized
        xlWindow.WindowState = Excel.XlWindowState.xlMaximized

        Dim Message As String = "Select a Single Cell for Data to be Input : "
        Dim Cell_rangeSelect = app.InputBox(Message, My.Settings.App_Name, Type:=8)
        Dim Cell_Rangeaddress = ""
        If TypeOf Cell_rangeSelect Is Excel.Range Then
            If Cell_rangeSelect.cells.count = 1 Then
                Dim Cell_range As Excel.Range = Cell_rangeSelect
                Dim Cell_address As String = Cell_range.Address(False, False, Excel.XlReferenceStyle.xlA1)
                Cell_Rangeaddress = Cell_range.Worksheet.Name & " > " & Cell_address

                If selectedCommand = "INPUT_VALUE" Then
                    Dim Data As Object = app.InputBox("Enter the value to be added in cell " & Cell_address, My.Settings.App_Name & ": Input Required")
                    ' Excel's InputBox returns False on cancel, so a Boolean result is rejected,
                    ' as are Nothing and blank text.
                    If Data IsNot Nothing And Not TypeOf Data Is Boolean AndAlso Not String.IsNullOrWhiteSpace(Data.ToString()) Then
                        script = cmbSelectedCommand.SelectedItem.ToString() & " > " & Cell_Rangeaddress & " > " & Data
                        Finalise_command(script)
                    Else
                        MessageBox.Show("Please Enter a Valid Input", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            Else
                MessageBox.Show("Please select a single cell.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Opacity = 1
                Me.BringToFront()
            End If
        Else
            MessageBox.Show("No range selected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Opacity = 1
            Me.BringToFront()
        End If
        Me.Opacity = 1
        Me.BringToFront()
    End Sub
    ''' <summary>
    ''' Three prompts in order: the cell whose value is set, the target value, then the cell to
    ''' change. Result example: "GOAL_SEEK &gt; Sheet1 &gt; C10 &gt; 500 &gt; Sheet1 &gt; B2"; each
    ''' cell carries its own sheet name, so the two cells may be on different sheets.
    ''' </summary>
    Sub SELECT_CELL_AND_Generate_COMMAND_For_goal_Seek(selectedCommand As String)
        Me.Opacity = 0
        Dim app As Excel.Application = Globals.ThisAddIn.Application
        Dim workbook As Excel.Workbook = Command_workbook
        Dim script As String = ""

        workbook.Activate()
        app.Windows(workbook.Name).Activate()
        Application.DoEvents()
        Dim xlWindow As Excel.Window = app.Windows(workbook.Name)
        xlWindow.WindowState = Excel.XlWindowState.xlMinimized
        xlWindow.WindowState = Excel.XlWindowState.xlMaximized
        Dim Message As String = "Select a single Cell to Set Value for Goal Seek : "

        Dim Cell_rangeSelect = app.InputBox(Message, My.Settings.App_Name, Type:=8)
        Dim Cell_Rangeaddress = ""
        If TypeOf Cell_rangeSelect Is Excel.Range Then
            If Cell_rangeSelect.cells.count = 1 Then
                Dim Cell_range As Excel.Range = Cell_rangeSelect
                Dim Cell_address As String = Cell_range.Address(False, False, Excel.XlReferenceStyle.xlA1)
                Cell_Rangeaddress = Cell_range.Worksheet.Name & " > " & Cell_address

                If selectedCommand = "GOAL_SEEK" Then
                    Dim Data As Object = app.InputBox("Enter the value to be Set for Goal Seek for : " & Cell_address, My.Settings.App_Name & ": Input Required")
                    If Data IsNot Nothing And Not TypeOf Data Is Boolean AndAlso Not String.IsNullOrWhiteSpace(Data.ToString()) Then
                        script = cmbSelectedCommand.SelectedItem.ToString() & " > " & Cell_Rangeaddress & " > " & Data
                        Message = "Select a single Cell to be changed for Goal Seek : "
                        ' Type:=8 again, so a cancelled pick returns False rather than a Range.
                        Dim variable As Object = app.InputBox(Message, My.Settings.App_Name, Type:=8)
                        Dim variable_address = ""
                        If TypeOf variable Is Excel.Range Then
                            If variable.cells.count = 1 Then
                                Dim Variable_Range As Excel.Range = variable
                                Dim Variable_Cell_Rangeaddress As String = Variable_Range.Address(False, False, Excel.XlReferenceStyle.xlA1)
                                variable_address = Variable_Range.Worksheet.Name & " > " & Variable_Cell_Rangeaddress
                                script = script & " > " & variable_address
                                Finalise_command(script)
                            Else
                                MessageBox.Show("Please select a single cell.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Me.Opacity = 1
                                Me.BringToFront()
                            End If
                        Else
                            MessageBox.Show("No range selected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Me.Opacity = 1
                            Me.BringToFront()
                        End If
                    Else
                        MessageBox.Show("Please Enter a Valid Input", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            Else
                MessageBox.Show("Please select a single cell.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Opacity = 1
                Me.BringToFront()
            End If
        Else
            MessageBox.Show("No range selected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Opacity = 1
            Me.BringToFront()
        End If
        Me.Opacity = 1
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Removes the last preview line and lowers script_count. If the removed line was OPEN_FILE,
    ''' picking returns to the main workbook; the external workbook itself is left open.
    ''' </summary>
    Private Sub BtnDeletePreviousCommand_Click(sender As Object, e As EventArgs) Handles btnDeletePreviousCommand.Click
        ' Handle clicking the 'Delete Previous Command' button
        ' Retrieve the current lines from the TextBox's Lines property
        Dim lines() As String = txbCommandPreview.Lines

        If lines.Length > 0 Then
            ' Remove the last line
            Dim last_line As String = lines(lines.Length - 1)

            ' Update the TextBox's Text with the modified lines
            txbCommandPreview.Lines = lines.Take(lines.Length - 1).ToArray
            script_count -= 1
            ' Deleting the OPEN_FILE line sends range picking back to the main workbook.
            If last_line.StartsWith("OPEN_FILE") Then Command_workbook = main_Workbook
        Else
            MsgBox("No command to delete.", MsgBoxStyle.Information, My.Settings.App_Name)
        End If
        ' Same visibility rule as in Finalise_command: a lone START line is not offered for
        ' deletion.
        If script_count > 1 Then
            btnDeletePreviousCommand.Visible = True
        Else
            btnDeletePreviousCommand.Visible = False
        End If
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Handle clicking the 'Cancel' button
        ' Close without applying changes
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks that the chosen scripting sheet exists in main_Workbook, appends END, and requires
    ''' more than two lines (START, at least one command, END). It then clears columns A and B and
    ''' writes each non-blank line from A1 down, so START, one command and END fill A1:A3.
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim workbook As Excel.Workbook = main_Workbook
        Dim sheet As Excel.Worksheet = Nothing
        Dim sheetname = cmbScriptingSheet.SelectedItem.ToString()
        Try
            ' Sheets(name) throws when no sheet has that name, so the exception is the existence
            ' test.
            sheet = workbook.Sheets(sheetname)
        Catch ex As Exception
            MsgBox("'" & sheetname & "'Sheet doesnt exists. Kindly create one before Proceeding.", MsgBoxStyle.Critical, My.Settings.App_Name)
            Exit Sub
        End Try
        ' END is added to the preview before the count check so that it is counted among the
        ' lines.
        Finalise_command("END")

        Dim lines() As String = txbCommandPreview.Lines
        If lines.Count <= 2 Then
            MsgBox("Oops! Something went wrong while generating the script. Please double-check and give it another try.", MsgBoxStyle.Critical, My.Settings.App_Name)
            ' The END appended above is taken back, so commands added later come before END.
            BtnDeletePreviousCommand_Click(btnDeletePreviousCommand, EventArgs.Empty)
            Exit Sub
        End If
        Dim row As Integer = 1
        ' Both columns are cleared so no rows from a longer earlier script remain below the new
        ' one.
        sheet.Columns("A").ClearContents()
        sheet.Columns("B").ClearContents()
        For Each line As String In lines
            ' Blank lines are skipped, so the written script has no gaps that would add to
            ' read_existing_script's empty-row count.
            If Not String.IsNullOrWhiteSpace(line) Then
                sheet.Cells(row, 1).Value = line
                row += 1
            End If
        Next

        ' Select cell A1 after all lines have been inserted
        sheet.Activate()
        sheet.Cells(1, 1).Select()

        Me.Close()
    End Sub

    ''' <summary>
    ''' Appends one command line to the preview and updates the delete button; the newline goes
    ''' before the text so each command follows the existing START or last line on its own line.
    ''' </summary>
    Public Sub Finalise_command(script As String)
        script_count += 1
        If String.IsNullOrEmpty(script) Then
            MsgBox("Please Generate a Command before adding.", MsgBoxStyle.Critical, My.Settings.App_Name)
            Exit Sub
        End If
        txbCommandPreview.AppendText(Environment.NewLine & script)
        If script_count > 1 Then
            btnDeletePreviousCommand.Visible = True
        Else
            btnDeletePreviousCommand.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Adds a scripting sheet after the last sheet of main_Workbook, offering a default name from
    ''' settings, then selects it in the scripting list.
    ''' </summary>
    Private Sub BtnAddNewSheet_Click(sender As Object, e As EventArgs) Handles BtnAddNewSheet.Click
        Dim app As Excel.Application = Globals.ThisAddIn.Application
        ' The script's workbook, even while a file that OPEN_FILE opened is active.
        Dim workbook As Excel.Workbook = main_Workbook
        Dim newSheetName As String = app.InputBox("Enter the name of the new Scripting sheet:", My.Settings.App_Name, My.Settings.Struct_Assist_Mult_Tab_name)

        ' The InputBox result is stored in a String, so a cancel (Boolean False) arrives as
        ' "False"; comparing with "FALSE" catches it, which also rejects a sheet literally named
        ' False.
        If newSheetName Is Nothing OrElse newSheetName.ToString().ToUpper().Trim() = "FALSE" OrElse String.IsNullOrWhiteSpace(newSheetName) Then
            MsgBox("Sheet creation cancelled or invalid sheet name provided.", MsgBoxStyle.Information, My.Settings.App_Name)
            Exit Sub
        End If

        ' Check if the sheet with the given name already exists
        Try
            ' A lookup that succeeds means the name is taken; a thrown exception means it is free.
            Dim existingSheet As Excel.Worksheet = workbook.Sheets(newSheetName)
            MsgBox("A sheet with this name already exists.", MsgBoxStyle.Critical, My.Settings.App_Name)
            Exit Sub
        Catch ex As Exception
            ' Sheet with the specified name doesn't exist, proceed with creating a new one
        End Try

        ' Create a new worksheet with the specified name
        Dim newsheet As Excel.Worksheet = workbook.Sheets.Add(After:=workbook.Sheets(workbook.Sheets.Count))
        newsheet.Name = newSheetName

        ' Activate the newly created sheet
        newsheet.Activate()
        ' Selecting the new sheet raises CmbScriptingSheet_SelectedIndexChanged, which finds an
        ' empty A1 and resets the preview to START.
        LoadOpenWorkbookSheetsToComboBox("LOAD_ALL_SHEETS", cmbScriptingSheet)
        cmbScriptingSheet.SelectedItem = newSheetName
    End Sub

    ''' <summary>
    ''' Activates the chosen sheet and replaces the preview with the script read from it; lines not
    ''' yet saved with OK are lost.
    ''' </summary>
    Private Sub CmbScriptingSheet_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbScriptingSheet.SelectedIndexChanged
        Dim activesheet As Excel.Worksheet = Nothing
        Try
            activesheet = main_Workbook.Sheets(cmbScriptingSheet.Text)
            activesheet.Activate()
            read_existing_script(activesheet)
        Catch ex As Exception
            MsgBox("Error Occurred : " & ex.Message, MsgBoxStyle.Critical, My.Settings.App_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a script from column A of the sheet. If A1 is not START (trimmed, case-insensitive)
    ''' the preview becomes just "START". Otherwise rows are read from row 1, blanks skipped, until
    ''' END, which is not added, or until 100 empty cells in a row. With START in A1, commands in A2
    ''' and A4 and END in A5, the preview holds three lines and script_count is 3.
    ''' </summary>
    Private Sub read_existing_script(sheet As Excel.Worksheet)
        txbCommandPreview.Clear()
        script_count = 0
        Dim script_ended As Boolean = False
        Dim command_Read As New List(Of String)
        Dim row As Integer = 1
        Dim consecutiveEmptyCount As Integer = 0

        Try
            Dim StartValue = sheet.Cells(1, 1).Value
            If StartValue Is Nothing OrElse StartValue.ToString().Trim().ToUpper() <> "START" Then
                ' Set the text in txbCommandPreview to "START"
                txbCommandPreview.Text = "START"
                ' One line, START, is in the preview.
                script_count = 1
                Exit Sub

            End If
            ' Loop through rows in the worksheet
            While consecutiveEmptyCount < 100
                Dim cellValue = sheet.Cells(row, 1).Value
                Dim cellString As String = If(cellValue IsNot Nothing, cellValue.ToString().Trim(), String.Empty)

                If String.IsNullOrWhiteSpace(cellString) Then
                    consecutiveEmptyCount += 1
                Else
                    consecutiveEmptyCount = 0

                    If cellString.ToUpper() = "START" Then
                        command_Read.Add(cellString)
                    ElseIf cellString.ToUpper() = "END" Then
                        ' END is left out of the preview; BtnOK_Click appends it again on save.
                        script_ended = True
                        Exit While
                    Else
                        command_Read.Add(cellString)
                    End If
                End If
                row += 1
            End While

            If Not script_ended Then
                ' Answering No leaves the preview empty, as it was cleared at the start, with
                ' script_count at 0.
                If MsgBox("Program didn’t find the 'END' command. Kindly check!" & vbCrLf & "Would you like to continue anyway?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Settings.App_Name) = vbNo Then
                    Exit Sub
                End If
            End If

            txbCommandPreview.Lines = command_Read.ToArray()
            ' The count includes the START line, which keeps the delete-button rule the same as in
            ' the other methods.
            script_count = command_Read.Count

            If script_count > 1 Then
                btnDeletePreviousCommand.Visible = True
            Else
                btnDeletePreviousCommand.Visible = False
            End If

        Catch ex As Exception
            MsgBox("Error occurred while reading the script: " & ex.Message, MsgBoxStyle.Critical, My.Settings.App_Name)
        End Try
    End Sub


End Class
