''' <summary>
''' Signals that API features are turned off for the account, passing a fixed code and enabling
''' instructions to the base.
''' </summary>
Public Class APIAccessErrorException
    Inherits FAExceptionBase

    Public Sub New()
        MyBase.New(35110, "The API features are currently turned off for your account.  To enable the FA Desktop, please login your account online, open the Profile page, and choose ‘Allow API features for this account’.")
    End Sub
End Class
