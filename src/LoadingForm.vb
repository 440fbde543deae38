''' <summary>
''' Declares the LoadingForm class, which defines no members of its own here.
''' </summary>
Public Class LoadingForm
End Class
