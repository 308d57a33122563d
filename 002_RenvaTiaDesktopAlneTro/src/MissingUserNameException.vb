''' <summary>
''' Signals that no username was supplied, passing a fixed code and message to the base.
''' </summary>
Public Class MissingUserNameException
    Inherits FAExceptionBase

    Public Sub New()
        MyBase.New(1010, "The username is missing")
    End Sub

End Class
