' Stand-in for System.Runtime.InteropServices.Marshal.ReleaseComObject, which the add-in calls on
' Excel's objects: in Excel they are COM objects, the Excel stand-in's are not and can't be, and
' the real method throws ArgumentException for them. A class of the global namespace is found
' before a file's Imports, so the add-in's calls come here; a real COM object is handed on.

Public Class Marshal
    Public Shared Function ReleaseComObject(o As Object) As Integer
        If System.Runtime.InteropServices.Marshal.IsComObject(o) Then Return System.Runtime.InteropServices.Marshal.ReleaseComObject(o)
        Return 0
    End Function
End Class
