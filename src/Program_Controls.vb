' Checks a JSON feed of published applications for a newer release of this add-in and, if the user
' agrees, starts the configured application manager with elevation. UPDATE_Program runs the check
' on request, and update_Program_occasionally runs it automatically at most every ten days or so.
' Both go through Check_for_Version_Online, which gets its entries from Load_JSON_from_Net. The
' last check date is kept in My.Settings.Updatecheck, which is shared between the scheduler and
' the checker. Text comparison mode makes the application name match case-insensitive.
Option Compare Text
Imports System.Net.Http
Imports Newtonsoft.Json

Public Class Program_Controls
    Private Shared Program_name As String = "STRUCT Assist Excel Addin"
    Private Shared ReadOnly AppsJsonUrl As String = My.Settings.AppsJsonUrl
    Public Shared zalmeRo_Application_Manager As String = My.Settings.zalmeRo_Application_Manager
    Public Shared current_version_string As String = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build

    Public Shared Sub UPDATE_Program()
        Check_for_Version_Online(auto_check:=False)
    End Sub

    Public Shared Sub update_Program_occasionally()
        ' A Date setting left at its default holds midnight of the minimum date, which is read as
        ' "never checked": today's date is stored and a check runs immediately.
        If My.Settings.Updatecheck = #12:00:00 AM# Then
            My.Settings.Updatecheck = Today
            My.Settings.Save()
            Check_for_Version_Online(auto_check:=True)
            Exit Sub
        Else
            Dim lastcheckdate As Date = My.Settings.Updatecheck

            ' Math.Abs makes the day count independent of argument order. If the last check was 11
            ' days ago, 11 > 10 and a check runs; at exactly 10 days none does.
            If Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, Today, lastcheckdate)) > 10 Then
                Check_for_Version_Online(auto_check:=True)
            End If
        End If
    End Sub

    Public Shared Sub Check_for_Version_Online(auto_check As Boolean)
        Dim local_version = My.Application.Info.Version
        Dim apps As List(Of AppDefinition)
        Try
            apps = Load_JSON_from_Net()
        Catch ex As Exception
            ' A feed that can't be read ends the check: silently when automatic, with its error
            ' when asked for.
            If auto_check = False Then MsgBox("Error Occurred : " & ex.Message, MsgBoxStyle.Critical, Program_name)
            Exit Sub
        End Try
        ' Every feed entry is examined, so duplicate entries with this name could prompt more than
        ' once.
        For Each Program In apps
            If Program.Name = Program_name Then
                Dim latest_version As Version = Nothing
                ' An unparseable version string skips the entry without updating the check date.
                If Version.TryParse(Program.Version, latest_version) Then
                    If latest_version > local_version Then
                        Dim mbox = MsgBox("A New version " & Program.Version & " of " & Program_name & " is available. " & vbNewLine & "Do you want to update your Program?", vbInformation + vbYesNo, Program_name)
                        If mbox = MsgBoxResult.Yes Then
                            MsgBox("Kindly close all the windows/programs before updating via zalmeRo Application Manager.", vbInformation, Program_name)
                            Dim si As New ProcessStartInfo()
                            si.UseShellExecute = True
                            si.FileName = zalmeRo_Application_Manager
                            si.WindowStyle = ProcessWindowStyle.Normal
                            ' With UseShellExecute, "runas" asks for elevation through UAC, and
                            ' declining the prompt raises a Win32Exception, as a missing manager does.
                            si.Verb = "runas"
                            Try
                                Process.Start(si)
                            Catch ex As System.ComponentModel.Win32Exception
                                MsgBox("Error Occurred : " & ex.Message, MsgBoxStyle.Critical, Program_name)
                            End Try
                        End If
                    Else
                        If auto_check = False Then
                            MsgBox(Program_name & "'s Current Version is: " & current_version_string & " and is up-to-date.", vbInformation, Program_name)
                        End If
                        ' The check date is refreshed only on the up-to-date path. When a newer
                        ' version is found, the automatic check prompts again next time.
                        My.Settings.Updatecheck = Today
                        My.Settings.Save()
                    End If
                End If
            End If
        Next
    End Sub

    Public Shared Function Load_JSON_from_Net() As List(Of AppDefinition)
        ' Returns the parsed apps.json definition directly from the published feed.
        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

        Using httpClient As New HttpClient()
            ' Blocks the calling thread until the feed downloads; network or HTTP errors surface
            ' as exceptions, which Check_for_Version_Online catches.
            Dim jsonText As String = httpClient.GetStringAsync(AppsJsonUrl).GetAwaiter().GetResult()
            ' The feed must be a JSON array. Fields absent from an entry keep the String.Empty
            ' defaults of AppDefinition.
            Dim apps = JsonConvert.DeserializeObject(Of List(Of AppDefinition))(jsonText)
            If apps IsNot Nothing Then Return apps

            ' A literal JSON null deserializes to Nothing and becomes an empty list, so the
            ' version loop finds nothing.
            Return New List(Of AppDefinition)()
        End Using
    End Function
End Class

''' <summary>
''' Holds one entry deserialized from the feed, whose properties are matched to JSON fields by name.
''' </summary>
Public Class AppDefinition
    Public Property Id As String = String.Empty
    Public Property Name As String = String.Empty
    Public Property Version As String = String.Empty
End Class
