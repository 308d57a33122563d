' Program entry point. An uninstall_context_menus argument removes the context menus, starts
' msiexec /x and exits, and an existing file path is stored for later. Otherwise the program quits
' if another copy is running, or runs the application context.
Imports RenvaTia.FAConstants

Module Main
    Declare Function SetForegroundWindow Lib "user32.dll" _
                            (ByVal hWnd As IntPtr) As Boolean
    Public Sub Main()

        ' Command() returns the whole argument string, so the path check trims the surrounding
        ' quotes and treats it as one value.
        If Command() <> "" Then
            Dim com As String = Command()
            If com.Equals("uninstall_context_menus") Then
                PreferencesDialog.RegisterContextMenu(False)
                Dim proc As New Process()
                proc.StartInfo.Arguments = "/x {1C31B056-5D95-4849-9C28-9829F71D0B47}"
                proc.StartInfo.CreateNoWindow = True
                proc.StartInfo.UseShellExecute = True
                proc.StartInfo.FileName = "msiexec.exe"
                proc.Start()
                Return
            ElseIf IO.File.Exists(com.Trim(""""c)) Then
                ' A command file (*.cmc) given at start runs once start-up is done.
                FAAppContext.CommandFilePath = com.Trim(""""c)
            End If
        End If
        If FAAppContext.IsAnotherCopyRunning(True) Then
            Return
        End If
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(True)
        Dim appContext As New FAAppContext()
        If appContext.CanRun() Then
            Application.Run(appContext)
        End If
    End Sub

End Module
