''' <summary>
''' Signals rejected login credentials, passing a fixed code and message to the base.
''' </summary>
Public Class InvalidUserNameOrPasswordException
    Inherits FAExceptionBase

    Public Sub New()
        MyBase.New(1085, "Invalid username or password.")
    End Sub

End Class
