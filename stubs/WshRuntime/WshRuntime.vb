' Stand-in for the Windows Script Host object model (IWshRuntimeLibrary, the ProgIds
' "WScript.Network" and "WScript.Shell"). Network drives and shortcuts are Windows host
' features: this keeps what it is told (the mapped drives, the shortcut file) so the code runs
' and its result can be seen. Each drive mapped or removed is written, like the msiexec
' stand-in's request, to stdout and to ~/WScript.Network.log.

<ProgId("WScript.Network")>
Public Class IWshNetwork_Class
    Private Shared ReadOnly _drives As New List(Of String)

    Public Sub MapNetworkDrive(ByVal localName As String, ByVal remoteName As String, Optional ByVal updateProfile As Object = Nothing, Optional ByVal userName As Object = Nothing, Optional ByVal password As Object = Nothing)
        SyncLock _drives
            If _drives.Contains(localName) Then Throw New IOException("The local device name " & localName & " is already in use.")
            _drives.Add(localName)
            _drives.Add(remoteName)
        End SyncLock
        Say("MapNetworkDrive " & localName & " " & remoteName)
    End Sub

    Public Sub RemoveNetworkDrive(ByVal name As String, Optional ByVal force As Object = Nothing, Optional ByVal updateProfile As Object = Nothing)
        SyncLock _drives
            Dim i As Integer = _drives.IndexOf(name)
            If i < 0 OrElse i Mod 2 = 1 Then Throw New IOException("This network connection does not exist.")
            _drives.RemoveRange(i, 2)
        End SyncLock
        Say("RemoveNetworkDrive " & name)
    End Sub

    Private Shared Sub Say(ByVal request As String)
        Console.WriteLine("WScript.Network " & request)
        File.AppendAllText(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "WScript.Network.log"), request & Environment.NewLine)
    End Sub

    ''' <summary>Local names and remote names in pairs, as the host lists them.</summary>
    Public Function EnumNetworkDrives() As List(Of String)
        SyncLock _drives
            Return New List(Of String)(_drives)
        End SyncLock
    End Function
End Class

Public Class IWshNetwork_ClassClass
    Inherits IWshNetwork_Class
End Class

<ProgId("WScript.Shell")>
Public Class WshShell
    Public ReadOnly Property SpecialFolders(ByVal name As String) As String
        Get
            If name = "Startup" Then Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "autostart")
            Return Environment.GetFolderPath(CType([Enum].Parse(GetType(Environment.SpecialFolder), name), Environment.SpecialFolder))
        End Get
    End Property

    Public Function CreateShortcut(ByVal pathLink As String) As WshShortcut
        Return New WshShortcut(pathLink)
    End Function
End Class

Public Class WshShortcut
    Private ReadOnly _fullName As String
    Public TargetPath As String

    Public Sub New(ByVal fullName As String)
        _fullName = fullName
    End Sub

    ''' <summary>Writes the link as a small text file naming its target.</summary>
    Public Sub Save()
        Directory.CreateDirectory(Path.GetDirectoryName(_fullName))
        File.WriteAllText(_fullName, TargetPath & Environment.NewLine)
    End Sub
End Class
