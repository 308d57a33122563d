''' <summary>
''' Starts the stub MELRATO server once for the test run, on a free port with a fresh storage
''' folder, points the program's MelratoUrl setting at it and signs in as alice.
''' </summary>
Public NotInheritable Class StubServer
    Public Shared ReadOnly Property Store As String = Path.Combine(Path.GetTempPath(), "renvatia-store-" & Guid.NewGuid().ToString("N"))
    Public Shared ReadOnly Property Url As String = Use(Start(Store, "9.9.9.9"))

    ''' <summary>Starts a stub server on a storage folder, offering that client version, and returns its URL.</summary>
    Public Shared Function Start(ByVal storage As String, ByVal version As String) As String
        Dim exe As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(StubServer).Assembly.Location), "../../../../../stubs/MelratoServer/bin/Debug/net48/MelratoServer.exe"))
        Dim info As New ProcessStartInfo("mono", """" & exe & """ 0 """ & storage & """ " & version) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        info.EnvironmentVariables.Remove("MONO_IOMAP")
        Dim server As Process = Process.Start(info)
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() server.Kill()
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() server.Kill()
        Dim line As String = server.StandardOutput.ReadLine()
        Return line.Substring(line.IndexOf("http://"))
    End Function

    ''' <summary>Points the program's MelratoUrl setting at a server and returns its URL.</summary>
    Public Shared Function Use(ByVal address As String) As String
        ' The setting is written into this process's configuration file, then re-read.
        Dim file As String = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile
        Dim doc As XDocument = If(IO.File.Exists(file), XDocument.Load(file), New XDocument(New XElement("configuration")))
        Dim settings As XElement = doc.Root.Element("appSettings")
        If settings Is Nothing Then settings = New XElement("appSettings") : doc.Root.AddFirst(settings)
        settings.Elements("add").Where(Function(a) CStr(a.Attribute("key")) = "MelratoUrl").Remove()
        settings.Add(New XElement("add", New XAttribute("key", "MelratoUrl"), New XAttribute("value", address)))
        doc.Save(file)
        ConfigurationManager.RefreshSection("appSettings")
        Return address
    End Function

    ''' <summary>Signs in through the program's own login and returns the token.</summary>
    Public Shared Function Login(Optional ByVal user As String = "alice", Optional ByVal password As String = "secret") As String
        If Url Is Nothing Then Return Nothing
        Return FAGlobalStore.LoginToRenvaTia(user, password, True)
    End Function

    ''' <summary>
    ''' The desktop's opener, xdg-open, is a host program: puts one first on PATH that records each
    ''' path or address it is given, and returns the record file.
    ''' </summary>
    Public Shared Function RecordingOpener() As String
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "opener-" & Guid.NewGuid().ToString("N"))).FullName
        File.WriteAllText(Path.Combine(dir, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> " & dir & "/opened" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(dir, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", dir & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return Path.Combine(dir, "opened")
    End Function

    ''' <summary>The folder on the server's disk that holds a remote path such as \alice\docs.</summary>
    Public Shared Function Local(ByVal remotePath As String) As String
        Return Path.Combine(Store, "volumes", remotePath.Trim("\"c).Replace("\"c, Path.DirectorySeparatorChar))
    End Function
End Class
