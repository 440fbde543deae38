Imports System.Reflection
Imports ClosedXML.Excel

''' <summary>
''' Generate Custom Script and Launch Custom Script, from just behind the licence check that
''' refuses every key here: the tests go on the way Button6 and Button7 do.
''' </summary>
Public Class ScriptTests

    ''' <summary>
    ''' Data gives a Script sheet for the commands, INPUT_A as a target, and a Data sheet with a
    ''' number, text and a bold formula doubling A1, so copies can be checked for values, formulas
    ''' and format.
    ''' </summary>
    Private Shared Sub Data(b As XLWorkbook)
        b.AddWorksheet("Script")
        b.AddWorksheet("INPUT_A")
        Dim sheet = b.AddWorksheet("Data")
        sheet.Cell("A1").Value = 1
        sheet.Cell("B1").Value = "text"
        sheet.Cell("C1").FormulaA1 = "A1*2"
        sheet.Cell("C1").Style.Font.Bold = True
    End Sub

    ''' <summary>
    ''' The path is returned after the Using block has saved and closed the workbook, ready for
    ''' OPEN_FILE.
    ''' </summary>
    Private Shared Function External() As String
        Dim path = TempFile(".xlsx")
        Using book As New XLWorkbook()
            book.AddWorksheet("Ext")
            book.SaveAs(path)
        End Using
        Return path
    End Function

    ''' <summary>Reads the active sheet's script as Button7 does; Nothing where it refuses it.</summary>
    Private Shared Function Load(ribbon As zenbeBex.zalmeRo) As List(Of String)
        ' LoadScriptFromExcel is private, so it is called by reflection; its result is taken as a
        ' Boolean, and only True makes Load return the scriptLines field it filled.
        Dim loaded = GetType(zenbeBex.zalmeRo).GetMethod("LoadScriptFromExcel", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ribbon, Nothing)
        Return If(loaded, GetType(zenbeBex.zalmeRo).GetField("scriptLines", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ribbon), Nothing)
    End Function

    ''' <summary>Shows FrmProgress with the lines as Button7 does, and lets it run to its end.</summary>
    Private Shared Function Run(lines As List(Of String)) As zenbeBex.FrmProgress
        Dim progress As New zenbeBex.FrmProgress() With {.ScriptLines = lines}
        progress.Show()
        ' DoEvents inside Pump lets the script run and Play answer its message boxes; an enabled
        ' OKButton is taken as the end.
        Pump(Function() progress.OKButton.Enabled)
        progress.Close()
        Return progress
    End Function

    Private Shared Function Column(sheet_name As String, column_index As Integer, rows As Integer) As Object()
        Return Enumerable.Range(1, rows).Select(Function(r) App.ActiveWorkbook.Sheets(sheet_name).Cells(r, column_index).Value).ToArray()
    End Function

    <Fact>
    Public Sub Generate_Custom_Script_writes_the_commands_built_in_the_dialog()
        Start(AddressOf Data)
        Dim path = External()
        ' The Sub works the generator; each later reply goes, in order, to a form it opens: OK to
        ' the one message box, then the texts for the COPY_TAB, INPUT_VALUE, COPY_PASTE and
        ' GOAL_SEEK prompts, and the file for OPEN_FILE.
        Answer(Sub(f As zenbeBex.Script_Generator)
                   f.btnOK.PerformClick()
                   f.cmbSelectedCommand.SelectedItem = "LAUNCH_STRUCTAssist"
                   f.WorksheetComboBox.SelectedItem = "INPUT_A"
                   f.cmbSelectedCommand.SelectedItem = "COPY_TAB"
                   f.WorksheetComboBox.SelectedItem = "Data"
                   For Each item As String In {"INPUT_VALUE", "COPY_PASTE", "GOAL_SEEK", "OPEN_FILE", "CLOSE_FILE"}
                       f.cmbSelectedCommand.SelectedItem = item
                   Next
                   ' This removes the last command added, CLOSE_FILE, so the expected script goes
                   ' from OPEN_FILE straight to END.
                   f.btnDeletePreviousCommand.PerformClick()
                   f.btnOK.PerformClick()
               End Sub, "OK", "Data2", "Data!B2", "42", "Data!A1:B2", "Data!D1", "Data!C1", "10", "Data!A1", path)
        Using generator As New zenbeBex.Script_Generator()
            generator.ShowDialog()
        End Using
        ' A reference typed as Data!B2 is written as its sheet and cell, Data > B2; row 9 stays
        ' empty after END.
        Assert.Equal(New Object() {"START", "LAUNCH_STRUCTAssist > Yes > INPUT_A", "COPY_TAB > Data > Data2", "INPUT_VALUE > Data > B2 > 42",
                     "COPY_PASTE > Data > A1:B2 > Data > D1", "GOAL_SEEK > Data > C1 > 10 > Data > A1", "OPEN_FILE > " & path, "END", Nothing}, Column("Script", 1, 9))
        Assert.Equal(1, App.Workbooks.Count)
        Assert.Equal({"Oops!"}, Messages.Select(Function(m) m.Split(" "c)(0)))
    End Sub

    <Fact>
    Public Sub Script_Generator_loads_a_sheets_script_and_starts_a_new_sheet_at_START()
        Dim path = External()
        Start(Sub(b)
                  Data(b)
                  b.Worksheet("Script").Cell("A1").Value = "START"
                  b.Worksheet("Script").Cell("A2").Value = "INPUT_VALUE > Data > B2 > 1"
                  b.Worksheet("Script").Cell("A3").Value = "END"
              End Sub)
        Dim book = App.ActiveWorkbook
        Dim preview As String() = Nothing
        Answer(Sub(f As zenbeBex.Script_Generator)
                   ' The loaded script's preview shows START and the INPUT_VALUE line but not END;
                   ' a new sheet's preview holds START alone.
                   preview = f.txbCommandPreview.Lines
                   f.cmbSelectedCommand.SelectedItem = "OPEN_FILE"
                   f.BtnAddNewSheet.PerformClick()
                   preview = preview.Concat(f.txbCommandPreview.Lines).ToArray()
                   ' This name, Script, already exists, so it is refused with a message that Play
                   ' answers with OK, no reply being left.
                   f.BtnAddNewSheet.PerformClick()
                   f.btnCancel.PerformClick()
               End Sub, path, "Script 2", "Script")
        Using generator As New zenbeBex.Script_Generator()
            generator.ShowDialog()
        End Using
        Assert.Equal({"START", "INPUT_VALUE > Data > B2 > 1", "START"}, preview)
        ' The new scripting sheet goes into the workbook of the script, not the file OPEN_FILE opened.
        Assert.Equal("Script 2", book.Sheets(book.Sheets.Count).Name)
        Assert.Equal({"A sheet with this name already exists."}, Messages)
    End Sub

    <Fact>
    Public Sub Launch_Custom_Script_runs_each_command_and_marks_its_row()
        Dim path = External()
        Dim script = {"START", "COPY_TAB > Data > Data2", "RENAME_TAB > Data2 > Results", "INPUT_VALUE > Data > B2 > 5",
                      "COPY_PASTE_VALUES > Data > A1:B2 > Results > D1", "COPY_PASTE > Data > A1:C1 > Results > A5", "GOAL_SEEK > Data > C1 > 20 > Data > A1",
                      "", "OPEN_FILE > " & path, "INPUT_VALUE > Ext > A1 > 7", "CLOSE_FILE", "END"}
        Dim ribbon = Start(Sub(b)
                               Data(b)
                               For row = 1 To script.Length
                                   b.Worksheet("Script").Cell(row, 1).Value = script(row - 1)
                               Next
                           End Sub)
        ' The empty row comes back from Load as BLANK, every other line as written, and only that
        ' row is left unmarked below.
        Dim lines = Load(ribbon)
        Assert.Equal(script.Select(Function(l) If(l = "", "BLANK", l)), lines)
        Run(lines)
        Assert.Equal(New Object() {"SUCCESS", "SUCCESS", "SUCCESS", "SUCCESS", "SUCCESS", "SUCCESS", "SUCCESS", Nothing, "SUCCESS", "SUCCESS", "SUCCESS", "SUCCESS"}, Column("Script", 2, 12))
        ' COPY_TAB made Data2 after Data and RENAME_TAB turned it into Results.
        Assert.Equal({"Script", "INPUT_A", "Data", "Results"}, App.ActiveWorkbook.Sheets.Cast(Of Microsoft.Office.Interop.Excel.Worksheet)().Select(Function(s) s.Name))
        Assert.Equal(5.0, App.ActiveWorkbook.Sheets("Data").Range("B2").Value)
        Assert.Equal(20.0, App.ActiveWorkbook.Sheets("Data").Range("C1").Value, 3)
        ' COPY_PASTE_VALUES put A1:B2 at D1:E2: 1, the text, empty A2 as Nothing, and B2's 5 from
        ' the earlier INPUT_VALUE.
        Assert.Equal(New Object() {1.0, "text", Nothing, 5.0}, {"D1", "E1", "D2", "E2"}.Select(Function(a) App.ActiveWorkbook.Sheets("Results").Range(a).Value))
        ' COPY_PASTE moved C1's formula with its cell, so A1*2 became A5*2 at C5, keeping its
        ' bold.
        Assert.Equal("A5*2", App.ActiveWorkbook.Sheets("Results").Range("C5").XL.FirstCell().FormulaA1)
        Assert.True(App.ActiveWorkbook.Sheets("Results").Range("C5").Font.Bold)
        ' CLOSE_FILE saved and closed the opened workbook: one remains, and the saved file holds
        ' the 7 written into Ext.
        Assert.Equal(1, App.Workbooks.Count)
        Using saved As New XLWorkbook(path)
            Assert.Equal(7.0, saved.Worksheet("Ext").Cell("A1").Value)
        End Using
    End Sub

    <Fact>
    Public Sub A_script_without_START_or_END_is_refused()
        Dim ribbon = Start(Sub(b)
                               ' Script has START in A2 rather than A1, so it is refused with the
                               ' first message, answered OK.
                               b.AddWorksheet("Script").Cell("A2").Value = "START"
                               b.AddWorksheet("Open").Cell("A1").Value = "start"
                               b.Worksheet("Open").Cell("A2").Value = "INPUT_VALUE > Open > C1 > 1"
                           End Sub)
        Answer("OK", "No")
        Assert.Null(Load(ribbon))
        App.ActiveWorkbook.Sheets("Open").Activate()
        ' Open begins with lowercase start and passes that check, but has no END; the question
        ' that follows is answered No, and Load again gives Nothing.
        Assert.Null(Load(ribbon))
        Assert.Equal({"Script must begin with 'START' in cell A1.", "Program didn’t find the 'END' command. Kindly check!" & vbCrLf & "Would you like to continue with the launch?"}, Messages)
    End Sub

    <Fact>
    Public Sub Commands_that_cannot_run_are_marked_ERROR_and_No_stops_the_script()
        Start(AddressOf Data)
        ' The three Yes replies let the script go on after its first three messages, and the No
        ' after the fourth stops it before END.
        Answer("Yes", "Yes", "Yes", "No")
        ' A whitespace line is passed over like BLANK; B2 does not feed C1, so that goal seek fails.
        Dim progress = Run(New List(Of String) From {"START", " ", "FOO > Data", "COPY_TAB > Data > INPUT_A", "GOAL_SEEK > Data > C1 > abc > Data > A1",
                                                     "GOAL_SEEK > Data > C1 > 20 > Data > B2", "CLOSE_FILE", "INPUT_VALUE > Nope > A1 > 1", "END"})
        ' Six rows get ERROR but only four messages show: the second GOAL_SEEK and CLOSE_FILE are
        ' marked without one.
        Assert.Equal(New Object() {"SUCCESS", Nothing, "ERROR", "ERROR", "ERROR", "ERROR", "ERROR", "ERROR", Nothing}, Column("Script", 2, 9))
        ' Only each message's first line is compared, with Kindly check! removed, since the
        ' question whether to continue follows it.
        Assert.Equal({"Unknown command: 'FOO'.", "Cannot execute Command 'COPY_TAB > Data > INPUT_A'", "Invalid Command: GOAL_SEEK > Data > C1 > abc > Data > A1'.", "Worksheet 'Nope' not found."},
                     Messages.Select(Function(m) m.Split(CChar(vbCr))(0).Replace(" Kindly check!", "")))
        Assert.Equal(3, App.ActiveWorkbook.Sheets.Count)
        Assert.Equal("Progress : Script execution interrupted!!", progress.lblprogress.Text)
    End Sub
End Class
