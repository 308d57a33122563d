' Base for typed exceptions whose text starts with a numeric error code. The string constructor
' splits a message like "35110: Access denied" into ErrorCode and the remaining text, which
' Message returns in place of the base text. CreateTypedException picks a subclass from the code
' prefix and falls back to FAGenericException with the full message.
Imports System.Globalization

Public MustInherit Class FAExceptionBase
    Inherits Exception

    Private _errorCode As Integer
    Private _message As String

    Sub New(ByVal errorCode As Integer, ByVal message As String)
        Me._errorCode = errorCode
        Me._message = message
    End Sub

    'Si No metemos en Si mensaje lo parseamos
    Sub New(ByVal originalMessage As String)
        'Perform a Regular Expression search for the error code.
        'REGEXP: ^([\d]+)\s*:\s*
        Dim rx As New System.Text.RegularExpressions.Regex("^([\d]+)\s*:\s*", Text.RegularExpressions.RegexOptions.IgnoreCase)
        ' The pattern needs digits at the very start, then a colon with optional spaces around it.
        ' For "35110: Access denied" the match is "35110: " (7 characters), so ErrorCode becomes
        ' 35110 and Message becomes "Access denied".
        Dim result As System.Text.RegularExpressions.Match = rx.Match(originalMessage)
        If result.Success Then
            'Convert the matched error code to int.
            Me._errorCode = Convert.ToInt32(result.Groups(1).Value, CultureInfo.InvariantCulture)
            'Store the message (without doing regular expressions).
            Me._message = String.Empty
            ' A bare "00960:" leaves Message empty instead of calling Substring.
            If originalMessage.Length > result.Length Then
                Me._message = originalMessage.Substring(result.Length)
            End If
        Else
            ' Text without a leading code throws instead of building an exception with default
            ' values.
            Throw New InvalidOperationException("The parsing was not executed because this is not a valid message.")
        End If

    End Sub

    Public ReadOnly Property ErrorCode() As Integer
        Get
            Return Me._errorCode
        End Get
    End Property

    Public Overrides ReadOnly Property Message() As String
        Get
            Return Me._message
        End Get
    End Property

    'Metodo de clase que Devuelve el objeto Exception..
    Public Shared Function CreateTypedException(ByVal originalMessage As String) As FAExceptionBase
        ' Each prefix includes the colon, so "010850:" is not taken as 01085. Codes 01085 and
        ' 35085 share a type, as do 12020 and 13020.
        If originalMessage.StartsWith("01085:") Or originalMessage.StartsWith("35085:") Then
            Return New InvalidUserNameOrPasswordException
        ElseIf originalMessage.StartsWith("35110:") Then
            Return New APIAccessErrorException
        ElseIf originalMessage.StartsWith("13018:") Then
            Return New ChekinCheckoutEnabledTargetFolderException
        ElseIf originalMessage.StartsWith("12020:") Then
            Return New UploadPermissionErrorException
        ElseIf originalMessage.StartsWith("13020:") Then
            Return New UploadPermissionErrorException
        ElseIf originalMessage.StartsWith("00960:") Then
            Return New TokenTimedOutException
        Else
            Return New FAGenericException(originalMessage)
        End If
    End Function

End Class
