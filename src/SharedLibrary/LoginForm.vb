Imports SharedLibrary.SharedLibrary
Namespace Global.SharedLibrary
''' <summary>
''' Declares no members; callers get only the behaviour of Object.
''' </summary>
Public Class LoginForm

End Class
End Namespace
