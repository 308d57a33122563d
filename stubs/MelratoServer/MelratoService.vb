' Replaces the work of the MELRATO web service: one public method per operation of the proxy
' MelraTo.MELRATO, with the same name and parameters. Storage, listing, upload, download, the
' clipboard and share links do real work on the storage folder. Sign-in (users.txt), the fax
' gateway and e-mail are plain stand-ins that write to outbox folders.
' Storage folder layout:
'   volumes/<user>/          the user's volume, \<user>\ to the client
'   partial/                 chunked uploads in progress
'   state/<user>.fax.xml     stored fax defaults; state/<user>.elink.xml share-link defaults
'   outbox/fax/<job id>/     each sent fax: job.txt and copies of its files
'   outbox/mail/             each e-mailed link message, one file per recipient
'   clientapp/               files served at /clientapp/ (AldaNiaSetup.exe for GetClientAppInfo)

''' <summary>
''' A failure that the client reads as ErrorMessage, in the form "NNNNN: text".
''' </summary>
Public Class ServiceError
    Inherits Exception

    Public Sub New(ByVal code As String, ByVal text As String)
        MyBase.New(code & ": " & text)
    End Sub
End Class

Public Class MelratoService

    Private Class Session
        Public User As String
        Public LastUse As Date
    End Class

    ''' <summary>
    ''' A download ticket or a share link: the files a GET on its id serves. A share link of
    ''' several files serves a page that links each file.
    ''' </summary>
    Private Class Ticket
        Public Files As String()
        Public Expires As Date
        Public Password As String = ""
        Public DownloadsLeft As Integer = -1
    End Class

    Private Class Clipboard
        Public Sources As List(Of String)
        Public IsCut As Boolean
    End Class

    Private Shared ReadOnly TokenLife As TimeSpan = TimeSpan.FromMinutes(60)
    Private Shared ReadOnly BadNameChars As Char() = "\/:*?""<>|".ToCharArray()
    Private Shared ReadOnly FaxDefaultGroups As String()() = { _
        New String() {"SaveRecipientAsDefault", "RecipientFaxNumbers", "RecipientNames", "RecipientCompanyName", "RecipientEmailAddresses", "RecipientAlternateFaxNumber", "RecipientVoiceNumber"}, _
        New String() {"SaveCoverPageAsDefault", "UseACoverPage", "CoverPageSubject", "RecipientCoverSheet", "FaxSensitivityCode", "FaxReferenceNumber"}, _
        New String() {"SaveSenderAsDefault", "SendersName", "SendersVoiceNumber", "SendersFaxNumber", "SendersEmailAddress", "SendersCompanyName"}}

    Private ReadOnly _root As String
    Private ReadOnly _usersFile As String
    Private ReadOnly _version As String
    Private _baseUrl As String
    Private ReadOnly _sessions As New Dictionary(Of String, Session)
    Private ReadOnly _clipboards As New Dictionary(Of String, Clipboard)
    Private ReadOnly _partials As New Dictionary(Of String, String)
    Private ReadOnly _downloads As New Dictionary(Of String, Ticket)
    Private ReadOnly _links As New Dictionary(Of String, Ticket)

    Public Sub New(ByVal root As String, ByVal usersFile As String, ByVal version As String)
        _root = root
        _usersFile = usersFile
        _version = version
        Directory.CreateDirectory(IO.Path.Combine(_root, "volumes"))
    End Sub

    ''' <summary>
    ''' Runs one operation, one at a time. baseUrl ("http://host:port") is the address the client
    ''' used, for the URLs handed out.
    ''' </summary>
    Public Function Run(ByVal work As Reflection.MethodInfo, ByVal args As Object(), ByVal baseUrl As String) As Object
        SyncLock Me
            _baseUrl = baseUrl
            Return work.Invoke(Me, args)
        End SyncLock
    End Function

#Region "Sign-in (stand-in)"
    Public Function AccountLogin(ByVal appID As String, ByVal orgID As Integer, ByVal userName As String, ByVal password As String, ByVal clientInfo As String, ByVal clientEncryptedPassword As String) As LoginResult
        Return Login(orgID, userName, password, clientInfo, clientEncryptedPassword)
    End Function

    Public Function Login(ByVal orgID As Integer, ByVal userName As String, ByVal password As String, ByVal clientInfo As String, ByVal clientEncryptedPassword As String) As LoginResult
        Dim user As String = Nothing
        For Each line As String In IO.File.ReadAllLines(_usersFile)
            Dim fields As String() = line.TrimEnd(ControlChars.Cr).Split(ControlChars.Tab)
            If fields.Length >= 2 AndAlso fields(0).Equals(userName, StringComparison.OrdinalIgnoreCase) AndAlso fields(1) = password Then user = fields(0)
        Next
        If user Is Nothing Then Throw New ServiceError("01085", "Invalid username or password")
        Directory.CreateDirectory(VolumeDir(user))
        Dim token As String = Guid.NewGuid().ToString("N")
        _sessions(token) = New Session With {.User = user, .LastUse = Now}
        Return New LoginResult With {.Token = token}
    End Function

    Public Function Logout(ByVal token As String) As LogoutResult
        _sessions.Remove(If(token, ""))
        Return New LogoutResult
    End Function

    ''' <summary>
    ''' Account flags; the 13th, "Y" for WebDAV, is on for a user marked "webdav" in users.txt.
    ''' </summary>
    Public Function GetUserParam(ByVal token As String) As UserParamResult
        Dim user As String = UserOf(token)
        Dim fields As String() = IO.File.ReadAllLines(_usersFile).Select(Function(l) l.TrimEnd(ControlChars.Cr).Split(ControlChars.Tab)).First(Function(f) f(0) = user)
        Return New UserParamResult With {.UserParam = New String("N"c, 12) & If(fields.Length > 2 AndAlso fields(2) = "webdav", "Y", "N")}
    End Function

    Public Function GetClientAppInfo(ByVal appName As String) As GetClientAppInfoResult
        Dim setup As New FileInfo(IO.Path.Combine(_root, "clientapp", "AldaNiaSetup.exe"))
        Return New GetClientAppInfoResult With {.Version = _version, .URL = _baseUrl & "/clientapp/", .SizeInBytes = If(setup.Exists, setup.Length, 0).ToString()}
    End Function
