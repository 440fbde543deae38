Imports ClosedXML.Excel

''' <summary>
''' The hidden group's jobs (Biaxial analysis only), clicked as the host clicks them.
''' Helpers.Analysed plays STRUCT Assist.
''' </summary>
Public Class HiddenGroupTests

    ''' <summary>
    ''' Input gives a sheet the names these jobs read: Analysistype in B1, the close flag named by
    ''' flag in B2 starting at No, and an empty STATUS in B3, the two cells Analysed reads and
    ''' writes.
    ''' </summary>
    Private Shared Function Input(book As XLWorkbook, sheet_name As String, analysis As String, flag As String) As IXLWorksheet
        Dim sheet = book.AddWorksheet(sheet_name)
        Name(sheet, "Analysistype", "B1", analysis)
        Name(sheet, flag, "B2", "No")
        Name(sheet, "STATUS", "B3")
        Return sheet
    End Function

    <Fact>
    Public Sub Launch_Multiple_Tabs_lists_the_INPUT_sheets_then_runs_them_in_order()
        Dim ribbon = Start(Sub(b)
                               b.AddWorksheet("Main")
                               b.AddWorksheet("INPUT_A")
                               Input(b, "INPUT_B", "BIAXIAL ANALYSIS", "SDPBi_End")
                               Input(b, "INPUT_C", "STRUCTURAL ANALYSIS", "SDPGraphcheck")
                           End Sub)
        ' Yes answers the job's question and OK its closing message; INPUT_A, which has none of
        ' the names Input defines, is expected to be left off the list written below Y.
        Answer("Yes", "OK")
        ribbon.Button2.PerformClick()
        Dim list = App.ActiveWorkbook.Sheets("STRUCT Assist Script")
        Assert.Equal({"Y", "INPUT_B", "INPUT_C", Nothing}, {1, 2, 3, 4}.Select(Function(r) list.Cells(r, 1).Value))

        ' The edited list reads INPUT_B, INPUT_X, INPUT_C, so the second click meets one missing
        ' sheet between two runs.
        list.Cells(3, 1).Value = "INPUT_X"
        list.Cells(4, 1).Value = "INPUT_C"
        Messages.Clear()
        Answer("OK", "OK")
        ribbon.Button2.PerformClick()
        ' The wait ends after both runs and both messages, the missing-sheet one and the
        ' completion one.
        Pump(Function() Analysed().Count = 2 AndAlso Messages.Count = 2)
        Assert.Equal({"INPUT_B Yes", "INPUT_C Yes"}, Runs)
        Assert.StartsWith("Either 'INPUT_X' named Sheet, does not exist", Messages(0))
        Assert.StartsWith("Completed the Multiple Launch Operation.", Messages(1))
        ' Each sheet's own close flag, SDPBi_End or SDPGraphcheck, read Yes during its run and is
        ' back to No afterwards.
        Assert.Equal("No", App.ActiveWorkbook.Sheets("INPUT_B").Range("SDPBi_End").Value)
        Assert.Equal("No", App.ActiveWorkbook.Sheets("INPUT_C").Range("SDPGraphcheck").Value)
    End Sub

    ''' <summary>
    ''' Biaxial puts the section in M4, which Analysed reports as the third word of a run, and 3 as
    ''' the maximum in M5; Output_1 gets its own SA_Section_No name in K1.
    ''' </summary>
    Private Shared Function Biaxial(b As XLWorkbook, section As Integer) As IXLWorksheet
        Dim sheet = Input(b, "INPUT_1", "BIAXIAL ANALYSIS", "SDPBi_End")
        Name(sheet, "SA_Section_No", "M4", section)
        Name(sheet, "SA_Max_Sections", "M5", 3)
        Name(b.AddWorksheet("Output_1"), "SA_Section_No", "K1")
        Return sheet
    End Function

    <Fact>
    Public Sub Copy_Output_Tabs_makes_one_numbered_Output_sheet_per_section()
        Dim ribbon = Start(Sub(b)
                               Input(b, "INPUT_1", "BIAXIAL ANALYSIS", "SDPBi_End")
                               b.AddWorksheet("Output_1")
                           End Sub)
        ' Neither sheet has its section names: the job offers to define them, and asks how many.
        Answer("Yes", "Yes", "3", "Yes")
        ' A prompt adds nothing to Messages, so the Output_1 offer is Messages(2) although it
        ' takes the fourth reply; the success message finds no reply left and Play clicks OK.
        ribbon.Button5.PerformClick()
        Dim book = App.ActiveWorkbook
        Assert.Equal({"INPUT_1", "Output_1", "Output_2", "Output_3"}, book.Sheets.Cast(Of Microsoft.Office.Interop.Excel.Worksheet)().Select(Function(s) s.Name))
        ' Excel hands numbers back as Double: the copies' SA_Section_No cells hold 1.0, 2.0 and
        ' 3.0 in turn.
        Assert.Equal({1.0, 2.0, 3.0}, {1, 2, 3}.Select(Function(i) book.Sheets("Output_" & i).Range("SA_Section_No").Value))
        Assert.Equal(New Object() {"Section No", 1.0, "Max Sections", 3.0}, {"L4", "M4", "L5", "M5"}.Select(Function(a) book.Sheets("INPUT_1").Range(a).Value))
        Assert.Equal("Named range 'SA_Section_No' does not exist in the Sheet 'Output_1'. Would you like to define?", Messages(2))
        Assert.Equal("Succesfully copied multiple Output Sheets.", Messages.Last())

        Messages.Clear()
        book.Sheets("Output_1").Activate()
        Answer("OK")
        ' With an Output sheet active the job refuses, and the count staying at four shows nothing
        ' was copied.
        ribbon.Button5.PerformClick()
        Assert.StartsWith("This function is not allowed for this Tab.", Messages.Single())
        Assert.Equal(4, book.Sheets.Count)

        ' A max-sections cell that holds no number is refused, and Excel calculates again.
        Messages.Clear()
        book.Sheets("INPUT_1").Range("M5").Value = "three"
        book.Sheets("INPUT_1").Activate()
        Answer("OK", "OK")
        ribbon.Button5.PerformClick()
        Assert.StartsWith("Please provide the number of max sections", Messages(0))
        Assert.Equal(Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic, App.Calculation)
    End Sub

    <Fact>
    Public Sub Launch_for_Multiple_Sections_runs_each_section_in_turn()
        Dim ribbon = Start(Sub(b)
                               Biaxial(b, 1)
                               b.AddWorksheet("Output_2").Cell("B1").FormulaA1 = "INPUT_1!M4*2"
                               b.AddWorksheet("Output_3")
                           End Sub)
        Dim input = App.ActiveWorkbook.Sheets("INPUT_1")
        ' input holds the sheet object, not its name, so it still reaches the sheet after each
        ' rename.
        ribbon.Button3.PerformClick()
        ' The user looks at Output_3 while each section runs; the INPUT sheet is still the one renamed.
        Pump(Function()
                 ' Activating Output_3 on every pass moves the active sheet during the runs; the
                 ' wait ends after three runs with the flag back at No.
                 App.ActiveWorkbook.Sheets("Output_3").Activate()
                 Return Analysed().Count = 3 AndAlso input.Range("SDPBi_End").Value = "No"
             End Function)
        ' Each run carried its section in M4 and in the sheet's name; the last leaves M4 at 3, so
        ' Output_2!B1 gives 3 * 2 = 6.
        Assert.Equal({"INPUT_1 Yes 1", "INPUT_2 Yes 2", "INPUT_3 Yes 3"}, Runs)
        ' Formulas follow the renamed INPUT sheet.
        Assert.Equal(6.0, App.ActiveWorkbook.Sheets("Output_2").Range("B1").Value)
    End Sub

    <Fact>
    Public Sub Launch_for_Multiple_Sections_needs_every_Output_sheet_first()
        Dim ribbon = Start(Sub(b)
                               Biaxial(b, 1)
                               b.AddWorksheet("Output_3")
                           End Sub)
        Answer("OK")
        ' Output_2 is missing, so the job stops at once: the sheet keeps the name INPUT_1, its
        ' flag stays No and Analysed records no run.
        ribbon.Button3.PerformClick()
        Pump(Function() Messages.Count = 1)
        Assert.StartsWith("For program to run this function, Kindly ensure output sheets", Messages(0))
        Assert.Equal("INPUT_1", App.ActiveSheet.Name)
        Assert.Equal("No", App.ActiveSheet.Range("SDPBi_End").Value)
        Assert.Empty(Runs)

        Messages.Clear()
        App.ActiveSheet.Range("M5").Value = "three"
        Answer("OK")
        ribbon.Button3.PerformClick()
        Pump(Function() Messages.Count = 1)
        Assert.StartsWith("Please provide the number of max sections", Messages(0))
    End Sub

    <Fact>
    Public Sub Launch_for_Particular_Section_names_the_sheet_by_its_section()
        Dim ribbon = Start(Sub(b) Biaxial(b, 2))
        ' Section 2 in M4 names the sheet INPUT_2 before the click returns; the program's start is
        ' then awaited through StartedLog.
        ribbon.Button4.PerformClick()
        Assert.Equal("INPUT_2", App.ActiveSheet.Name)
        Pump(Function() Started().Contains("STRUCT Assist started"))
    End Sub
End Class
