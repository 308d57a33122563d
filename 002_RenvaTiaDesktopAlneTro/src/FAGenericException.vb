''' <summary>
''' Wraps a caller-supplied message in the base exception type through its single-argument
''' constructor.
''' </summary>
Public NotInheritable Class FAGenericException
    Inherits FAExceptionBase

    Public Sub New(ByVal originalMessage As String)
        MyBase.New(originalMessage)
    End Sub

End Class
