Imports ClosedXML.Excel

''' <summary>The ribbon's Basic and General jobs, and the licence check in front of the Advanced ones.</summary>
Public Class BasicTests

    ''' <summary>
    ''' Button6 and Button7 sit behind the licence check, and the Hasp class here answers
    ''' HaspNotFound to every Login and GetInfo, so each click must end after one message, before
    ''' the script generator or the progress form opens.
    ''' </summary>
    <Theory>
    <InlineData("Button6")>
    <InlineData("Button7")>
    Public Sub Licensed_jobs_are_refused_without_a_key(button As String)
        Dim ribbon = Start(Sub(b) b.AddWorksheet("START"))
        Answer("OK")
        ' The button is found by its Name inside Group2 of the first tab; Single fails the test if
        ' the group holds no button of that name, or more than one.
        ribbon.Tabs(0).Groups.Single(Function(g) g.Name = "Group2").Items.Cast(Of Microsoft.Office.Tools.Ribbon.RibbonButton)().Single(Function(i) i.Name = button).PerformClick()
        Assert.Equal({"Sentinel protection key no longer available."}, Messages)
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) TypeOf f Is zenbeBex.Script_Generator OrElse TypeOf f Is zenbeBex.FrmProgress)
    End Sub

    <Fact>
    Public Sub About_shows_the_add_ins_version_company_and_copyright()
        Dim ribbon = Start(Sub(b) b.AddWorksheet("Sheet1"))
        Dim shown As zenbeBex.AboutBox = Nothing
        ' The reply is a Sub, so Play posts it to the About box once the box shows as a modal
        ' form; keeping the form in shown lets its labels be read after the click returns.
        Answer(Sub(f)
                   shown = f
                   Click(f, "OK")
               End Sub)
        ribbon.Button9.PerformClick()
        Assert.Equal("Version 1.1.0", shown.LabelVersion.Text)
        Assert.Equal("zalmeRo Technologies Pvt Ltd.", shown.LabelcompanyName.Text)
        Assert.Equal("Copyright © 2025 zalmeRo Technologies Pvt Ltd.", shown.LabelCopyright.Text)
        Assert.False(shown.lblLicense.Visible)
    End Sub

    <Fact>
    Public Sub Launch_STRUCT_Assist_starts_the_program_that_the_setting_names()
        Dim ribbon = Start(Sub(b) b.AddWorksheet("INPUT_1"))
        ' Start pointed STRUCT_Assist_Path at a program in stubs/ that writes its name into
        ' StartedLog, so Pump waits until that program has really started, not just until the
        ' click returns.
        ribbon.Button1.PerformClick()
        Pump(Function() Started().Contains("STRUCT Assist started"))

        Setting("STRUCT_Assist_Path", StandIn("no such program"))
        Answer("OK")
        ribbon.Button1.PerformClick()
        Assert.StartsWith("STRUCT Assist was not found at '", Messages.Single())
    End Sub

    <Fact>
    Public Sub Browse_for_DXF_puts_the_chosen_path_into_DXF_Path()
        Dim ribbon = Start(Sub(b)
                               Name(b.AddWorksheet("INPUT_1"), "DXF_Path", "C3")
                               b.AddWorksheet("Notes")
                           End Sub)
        Dim dxf = TempFile(".dxf")
        IO.File.WriteAllText(dxf, "0" & vbLf & "EOF" & vbLf)
        ' Type puts the path into the dialog's name box and presses whichever of OK or Open it
        ' shows.
        Answer(dxf)
        ribbon.btn_browseDXF.PerformClick()
        Assert.Equal(dxf, App.ActiveWorkbook.Sheets("INPUT_1").Range("C3").Value)

        ' Name defines DXF_Path among INPUT_1's own names, so from Notes the name is not found and
        ' the job refuses with one message.
        App.ActiveWorkbook.Sheets("Notes").Activate()
        Answer("OK")
        ribbon.btn_browseDXF.PerformClick()
        Assert.Equal({"Named Range 'DXF_Path' is not defined in the Sheet 'Notes'. Kindly select your INPUT sheet."}, Messages)
    End Sub

    <Fact>
    Public Sub A_LAUNCH_STRUCTAssist_line_sets_the_close_flag_waits_for_DONE_and_puts_the_flag_back()
        Start(Sub(b)
                  b.AddWorksheet("Script")
                  Dim sheet = b.AddWorksheet("INPUT_A")
                  Name(sheet, "Analysistype", "B1", "BIAXIAL ANALYSIS")
                  Name(sheet, "SDPBi_End", "B2", "No")
                  Name(sheet, "STATUS", "B3")
                  sheet.Visibility = XLWorksheetVisibility.Hidden
              End Sub)
        Dim script As Microsoft.Office.Interop.Excel.Worksheet = App.ActiveSheet
        Dim input = App.ActiveWorkbook.Sheets("INPUT_A")
        Answer("OK")
        Dim progress As New zenbeBex.FrmProgress() With {.ScriptLines = New List(Of String) From {"START", "LAUNCH_STRUCTAssist > Yes > INPUT_A", "LAUNCH_STRUCTAssist > No > INPUT_X", "END"}}
        progress.Show()
        ' Analysed always returns Runs and never Nothing, so its test only makes it run on each
        ' pass, answering any STATUS of ANALYSING with DONE; an enabled OKButton marks the
        ' script's end.
        Pump(Function() Analysed() IsNot Nothing AndAlso progress.OKButton.Enabled)
        progress.Close()
        ' INPUT_A Yes means the close flag read Yes while STATUS was ANALYSING; the next asserts
        ' check it went back to No and the hidden sheet was made visible.
        Assert.Equal({"INPUT_A Yes"}, Runs)
        Assert.Equal("No", input.Range("SDPBi_End").Value)
        Assert.Equal(Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetVisible, input.Visible)
        Assert.Equal({"SUCCESS", "SUCCESS", "ERROR", "SUCCESS"}, {1, 2, 3, 4}.Select(Function(r) script.Cells(r, 2).Value))
        Assert.Equal({"'INPUT_X' named Sheet, does not exist. Please Check."}, Messages)
    End Sub
End Class