#End Region

#Region "Storage"
    Public Function ListUserVolumes(ByVal token As String) As ListUserVolumesResult
        Return New ListUserVolumesResult With {.UserVolumes = {New UserVolume With {.Username = UserOf(token)}}}
    End Function

    ''' <summary>
    ''' Folders first, then files, each by name. pageNum counts from 0; the answer's PageNum is the
    ''' next page to fetch.
    ''' </summary>
    Public Function ListItems(ByVal token As String, ByVal path As String, ByVal pageSize As Integer, ByVal pageNum As Integer) As ListItemsResult
        Dim user As String = UserOf(token)
        Dim folder As New DirectoryInfo(ExistingFolder(user, path))
        Dim entries As List(Of FileSystemInfo) = folder.GetDirectories().OrderBy(Function(d) d.Name, StringComparer.OrdinalIgnoreCase).Cast(Of FileSystemInfo)() _
            .Concat(folder.GetFiles().OrderBy(Function(f) f.Name, StringComparer.OrdinalIgnoreCase)).ToList()
        If pageSize <= 0 Then pageSize = Math.Max(1, entries.Count)
        Dim parent As String = ClientPath(user, folder.FullName)
        Return New ListItemsResult With {
            .Items = entries.Skip(pageNum * pageSize).Take(pageSize).Select(Function(entry) New Item With {
                .Name = entry.Name, .Path = parent, .Type = If(TypeOf entry Is DirectoryInfo, "folder", "file"),
                .Size = If(TypeOf entry Is FileInfo, CType(entry, FileInfo).Length, 0).ToString(),
                .DateLastModified = entry.LastWriteTime.ToString("M/d/yyyy h:mm:ss tt", Globalization.CultureInfo.InvariantCulture)}).ToArray(),
            .PageNum = pageNum + 1,
            .PageCount = Math.Max(1, CInt(Math.Ceiling(entries.Count / pageSize)))}
    End Function

    Public Function CreateFolder(ByVal token As String, ByVal parentPath As String, ByVal folderName As String) As CreateFolderResult
        Dim user As String = UserOf(token)
        CheckName(folderName)
        Dim target As String = Child(ExistingFolder(user, parentPath), folderName)
        If Directory.Exists(target) Then Throw New ServiceError("10005", "The folder already exists")
        If IO.File.Exists(target) Then Throw New ServiceError("10006", "A file named " & folderName & " already exists")
        Directory.CreateDirectory(target)
        Return New CreateFolderResult With {.FolderCreated = True}
    End Function

    Public Function RenameItem(ByVal token As String, ByVal path As String, ByVal type As String, ByVal newName As String) As RenameItemResult
        Dim user As String = UserOf(token)
        Dim source As String = ExistingItem(user, path)
        CheckName(newName)
        Dim sibling As String = Child(IO.Path.GetDirectoryName(source), newName)
        If Exists(sibling) AndAlso sibling <> source Then Throw New ServiceError("10006", "An item named " & newName & " already exists")
        Move(source, IO.Path.Combine(IO.Path.GetDirectoryName(source), newName))
        Return New RenameItemResult With {.Renamed = True}
    End Function

    ''' <summary>
    ''' Deletes files, and folders with all they hold. Deleted is True only if every item went.
    ''' </summary>
    Public Function DeleteItems(ByVal token As String, ByVal items As ItemToDelete()) As DeleteItemsResult
        Dim user As String = UserOf(token)
        Dim errors As New List(Of String)
        For Each item As ItemToDelete In If(items, {})
            Try
                Dim local As String = ExistingItem(user, item.Path)
                If Directory.Exists(local) Then Directory.Delete(local, True) Else IO.File.Delete(local)
            Catch ex As ServiceError
                errors.Add(ex.Message)
            End Try
        Next
        Return New DeleteItemsResult With {.Deleted = errors.Count = 0, .ErrorMessage = Joined(errors)}
    End Function

    Public Function CopyItems(ByVal token As String, ByVal items As ItemToCopy()) As CopyItemsResult
        Remember(UserOf(token), If(items, {}).Select(Function(i) i.Path), False)
        Return New CopyItemsResult With {.Copied = True}
    End Function

    Public Function CutItems(ByVal token As String, ByVal items As ItemToCut()) As CutItemsResult
        Remember(UserOf(token), If(items, {}).Select(Function(i) i.Path), True)
        Return New CutItemsResult
    End Function

    ''' <summary>
    ''' Copies or moves the items of the user's clipboard into destinationPath. A copy into the
    ''' item's own folder gets a new name ("x - Copy.txt"); any other name clash fails that item.
    ''' </summary>
    Public Function Paste(ByVal token As String, ByVal destinationPath As String) As PasteResult
        Dim user As String = UserOf(token)
        Dim destination As String = ExistingFolder(user, destinationPath)
        Dim clip As Clipboard = Nothing
        If Not _clipboards.TryGetValue(user, clip) OrElse clip.Sources.Count = 0 Then Throw New ServiceError("10009", "The clipboard is empty")
        Dim errors As New List(Of String)
        For Each source As String In clip.Sources
            Try
                PasteItem(user, source, destination, clip.IsCut)
            Catch ex As ServiceError
                errors.Add(ex.Message)
            End Try
        Next
        If clip.IsCut Then _clipboards.Remove(user)
        Return New PasteResult With {.Pasted = errors.Count = 0, .ErrorMessage = Joined(errors)}
    End Function

    Public Function FileProperties(ByVal token As String, ByVal path As String) As FilePropertiesResult
        Dim info As New FileInfo(ExistingFile(UserOf(token), path))
        Return New FilePropertiesResult With {.FileExists = 1, .Size = info.Length.ToString(),
            .DateLastModifiedInGMT = info.LastWriteTimeUtc.ToString("r"), .DateTimeInTicks = info.LastWriteTimeUtc.Ticks}
    End Function

    Public Function ClientGetUploadPath(ByVal token As String) As ClientGetUploadPathResult
        Dim user As String = UserOf(token)
        Directory.CreateDirectory(IO.Path.Combine(VolumeDir(user), "Uploads"))
        Return New ClientGetUploadPathResult With {.UploadPath = "\" & user & "\Uploads\"}
    End Function
#End Region

#Region "Upload and download"
    Public Function UploadFile(ByVal token As String, ByVal path As String, ByVal fileBytes As Byte()) As UploadFileResult
        IO.File.WriteAllBytes(NewFileTarget(UserOf(token), path), If(fileBytes, New Byte() {}))
        Return New UploadFileResult With {.Uploaded = True}
    End Function

    Public Function AppendChunk(ByVal token As String, ByVal path As String, ByVal chunk As Byte(), ByVal offset As Long, ByVal length As Integer, ByVal isLastChunk As Boolean) As UploadFileResult
        Return Append(UserOf(token), path, chunk, offset, length, isLastChunk)
    End Function

    Public Function AppendChunkGZip(ByVal token As String, ByVal path As String, ByVal gzipChunk As Byte(), ByVal offset As Long, ByVal length As Integer, ByVal isLastChunk As Boolean) As UploadFileResult
        Dim user As String = UserOf(token)
        Dim plain As New MemoryStream
        Using unzip As New Compression.GZipStream(New MemoryStream(If(gzipChunk, New Byte() {})), Compression.CompressionMode.Decompress)
            unzip.CopyTo(plain)
        End Using
        Return Append(user, path, plain.ToArray(), offset, length, isLastChunk)
    End Function

    ''' <summary>
    ''' Adds the first length bytes of data to the upload of path. Offset 0 starts the file; any
    ''' other offset must equal the bytes received so far. The file takes its place on the last
    ''' chunk, so an upload broken off leaves no partial file in the volume.
    ''' </summary>
    Private Function Append(ByVal user As String, ByVal path As String, ByVal data As Byte(), ByVal offset As Long, ByVal length As Integer, ByVal isLastChunk As Boolean) As UploadFileResult
        Dim target As String = NewFileTarget(user, path)
        If data Is Nothing OrElse length < 0 OrElse length > data.Length Then Throw New ServiceError("10007", "Bad chunk length " & length)
        Dim part As String = Nothing
        If offset = 0 Then
            If _partials.TryGetValue(target, part) Then IO.File.Delete(part)
            part = IO.Path.Combine(_root, "partial", Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(IO.Path.GetDirectoryName(part))
            _partials(target) = part
        ElseIf Not _partials.TryGetValue(target, part) OrElse New FileInfo(part).Length <> offset Then
            Throw New ServiceError("10008", "Bad chunk offset " & offset & " for " & path)
        End If
        Using output As New FileStream(part, FileMode.Append)
            output.Write(data, 0, length)
        End Using
        If isLastChunk Then
            If IO.File.Exists(target) Then IO.File.Delete(target)
            IO.File.Move(part, target)
            _partials.Remove(target)
        End If
        Return New UploadFileResult With {.Uploaded = True}
    End Function

    ''' <summary>
    ''' A URL at /download/ that a plain GET fetches the file from, for 30 minutes.
    ''' </summary>
    Public Function DownloadFile(ByVal token As String, ByVal path As String) As DownloadFileResult
        Dim local As String = ExistingFile(UserOf(token), path)
        Return New DownloadFileResult With {.URL = _baseUrl & "/download/" & NewTicket(_downloads, New Ticket With {.Files = {local}, .Expires = Now.AddMinutes(30)})}
    End Function

    ''' <summary>
    ''' The file a GET of url serves, or Nothing with status 404 (unknown), 401 (password wanted)
    ''' or 410 (expired or used up). A share link of several files gives its page instead, which
    ''' links each file as /elink/&lt;id&gt;/&lt;index&gt;.
    ''' </summary>
    Public Function FileForGet(ByVal url As Uri, ByRef status As Integer, ByRef page As String) As String
        Dim parts As String() = url.AbsolutePath.Trim("/"c).Split("/"c)
        status = 404
        If parts.Length <> 2 AndAlso Not (parts.Length = 3 AndAlso parts(0) = "elink") Then Return Nothing
        Dim id As String = Uri.UnescapeDataString(parts(1))
        SyncLock Me
            If parts(0) = "clientapp" Then
                Dim setup As String = IO.Path.Combine(_root, "clientapp", IO.Path.GetFileName(id))
                If Not IO.File.Exists(setup) Then Return Nothing
                status = 200
                Return setup
            End If
            Dim ticket As Ticket = Nothing
            If parts(0) = "download" Then _downloads.TryGetValue(id, ticket)
            If parts(0) = "elink" Then _links.TryGetValue(id, ticket)
            If ticket Is Nothing Then Return Nothing
            Dim index As Integer
            If parts.Length = 3 AndAlso Not (Integer.TryParse(parts(2), index) AndAlso index >= 0 AndAlso index < ticket.Files.Length) Then Return Nothing
            Dim file As String = ticket.Files(index)
            If Not IO.File.Exists(file) Then Return Nothing
            If ticket.Expires < Now OrElse ticket.DownloadsLeft = 0 Then
                status = 410
            ElseIf ticket.Password <> "" AndAlso QueryValue(url, "pw") <> ticket.Password Then
                status = 401
            ElseIf parts.Length = 2 AndAlso ticket.Files.Length > 1 Then
                status = 200
                page = "<html><body><ul>" & String.Concat(ticket.Files.Select(Function(f, i) "<li><a href=""/elink/" & id & "/" & i & url.Query & """>" &
                    WebUtility.HtmlEncode(IO.Path.GetFileName(f)) & "</a></li>")) & "</ul></body></html>"
            Else
                If ticket.DownloadsLeft > 0 Then ticket.DownloadsLeft -= 1
                status = 200
                Return file
            End If
            Return Nothing
        End SyncLock
    End Function
#End Region

#Region "Share links"
    Public Function GetELinkDefaults(ByVal token As String) As GetELinkDefaultsResult
        Return LoadState(UserOf(token), "elink", New GetELinkDefaultsResult With {.ShareDays = 7, .DownloadLimit = 0,
            .FlagLog = "N", .FlagEmail = "N", .FlagMediaView = "N", .FlagViewOnly = "N", .FlagWatermark = "N", .WatermarkCenter = "", .WatermarkBottom = "",
            .FlagEmailFromSystem = "N", .EmailSubject = "Files shared with you", .EmailBody = "", .FlagAttachment = "N", .FlagReadReceipt = "N"})
    End Function

    ''' <summary>
    ''' One link for the share, at /elink/, kept for shareDays (0: no end) and downloadLimit file
    ''' GETs (0: no limit); a password is asked as ?pw=. Unless emailAddresses is empty or
    ''' GENERALLINK, a message with the link goes to the mail outbox for each address.
    ''' </summary>
    Public Function SendItemsELink(ByVal token As String, ByVal items As ItemDetails(), ByVal emailAddresses As String, ByVal linkType As String, ByVal shareDays As Integer,
                                   ByVal flagLog As String, ByVal flagEmail As String, ByVal flagMediaView As String, ByVal flagAttachment As String, ByVal flagViewOnly As String,
                                   ByVal downloadLimit As Integer, ByVal flagWatermark As String, ByVal watermarkCenter As String, ByVal watermarkBottom As String,
                                   ByVal flagReadReceipt As String, ByVal emailSubject As String, ByVal emailBody As String, ByVal password As String) As SendElinkResult
        Dim user As String = UserOf(token)
        If items Is Nothing OrElse items.Length = 0 Then Throw New ServiceError("10007", "No items to share")
        Dim files As List(Of String) = items.Select(Function(i) ExistingFile(user, i.Path)).ToList()
        Dim link As New Ticket With {.Files = files.ToArray(), .Password = If(password, ""), .Expires = If(shareDays > 0, Now.AddDays(shareDays), Date.MaxValue),
                                     .DownloadsLeft = If(downloadLimit > 0, downloadLimit, -1)}
        Dim urls As New List(Of ElinkURL) From {New ElinkURL With {.URL = _baseUrl & "/elink/" & NewTicket(_links, link)}}
        If Not String.IsNullOrEmpty(emailAddresses) AndAlso emailAddresses <> "GENERALLINK" Then
            Dim outbox As String = IO.Path.Combine(_root, "outbox", "mail")
            Directory.CreateDirectory(outbox)
            For Each address As String In emailAddresses.Split({","c, ";"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(a) a.Trim()).Where(Function(a) a <> "")
                IO.File.WriteAllText(IO.Path.Combine(outbox, Now.ToString("yyyyMMdd-HHmmss-") & Guid.NewGuid().ToString("N").Substring(0, 8) & ".txt"),
                    "From: " & user & vbLf & "To: " & address & vbLf & "Subject: " & emailSubject & vbLf & vbLf & emailBody & vbLf & vbLf &
                    String.Join(vbLf, urls.Select(Function(u) u.URL)) & vbLf & If(String.IsNullOrEmpty(password), "", "The link asks for a password." & vbLf))
            Next
        End If
        Return New SendElinkResult With {.ELinkSent = True, .ELinkURLs = urls.ToArray()}
    End Function
#End Region

#Region "Fax gateway (stand-in)"
    Public Function FaxGetDefaults(ByVal token As String) As FaxDefaultsResult
        Dim fax As New FaxDefaultsResult
        For Each prop As Reflection.PropertyInfo In GetType(FaxDefaultsResult).GetProperties()
            If prop.Name <> "ErrorMessage" Then prop.SetValue(fax, If(prop.Name.StartsWith("Save"), "N", ""))
        Next
        fax.UseACoverPage = "Y"
        Return LoadState(UserOf(token), "fax", fax)
    End Function

    ''' <summary>
    ''' Checks the job and writes it to outbox/fax/&lt;ProcessID&gt;/: job.txt and a copy of each file
    ''' of filePaths ("*" between paths). The groups marked Save...AsDefault become the defaults.
    ''' </summary>
    Public Function FaxSend(ByVal token As String, ByVal filePaths As String, ByVal recipientFaxNumbers As String, ByVal recipientNames As String,
                            ByVal recipientCompanyName As String, ByVal recipientEmailAddresses As String, ByVal recipientAlternateFaxNumber As String, ByVal recipientVoiceNumber As String,
                            ByVal recipientCoverSheet As String, ByVal sendersName As String, ByVal sendersVoiceNumber As String, ByVal sendersFaxNumber As String,
                            ByVal sendersEmailAddress As String, ByVal sendersCompanyName As String, ByVal faxSensitivityCode As String, ByVal faxReferenceNumber As String,
                            ByVal saveSentFaxes As String, ByVal saveCoverPageAsDefault As String, ByVal saveRecipientAsDefault As String, ByVal saveSenderAsDefault As String,
                            ByVal useACoverPage As String, ByVal coverPageSubject As String) As FaxSendResult
        Dim user As String = UserOf(token)
        Dim files As List(Of String) = If(filePaths, "").Split({"*"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(p) ExistingFile(user, p)).ToList()
        If files.Count = 0 Then Throw New ServiceError("10007", "No file to fax")
        If String.IsNullOrWhiteSpace(recipientFaxNumbers) Then Throw New ServiceError("10007", "A fax number is required")
        Dim job As New FaxDefaultsResult With {.RecipientFaxNumbers = recipientFaxNumbers, .RecipientNames = recipientNames, .RecipientCompanyName = recipientCompanyName,
            .RecipientEmailAddresses = recipientEmailAddresses, .RecipientAlternateFaxNumber = recipientAlternateFaxNumber, .RecipientVoiceNumber = recipientVoiceNumber,
            .RecipientCoverSheet = recipientCoverSheet, .SendersName = sendersName, .SendersVoiceNumber = sendersVoiceNumber, .SendersFaxNumber = sendersFaxNumber,
            .SendersEmailAddress = sendersEmailAddress, .SendersCompanyName = sendersCompanyName, .FaxSensitivityCode = faxSensitivityCode, .FaxReferenceNumber = faxReferenceNumber,
            .SaveSentFaxes = saveSentFaxes, .SaveCoverPageAsDefault = saveCoverPageAsDefault, .SaveRecipientAsDefault = saveRecipientAsDefault,
            .SaveSenderAsDefault = saveSenderAsDefault, .UseACoverPage = useACoverPage, .CoverPageSubject = coverPageSubject}

        Dim processID As String = Now.ToString("yyyyMMdd-HHmmss-") & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim folder As String = IO.Path.Combine(_root, "outbox", "fax", processID)
        Directory.CreateDirectory(folder)
        Dim text As New Text.StringBuilder("User: " & user & vbLf & "Files: " & filePaths & vbLf)
        For Each prop As Reflection.PropertyInfo In GetType(FaxDefaultsResult).GetProperties().Where(Function(p) p.Name <> "ErrorMessage")
            text.Append(prop.Name & ": " & CStr(prop.GetValue(job)) & vbLf)
        Next
        IO.File.WriteAllText(IO.Path.Combine(folder, "job.txt"), text.ToString())
        For i As Integer = 0 To files.Count - 1
            IO.File.Copy(files(i), IO.Path.Combine(folder, (i + 1) & "-" & IO.Path.GetFileName(files(i))))
        Next

        Dim defaults As FaxDefaultsResult = FaxGetDefaults(token)
        For Each group As String() In FaxDefaultGroups
            If CallByName(job, group(0), CallType.Get) = "Y" Then
                For Each name As String In group
                    CallByName(defaults, name, CallType.Let, CallByName(job, name, CallType.Get))
                Next
            End If
        Next
        defaults.SaveSentFaxes = saveSentFaxes
        SaveState(user, "fax", defaults)
        Return New FaxSendResult With {.ProcessID = processID}
    End Function
#End Region

#Region "Helpers"
    ''' <summary>
    ''' The user of a token, which stays valid while used at least once an hour.
    ''' </summary>
    Private Function UserOf(ByVal token As String) As String
        Dim session As Session = Nothing
        If token Is Nothing OrElse Not _sessions.TryGetValue(token, session) OrElse Now - session.LastUse > TokenLife Then
            Throw New ServiceError("00960", "Token timed out")
        End If
        session.LastUse = Now
        Return session.User
    End Function

    Private Function VolumeDir(ByVal user As String) As String
        Return IO.Path.Combine(_root, "volumes", user)
    End Function

    ''' <summary>
    ''' The local path of a client path in the user's volume. The client writes "\alice\a\b",
    ''' "alice/a/b\" and mixes of these; the volume and each name match case-insensitively.
    ''' </summary>
    Private Function Resolve(ByVal user As String, ByVal path As String) As String
        Dim names As String() = If(path, "").Split({"\"c, "/"c}, StringSplitOptions.RemoveEmptyEntries)
        If names.Length = 0 OrElse Not names(0).Equals(user, StringComparison.OrdinalIgnoreCase) Then
            Throw New ServiceError("12020", "No access to " & path)
        End If
        Dim local As String = VolumeDir(user)
        For Each name As String In names.Skip(1)
            CheckName(name)
            local = Child(local, name)
        Next
        Return local
    End Function

    ''' <summary>
    ''' The entry of folder that has this name in any case, or else the path it would take.
    ''' </summary>
    Private Shared Function Child(ByVal folder As String, ByVal name As String) As String
        Dim exact As String = IO.Path.Combine(folder, name)
        If Exists(exact) OrElse Not Directory.Exists(folder) Then Return exact
        Return If(Directory.GetFileSystemEntries(folder).FirstOrDefault(Function(e) IO.Path.GetFileName(e).Equals(name, StringComparison.OrdinalIgnoreCase)), exact)
    End Function

    ''' <summary>
    ''' The client form of a local folder: "\user\a\b\".
    ''' </summary>
    Private Function ClientPath(ByVal user As String, ByVal folder As String) As String
        Dim relative As String = folder.Substring(VolumeDir(user).Length).Trim(IO.Path.DirectorySeparatorChar)
        Return "\" & user & "\" & If(relative = "", "", relative.Replace(IO.Path.DirectorySeparatorChar, "\"c) & "\")
    End Function

    Private Function ExistingFolder(ByVal user As String, ByVal path As String) As String
        Dim local As String = Resolve(user, path)
        If Not Directory.Exists(local) Then Throw New ServiceError("10004", "No such folder: " & path)
        Return local
    End Function

    Private Function ExistingFile(ByVal user As String, ByVal path As String) As String
        Dim local As String = Resolve(user, path)
        If Not IO.File.Exists(local) Then Throw New ServiceError("10004", "No such file: " & path)
        Return local
    End Function

    ''' <summary>
    ''' An existing file or folder below the volume root, which cannot be renamed, moved or deleted.
    ''' </summary>
    Private Function ExistingItem(ByVal user As String, ByVal path As String) As String
        Dim local As String = Resolve(user, path)
        If local = VolumeDir(user) Then Throw New ServiceError("12020", "The volume itself cannot be changed")
        If Not Exists(local) Then Throw New ServiceError("10004", "No such item: " & path)
        Return local
    End Function

    ''' <summary>
    ''' The local path a file upload writes to: its folder must exist, and no folder may have its name.
    ''' </summary>
    Private Function NewFileTarget(ByVal user As String, ByVal path As String) As String
        Dim local As String = Resolve(user, path)
        If local = VolumeDir(user) OrElse Not Directory.Exists(IO.Path.GetDirectoryName(local)) Then Throw New ServiceError("10004", "No such folder for " & path)
        If Directory.Exists(local) Then Throw New ServiceError("10006", "A folder named " & IO.Path.GetFileName(local) & " already exists")
        Return local
    End Function

    Private Shared Sub CheckName(ByVal name As String)
        If String.IsNullOrWhiteSpace(name) OrElse name = "." OrElse name = ".." OrElse name.IndexOfAny(BadNameChars) >= 0 OrElse name.Any(AddressOf Char.IsControl) Then
            Throw New ServiceError("10007", "Invalid name: " & name)
        End If
    End Sub

    Private Shared Function Exists(ByVal local As String) As Boolean
        Return IO.File.Exists(local) OrElse Directory.Exists(local)
    End Function

    Private Shared Sub Move(ByVal source As String, ByVal target As String)
        If Directory.Exists(source) Then Directory.Move(source, target) Else IO.File.Move(source, target)
    End Sub

    Private Shared Sub CopyTree(ByVal source As String, ByVal target As String)
        If IO.File.Exists(source) Then
            IO.File.Copy(source, target)
            Return
        End If
        Directory.CreateDirectory(target)
        For Each entry As String In Directory.GetFileSystemEntries(source)
            CopyTree(entry, IO.Path.Combine(target, IO.Path.GetFileName(entry)))
        Next
    End Sub

    Private Sub Remember(ByVal user As String, ByVal paths As IEnumerable(Of String), ByVal isCut As Boolean)
        _clipboards(user) = New Clipboard With {.Sources = paths.Select(Function(p) ExistingItem(user, p)).ToList(), .IsCut = isCut}
    End Sub

    Private Sub PasteItem(ByVal user As String, ByVal source As String, ByVal destination As String, ByVal isCut As Boolean)
        Dim name As String = IO.Path.GetFileName(source)
        If Not Exists(source) Then Throw New ServiceError("10004", "No such item: " & name)
        Dim sameFolder As Boolean = IO.Path.GetDirectoryName(source) = destination
        If isCut AndAlso sameFolder Then Return
        Dim separator As Char = IO.Path.DirectorySeparatorChar
        If Directory.Exists(source) AndAlso (destination & separator).StartsWith(source & separator) Then
            Throw New ServiceError("10007", "The folder " & name & " cannot be pasted into itself")
        End If
        Dim target As String = Child(destination, name)
        If Exists(target) Then
            If isCut OrElse Not sameFolder Then Throw New ServiceError("10006", "An item named " & name & " already exists in " & ClientPath(user, destination))
            Dim isFolder As Boolean = Directory.Exists(source)
            Dim stem As String = If(isFolder, name, IO.Path.GetFileNameWithoutExtension(name))
            Dim extension As String = If(isFolder, "", IO.Path.GetExtension(name))
            Dim n As Integer = 1
            Do
                target = Child(destination, stem & " - Copy" & If(n > 1, " (" & n & ")", "") & extension)
                n += 1
            Loop While Exists(target)
        End If
        If isCut Then Move(source, target) Else CopyTree(source, target)
    End Sub

    Private Shared Function NewTicket(ByVal tickets As Dictionary(Of String, Ticket), ByVal ticket As Ticket) As String
        Dim id As String = Guid.NewGuid().ToString("N")
        tickets(id) = ticket
        Return id
    End Function

    Private Shared Function QueryValue(ByVal url As Uri, ByVal key As String) As String
        For Each pair As String In url.Query.TrimStart("?"c).Split("&"c)
            Dim keyValue As String() = pair.Split({"="c}, 2)
            If keyValue(0) = key AndAlso keyValue.Length = 2 Then Return Uri.UnescapeDataString(keyValue(1).Replace("+", " "))
        Next
        Return ""
    End Function

    Private Shared Function Joined(ByVal errors As List(Of String)) As String
        Return If(errors.Count = 0, Nothing, String.Join("; ", errors))
    End Function

    ''' <summary>
    ''' A per-user record kept as XML in state/, or the given defaults.
    ''' </summary>
    Private Function LoadState(Of T)(ByVal user As String, ByVal kind As String, ByVal defaults As T) As T
        Dim file As New FileInfo(IO.Path.Combine(_root, "state", user & "." & kind & ".xml"))
        If Not file.Exists Then Return defaults
        Using input As FileStream = file.OpenRead()
            Return CType(New XmlSerializer(GetType(T)).Deserialize(input), T)
        End Using
    End Function

    Private Sub SaveState(Of T)(ByVal user As String, ByVal kind As String, ByVal value As T)
        Directory.CreateDirectory(IO.Path.Combine(_root, "state"))
        Using output As FileStream = IO.File.Create(IO.Path.Combine(_root, "state", user & "." & kind & ".xml"))
            Dim serializer As New XmlSerializer(GetType(T))
            serializer.Serialize(output, value)
        End Using
    End Sub
#End Region
End Class
