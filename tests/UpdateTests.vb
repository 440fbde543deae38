''' <summary>Check for Updates and the automatic check, against a feed that the test serves on 127.0.0.1.</summary>
Public Class UpdateTests
    Private Shared ReadOnly Prefix As String
    Private Shared requests As Integer

    ''' <summary>Points the add-in at the feed's address and the Application Manager stand-in, before Program_Controls first reads them.</summary>
    Shared Sub New()
        ' Binding to port 0 makes the OS pick a free loopback port; stopping the probe releases
        ' that port so each HttpListener from Serve can claim it under the same Prefix.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Prefix = "http://127.0.0.1:" & CType(probe.LocalEndpoint, Net.IPEndPoint).Port & "/"
        probe.Stop()
        Setting("AppsJsonUrl", Prefix & "Apps.json")
        Setting("zalmeRo_Application_Manager", StandIn("zalmeRo Application Manager"))
    End Sub

    Private Shared Function Serve(version As String) As Net.HttpListener
        Dim feed = IO.File.ReadAllText(StandIn("Apps.json")).Replace("1.1.0", version)
        Dim listener As New Net.HttpListener()
        listener.Prefixes.Add(Prefix)
        listener.Start()
        ' The callback is declared as Nothing first so that the lambda can refer to itself and
        ' re-arm the listener after each reply.
        Dim respond As AsyncCallback = Nothing
        respond = Sub(result)
                      ' Once the listener has been stopped, the pending callback returns here
                      ' instead of ending the context.
                      If Not listener.IsListening Then Return
                      Dim context = listener.EndGetContext(result)
                      ' This shared counter is never reset by Serve itself, so a test that counts
                      ' requests must zero it after serving.
                      requests += 1
                      Dim body = Text.Encoding.UTF8.GetBytes(feed)
                      context.Response.OutputStream.Write(body, 0, body.Length)
                      context.Response.Close()
                      listener.BeginGetContext(respond, Nothing)
                  End Sub
        listener.BeginGetContext(respond, Nothing)
        Return listener
    End Function

    <Fact>
    Public Sub Check_for_Updates_offers_a_newer_version_and_records_an_up_to_date_one()
        Dim ribbon = Start(Sub(b) b.AddWorksheet("Sheet1"))
        ' Disposing the listener at End Using takes the feed offline, which the unreachable-feed
        ' case at Button8 below depends on.
        Using Serve("1.2.0")
            Answer("Yes", "OK")
            ribbon.Button8.PerformClick()
            Pump(Function() Started().Contains("zalmeRo Application Manager started"))
        End Using
        Assert.StartsWith("A New version 1.2.0 of STRUCT Assist Excel Addin is available.", Messages(0))

        ' The Application Manager is missing, or the user declines to elevate it.
        zenbeBex.Program_Controls.zalmeRo_Application_Manager = StandIn("none")
        Messages.Clear()
        Using Serve("1.2.0")
            Answer("Yes", "OK", "OK")
            ribbon.Button8.PerformClick()
        End Using
        zenbeBex.Program_Controls.zalmeRo_Application_Manager = StandIn("zalmeRo Application Manager")
        Assert.StartsWith("Error Occurred : ", Messages(2))

        ' The feed can't be reached.
        Messages.Clear()
        Answer("OK")
        ' No Serve is active here, so nothing listens on Prefix and the request fails.
        ribbon.Button8.PerformClick()
        Assert.StartsWith("Error Occurred : ", Messages.Single())

        ' Clearing the date first proves that the up-to-date check itself records today.
        zenbeBex.My.MySettings.Default.Updatecheck = Nothing
        Messages.Clear()
        Using Serve("1.1.0")
            Answer("OK")
            ribbon.Button8.PerformClick()
        End Using
        Assert.Equal({"STRUCT Assist Excel Addin's Current Version is: 1.1.0 and is up-to-date."}, Messages)
        Assert.Equal(Today, zenbeBex.My.MySettings.Default.Updatecheck)
    End Sub

    <Fact>
    Public Sub The_add_in_checks_at_start_once_more_than_10_days_have_passed()
        Start(Sub(b) b.AddWorksheet("Sheet1"))
        Dim addin = zenbeBex.Globals.ThisAddIn
        ' No feed is served here, yet startup still records today when no date is stored.
        zenbeBex.My.MySettings.Default.Updatecheck = Nothing
        addin.OnStartup()
        Assert.Equal(Today, zenbeBex.My.MySettings.Default.Updatecheck)

        ' Exactly 10 days must make no request, while 11 days must make exactly one, so the check
        ' runs only when more than 10 days have passed.
        zenbeBex.My.MySettings.Default.Updatecheck = Today.AddDays(-10)
        Using Serve("1.1.0")
            requests = 0
            addin.OnStartup()
            Assert.Equal(0, requests)
            zenbeBex.My.MySettings.Default.Updatecheck = Today.AddDays(-11)
            addin.OnStartup()
            Assert.Equal(1, requests)
        End Using
        Assert.Equal(Today, zenbeBex.My.MySettings.Default.Updatecheck)
        ' None of the startup checks adds a message.
        Assert.Empty(Messages)
    End Sub
End Class
