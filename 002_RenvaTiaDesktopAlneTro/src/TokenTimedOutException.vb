''' <summary>
''' Signals that the session token has timed out, passing a fixed code and message to the base.
''' </summary>
Public Class TokenTimedOutException
    Inherits FAExceptionBase

    Public Sub New()
        MyBase.New(960, "Token timed out")
    End Sub

End Class
