Imports System.Reflection
Imports ClosedXML.Excel
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Starts the add-in the way the host does, and plays the user: answers each modal form that a
''' job shows, in turn, from a timer on the test's own thread, and keeps the messages it read.
''' </summary>
Module Helpers
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly replies As New Queue(Of Object)
    Private ReadOnly handled As New HashSet(Of Form)
    Private answering As Timer

    ''' <summary>
    ''' Saves a workbook that build fills, opens it in a new Excel, creates ThisAddIn with that
    ''' Excel and the add-in's ribbon, as the host does.
    ''' </summary>
    Function Start(build As Action(Of XLWorkbook)) As zenbeBex.zalmeRo
        Using book As New XLWorkbook()
            build(book)
            Dim path = TempFile(".xlsx")
            book.SaveAs(path)
            Dim app As New Excel.Application()
            app.Workbooks.Open(path)
            Dim addin As New zenbeBex.ThisAddIn(New Microsoft.Office.Tools.Excel.ApplicationFactory(), app)
        End Using
        Messages.Clear()
        replies.Clear()
        Runs.Clear()
        IO.File.Delete(StartedLog)
        Setting("STRUCT_Assist_Path", StandIn("STRUCT Assist"))
        Return New zenbeBex.zalmeRo()
    End Function

    Function TempFile(extension As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), "zenbeBex-" & Guid.NewGuid().ToString("N") & extension)
    End Function

    ReadOnly Property App As Excel.Application
        Get
            Return zenbeBex.Globals.ThisAddIn.Application
        End Get
    End Property

    ''' <summary>Points one of the add-in's settings at value, as its zenbeBex.dll.config can.</summary>
    Sub Setting(name As String, value As Object)
        zenbeBex.My.MySettings.Default(name) = value
    End Sub

    ''' <summary>The stand-in program of that name in stubs/; each one writes its name into StartedLog.</summary>
    Function StandIn(name As String) As String
        Environment.SetEnvironmentVariable("ZENBEBEX_STARTED_LOG", StartedLog)
        Return IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs", name))
    End Function

    ReadOnly StartedLog As String = TempFile(".log")

    Function Started() As String
        Return If(IO.File.Exists(StartedLog), IO.File.ReadAllText(StartedLog), "")
    End Function

    Public ReadOnly Runs As New List(Of String)

    ''' <summary>
    ''' Plays STRUCT Assist: notes each sheet whose STATUS (B3) is ANALYSING, with its close flag
    ''' (B2) and its section (M4), and writes STATUS = "DONE".
    ''' </summary>
    Function Analysed() As List(Of String)
        For Each sheet As Excel.Worksheet In App.ActiveWorkbook.Worksheets
            If Equals(sheet.Cells(3, 2).Value, "ANALYSING") Then
                Runs.Add(Trim(sheet.Name & " " & sheet.Cells(2, 2).Value & " " & sheet.Cells(4, 13).Value))
                sheet.Cells(3, 2).Value = "DONE"
            End If
        Next
        Return Runs
    End Function

    ''' <summary>A sheet-level name, as the INPUT files define theirs.</summary>
    Sub Name(sheet As IXLWorksheet, name As String, address As String, Optional value As Object = Nothing)
        sheet.NamedRanges.Add(name, sheet.Range(address))
        If value IsNot Nothing Then sheet.Cell(address).Value = value
    End Sub

    ''' <summary>
    ''' What the user answers, one reply for each modal form in the order they show: a button's
    ''' text for a message, the text to type into a prompt or a file dialog (Nothing cancels it),
    ''' or a Sub that works the form itself.
    ''' </summary>
    Sub Answer(ParamArray answers() As Object)
        For Each reply In answers
            replies.Enqueue(reply)
        Next
        If answering Is Nothing Then
            answering = New Timer With {.Interval = 100}
            AddHandler answering.Tick, AddressOf Play
            answering.Start()
        End If
    End Sub

    Private Sub Play(sender As Object, e As EventArgs)
        Dim form = Application.OpenForms.Cast(Of Form)().ToArray().LastOrDefault(Function(f) f.Visible AndAlso f.Modal AndAlso Not handled.Contains(f))
        If form Is Nothing Then Return
        handled.Add(form)
        Dim reply = If(replies.Count > 0, replies.Dequeue(), Nothing)
        Dim text = form.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If text IsNot Nothing Then
            Messages.Add(text.GetValue(form))
            Click(form, If(reply, "OK"))
        ElseIf TypeOf reply Is [Delegate] Then
            ' Posted, so that the forms it opens are answered by later ticks.
            form.BeginInvoke(reply, form)
        Else
            Type(form, reply)
        End If
    End Sub

    ''' <summary>Types into the form's text box (or file name box) and presses OK, or Cancel for Nothing.</summary>
    Sub Type(form As Form, text As String)
        Dim box = Find(Of Control)(form, Function(c) TypeOf c Is TextBox OrElse TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)
        If text Is Nothing Then
            Click(form, "Cancel")
        Else
            box.Text = text
            Click(form, "OK", "Open")
        End If
    End Sub

    Sub Click(form As Form, ParamArray texts() As String)
        Find(Of Button)(form, Function(b) texts.Contains(b.Text.Replace("&", ""))).PerformClick()
    End Sub

    Function Find(Of T As Control)(parent As Control, test As Func(Of T, Boolean)) As T
        For Each child As Control In parent.Controls
            If TypeOf child Is T AndAlso child.Visible AndAlso test(child) Then Return child
            Dim found = Find(child, test)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>Lets the add-in's forms and awaits run until done gives True, for at most a minute.</summary>
    Sub Pump(done As Func(Of Boolean))
        Dim until = Date.Now.AddMinutes(1)
        While Not done() AndAlso Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.True(done(), "open: " & String.Join(", ", Application.OpenForms.Cast(Of Form)().Select(Function(f) f.Text)) & "; said: " & String.Join(" | ", Messages))
    End Sub
End Module
