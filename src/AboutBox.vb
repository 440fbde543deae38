Option Compare Text
Imports Aladdin.HASP
Imports System.IO
Imports System.Xml
Public NotInheritable Class AboutBox

    ''' <summary>
    ''' Feature id whose license is summarized; it must be set before the form loads, because Load
    ''' reads it through license_summary.
    ''' </summary>
    Public fid_def_pass As Integer
    Public version As String

    Private Sub AboutBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The label starts hidden and license_summary shows it only when a non-zero expiry time is
        ' returned.
        lblLicense.Visible = False
        Call license_summary()
        LabelVersion.Text = "Version " & version
        LabelCopyright.Text = My.Application.Info.Copyright
        LabelcompanyName.Text = My.Application.Info.CompanyName
    End Sub

    Public ReadOnly Property Epoch() As DateTime
        Get
            Return New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)
        End Get
    End Property

    ''' <summary>Returns a DateTime object from UNIX time stamp.</summary>
    Public Function FromUnix(ByVal seconds As Integer, ByVal local As Boolean) As DateTime
        ' For example, seconds = 86400 gives 1970-01-02 00:00 UTC, which is then shifted to local
        ' time when local is True.
        Dim dt As DateTime = Epoch.AddSeconds(seconds)
        If local Then dt = dt.ToLocalTime()
        Return dt
    End Function

    ''' <summary>Returns a UNIX time stamp from DateTime object.</summary>
    Public Function ToUnix(ByVal dt As DateTime) As Integer
        If dt.Kind = DateTimeKind.Local Then
            dt = dt.ToUniversalTime()
        End If
        ' TotalSeconds is a Double that is converted to Integer on return, so fractional seconds
        ' are rounded away.
        Return (dt - Epoch).TotalSeconds
    End Function
    ''' <summary>
    ''' Logs into the key for feature fid, then walks the returned XML for a feature element
    ''' matching fid and reads the exp_date element after it as Unix seconds. It returns 0.0 when
    ''' GetInfo fails or nothing matches, and Nothing when login fails.
    ''' </summary>
    Public Function license_time_left(fid As Integer)
        Dim haspKey As New Hasp(HaspFeature.FromFeature(fid))
        Dim vendorCode As String = "YOUR_SENTINEL_VENDOR_CODE"

        Dim status = haspKey.Login(vendorCode)
        If status = HaspStatus.StatusOk Then

            Const scope As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" + "<haspscope/>"

            Const format As String = _
    "<?xml version=""1.0"" encoding=""UTF-8"" ?>" + _
    "<haspformat root=""hasp_info"">" + _
    "    <feature>" + _
    "        <attribute name=""id"" />" + _
    "        <element name=""license"" />" + _
    "        <hasp>" + _
    "          <attribute name=""id"" />" + _
    "          <attribute name=""type"" />" + _
    "        </hasp>" + _
    "    </feature>" + _
    "</haspformat>"

            Dim licenseEntry As String = Nothing

            status = Hasp.GetInfo(scope, format, vendorCode, licenseEntry)

            Dim status_chk = ""
            Dim exp_date = 0.0

            If status <> HaspStatus.StatusOk Then

                MsgBox("Error reading Sentinel protection key. Please contact your Vendor.", vbCritical, My.Application.Info.ProductName)
            Else
                Dim sreader As StringReader = New StringReader(licenseEntry)
                Dim myxmldocument As XmlDocument = New XmlDocument()
                myxmldocument.Load(sreader)
                Dim nodeReader As XmlNodeReader = New XmlNodeReader(myxmldocument)
                While nodeReader.Read()
                    Select Case nodeReader.NodeType
                        Case XmlNodeType.Element
                            ' nodeReader(0) is the feature's first attribute, which the format
                            ' string requests as id. Marking Found lets the next exp_date element
                            ' be read.
                            If nodeReader.Name = "feature" AndAlso (nodeReader(0) = fid And status_chk <> "Found") Then
                                status_chk = "Found"
                            End If
                            If nodeReader.Name = "exp_date" And status_chk = "Found" Then
                                ' ReadString takes the element's text content as the expiry in
                                ' seconds since the epoch.
                                exp_date = Convert.ToDouble(nodeReader.ReadString())
                                status_chk = "Done"
                            End If
                            Exit Select
                    End Select
                End While

            End If
            Return exp_date
        Else
            Return Nothing
        End If
    End Function


    Public Sub license_summary()

        Dim dtBaseDate As Date = Date.Now

        ' Both Nothing and 0.0 from license_time_left arrive here as 0, so a failed login, a
        ' failed query and a missing expiry all leave the label hidden.
        Dim epochTimeinSeconds As Integer = license_time_left(fid_def_pass)
        If epochTimeinSeconds = 0 Then
            Exit Sub
        Else
            lblLicense.Visible = True
            Dim dtComparedate As Date = FromUnix(epochTimeinSeconds, True)
            ' DateDiff counts whole days. An expiry 36 hours ahead gives 1, while one 10 hours
            ' ahead gives 0 and falls through to the expired message.
            Dim days = DateDiff(DateInterval.Day, dtBaseDate, dtComparedate)
            If days > 0 Then
                lblLicense.Text = "License expires in " & days & " day(s)."
            Else
                lblLicense.Text = "License has expired. Please contact your Vendor."
            End If
        End If
    End Sub

    Private Sub OKButton_Click_1(sender As Object, e As EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
