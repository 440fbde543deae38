' Stand-in for the Sentinel licence API (Aladdin.HASP), which needs the vendor's runtime and a
' key: here no key is ever present, so every login and every query answers HaspNotFound, for
' every feature and every vendor code.
Namespace Aladdin.HASP
    Public Enum HaspStatus
        StatusOk = 0
        HaspNotFound = 7
        FeatureNotFound = 31
    End Enum

    Public Class HaspFeature
        Private Sub New()
        End Sub

        Public Shared Function FromFeature(feature As Integer) As HaspFeature
            Return New HaspFeature()
        End Function
    End Class

    Public Class Hasp
        Public Sub New(feature As HaspFeature)
        End Sub

        Public Function Login(vendorCode As String) As HaspStatus
            Return HaspStatus.HaspNotFound
        End Function

        Public Shared Function GetInfo(scope As String, format As String, vendorCode As String, ByRef info As String) As HaspStatus
            info = Nothing
            Return HaspStatus.HaspNotFound
        End Function
    End Class
End Namespace
