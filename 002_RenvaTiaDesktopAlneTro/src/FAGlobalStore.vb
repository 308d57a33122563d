Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.ComponentModel
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.Win32
Imports System.Web.Services
Imports RenvaTia.Desktop.AlneTro.MelraTo

''' <summary>
''' Keeps the whole session in shared state: token, cached credentials, server reachability, the
''' in-progress flag and the current transfer worker. Every remote call goes through a token
''' returned by VerifyCurrentToken, which logs in again on its own when needed. Transfer methods
''' build a worker, attach the three relay handlers below, and start it, so listeners subscribe once
''' to the shared events instead of to each worker.
''' </summary>
Public Class FAGlobalStore
    ''' <summary>
    ''' Registry path under HKEY_CURRENT_USER where GetLoginToken reads and writes the encrypted
    ''' "User name" and "Password" values.
    ''' </summary>
    Public Const RegistryRootKey As String = "Software\\RenvaTia"

    ''' <summary>
    ''' Native Ansi user-name call. The parameterless shared GetUserName below shares this name;
    ''' overload resolution by parameter list picks this one when a buffer and length are passed.
    ''' </summary>
    Public Declare Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer
    Private Declare Function GetDriveType Lib "kernel32" Alias "GetDriveTypeA" (ByVal nDrive As String) As Long
    '###############################################################################
    'Provides common application-wide properties and methods

    'Event for notifying listeners when a background transfer starts
    Public Shared Event ProgressStarted As ProgressStartedEventHandler
    'Event for notifying listeners when reporting progress
    Public Shared Event ProgressReported As ProgressChangedEventHandler
    'Event for notifying listeners when a background transfer finishes
    Public Shared Event ProgressFinished As RunWorkerCompletedEventHandler
    'Event for notifying listeners when the inprogress flag changes
    Public Shared Event InProgressChanged As EventHandler

    'Namespace constants for error codes
    Public Const NO_ERROR As Short = 0

    ''' <summary>
    ''' Session token. Empty or Nothing means not connected (see Connected); VerifyCurrentToken
    ''' refreshes it and GetLoginToken and Logout replace or clear it.
    ''' </summary>
    Public Shared gsToken As String = ""
    ''' <summary>
    ''' Cached user name. LoginToRenvaTia sets it at the start of every attempt, and
    ''' VerifyCurrentToken reuses it for silent re-login.
    ''' </summary>
    Public Shared gsUserName As String = Nothing
    ''' <summary>
    ''' Cached password, set only by GetLoginToken after a successful login and reused by
    ''' VerifyCurrentToken for silent re-login.
    ''' </summary>
    Public Shared gsPassword As String = Nothing
    ''' <summary>
    ''' Set after each login that returns a token, from user parameter 13 of that account.
    ''' </summary>
    Public Shared gsWebdavEnabled As Boolean = False

    ''' <summary>
    ''' True when the last login call finished without throwing, including when the service returned
    ''' an error text; False when the call threw. GetLoginToken stops retrying while it is False.
    ''' </summary>
    Private Shared _isServerReachable As Boolean = False

#Region " Constructor "
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region " Public Properties "
    Private Shared gsOrganizationName As String = "RenvaTia"

    ''' <summary>
    ''' Created on first read of the SettingsStore property and reused afterwards.
    ''' </summary>
    Private Shared _settingsStore As SettingsStore = Nothing


    ''' <summary>
    ''' Time the token was last used or refreshed. VerifyCurrentToken measures the idle interval
    ''' from it, and CurrentToken and LoginToRenvaTia reset it.
    ''' </summary>
    Private Shared tokenAccessTime As Date = DateTime.Now


    ''' <summary>
    ''' Log path and writer stay Nothing until the first WriteLog call and then stay open for the
    ''' life of the process.
    ''' </summary>
    Private Shared logPath As String = Nothing
    Private Shared logFileWriter As System.IO.StreamWriter = Nothing
    Public Shared Function GetAppDataFolderPath(ByVal username As String) As String
        Dim sFolderPath As String
        Dim sInternalUsername As String = username
        If String.IsNullOrEmpty(sInternalUsername) Then
            sInternalUsername = System.Environment.UserName
        End If

        sFolderPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)
        sFolderPath &= "\FA\" & sInternalUsername
        Return sFolderPath
    End Function

    'Given a username, gets the app data folder
    Public Shared Function GetAppDataFolder(ByVal username As String) As String
        ' Creates the folder when missing. Any failure, such as missing rights, is swallowed and
        ' yields Nothing instead of a path.
        Try
            Dim sFolderPath As String = GetAppDataFolderPath(username)
            If Not Directory.Exists(sFolderPath) Then
                Directory.CreateDirectory(sFolderPath)
            End If

            Return sFolderPath
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' On the first call this fixes the path under the current user's folder and opens it with
    ''' File.CreateText, which truncates a log left by an earlier run. Each later call appends one
    ''' line through the same writer.
    ''' </summary>
    Public Shared Function WriteLog(ByVal message As String) As Boolean
        'Set the logpath if it hasn't been set yet
        If logPath Is Nothing Then
            logPath = GetAppDataFolder(Nothing) & "\FALogfile.txt"
            logFileWriter = File.CreateText(logPath)
        End If

        logFileWriter.WriteLine(message)
    End Function

    ''' <summary>
    ''' Returns the cached token, logging in again with the cached credentials when the token is
    ''' empty or has been idle more than five minutes. Because the timestamp resets on every call,
    ''' the window slides: calls at minute 0 and minute 4 reuse the token, and a call at minute 10
    ''' sees 6 idle minutes and logs in again. Login failures are shown to the user, and an empty
    ''' token comes back, which callers treat as no session.
    ''' </summary>
    Public Shared Function VerifyCurrentToken() As String

        Dim dtInterval As TimeSpan = System.DateTime.Now.Subtract(tokenAccessTime)

        'Refresh every 5 minutes
        If String.IsNullOrEmpty(gsToken) Or dtInterval.TotalMinutes > 5 Then
            ' Cleared before the attempt, so a login that throws leaves the session empty rather
            ' than stale.
            gsToken = String.Empty
            Try
                ' Passes False so the login routine does not store anything itself; the assignment
                ' here stores the result.
                gsToken = LoginToRenvaTia(gsUserName, gsPassword, False)
            Catch ex As InvalidUserNameOrPasswordException
                ' The typed exceptions caught here come from FAExceptionBase.CreateTypedException
                ' inside the login routine.
                MessageBox.Show("Cannot Login: the Username or Password is not correct.  Please retry the login, or contact Customer Support for immediate help with your login.", ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex As MissingUserNameException
                MessageBox.Show("Please enter a valid User Name. User Name must be at least 4 characters long.", ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex As Exception
                MessageBox.Show(ex.ToString(), ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End If
        ' Reset even after a failed refresh, so the next call within five minutes returns the
        ' empty token without retrying, unless the token is already empty, which forces a retry.
        tokenAccessTime = System.DateTime.Now

        Return gsToken

    End Function
    Public Shared ReadOnly Property UserName() As String
        Get
            Return gsUserName
        End Get
    End Property

    Public Shared ReadOnly Property Password() As String
        Get
            Return gsPassword
        End Get
    End Property

    ''' <summary>
    ''' Reflects only the outcome of the most recent login call; no other method here updates it.
    ''' </summary>
    Public Shared ReadOnly Property IsServerReachable() As String
        Get
            Return _isServerReachable
        End Get
    End Property

    ''' <summary>
    ''' Reading this counts as use: it extends the idle window without checking whether the token is
    ''' still valid. GetFolderSize reads it on every recursion.
    ''' </summary>
    Friend Shared ReadOnly Property CurrentToken() As String
        Get
            tokenAccessTime = System.DateTime.Now
            Return gsToken
        End Get
    End Property

    Private Shared _inProgress As Boolean = False
    ''' <summary>
    ''' The setter is private. Only GetLoginToken and the worker relay handlers change the flag, and
    ''' the event fires only on an actual change, with a Nothing sender.
    ''' </summary>
    Public Shared Property InProgress() As Boolean
        Get
            Return _inProgress
        End Get
        Private Set(ByVal value As Boolean)
            If _inProgress <> value Then
                _inProgress = value
                RaiseEvent InProgressChanged(Nothing, EventArgs.Empty)
            End If
        End Set
    End Property

    'Returns a SettingsStore object for retrieving and updating persisted 
    'settings data
    Public Shared ReadOnly Property SettingsStore() As SettingsStore
        Get
            ' Lazily created on first access and then shared by all callers.
            If _settingsStore Is Nothing Then
                _settingsStore = New SettingsStore
            End If

            Return _settingsStore
        End Get
    End Property

    ''' <summary>
    ''' Central login. A numeric "ORGID:" prefix selects that organization and strips the prefix for
    ''' AccountLogin. Without one, organization 50 is tried first; if its error text starts with
    ''' either listed code, Login is retried with organization 0 and the full name. A thrown call
    ''' yields an empty string and marks the server unreachable, while a service error text is
    ''' thrown as a typed exception. With useLoginData True, a returned token also becomes the
    ''' session token.
    ''' </summary>
    Public Shared Function LoginToRenvaTia(ByVal UserName As String, ByVal Password As String, ByVal useLoginData As Boolean) As String
        Dim objLoginsvc As New MelraTo.MELRATO
        Dim objLoginObj As New LoginResult
        Dim nOrgID As Integer
        Dim sToken As String
        Dim bIsHybridLogin As Boolean
        Dim sErr As String = Nothing
        ' Assigned before validation, so even a failed attempt replaces the cached user name.
        gsUserName = UserName
        'Check for Valid Inputs
        If UserName Is Nothing Then
            MessageBox.Show("Null username, login failed!")
            Return Nothing
        End If
        ' The callback is set on ServicePointManager, so it applies to every later HTTPS call in
        ' the process, not just this login. It accepts a certificate only when there are no SSL
        ' policy errors.
        Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateCertificate
        Dim ClientInfo As String = ""

        bIsHybridLogin = False
        ' Fills nOrgID and bIsHybridLogin through ByRef. Example: "16:user1" gives org 16, True
        ' and "user1"; "user1" leaves both at their defaults and returns "user1".
        Dim sUserNameWOOrgID As String = FAGlobalStore.UserNameWithoutOrgID(UserName, nOrgID, bIsHybridLogin)

        Try
            'Try autologin with external system account type:
            If bIsHybridLogin Then
                objLoginObj = objLoginsvc.AccountLogin("YOUR-APP-ID", nOrgID, sUserNameWOOrgID, Password, ClientInfo, String.Empty)
            Else
                nOrgID = 50
                objLoginObj = objLoginsvc.AccountLogin("YOUR-APP-ID", nOrgID, UserName, Password, ClientInfo, String.Empty)
                If objLoginObj.ErrorMessage <> "" Then
                    ' Compares only the first five characters, the numeric code that leads the
                    ' service's error text.
                    If Left(objLoginObj.ErrorMessage, 5) = "01085" Or Left(objLoginObj.ErrorMessage, 5) = "35085" Then
                        'if autologin failed, try with other default organization:
                        nOrgID = 0
                        objLoginObj = objLoginsvc.Login(nOrgID, UserName, Password, ClientInfo, String.Empty)
                    End If
                End If
            End If
            ' Reached whenever no call threw, so a rejected password still counts as a reachable
            ' server.
            _isServerReachable = True
        Catch ex As Exception
            sErr = ex.Message
            _isServerReachable = False
        End Try

        ' Two failure paths. A service error text is converted and thrown. An exception with no
        ' error text returns String.Empty, so callers see no token and IsServerReachable reads
        ' False.
        If sErr IsNot Nothing OrElse objLoginObj.ErrorMessage <> "" Then
            'check if authentication code is successful
            If objLoginObj.ErrorMessage <> "" Then
                sErr = objLoginObj.ErrorMessage
                objLoginObj = Nothing
                objLoginsvc = Nothing
                ' CreateTypedException turns the text into the exception types that
                ' VerifyCurrentToken catches and that GetLoginToken passes back to the dialog.
                Throw FAExceptionBase.CreateTypedException(sErr)
            End If
            Return String.Empty
        End If

        sToken = objLoginObj.Token
        If String.IsNullOrEmpty(sToken) AndAlso Not String.IsNullOrEmpty(objLoginObj.ErrorMessage) AndAlso (Left(objLoginObj.ErrorMessage, 5) = "35110" Or Left(objLoginObj.ErrorMessage, 5) = "01085" Or Left(objLoginObj.ErrorMessage, 5) = "35085") Then
            Throw FAExceptionBase.CreateTypedException(objLoginObj.ErrorMessage)
        End If

        If Not String.IsNullOrEmpty(sToken) Then
            ' Only the Boolean overload passes True; GetLoginToken and VerifyCurrentToken store
            ' the token themselves.
            If useLoginData Then
                gsToken = sToken
                gsUserName = UserName
            End If

            'Require WebDAV support for FA for Desktop version 2.0 and later
            Try
                ' Position 13 is 1-based. Only the exact text "Y" enables the flag, and any
                ' failure leaves the previous flag value unchanged.
                Dim sWebDAVEnabled As String = GetValFromUserParam(13, sToken)
                gsWebdavEnabled = sWebDAVEnabled = "Y"
            Catch ex As Exception
            End Try
        End If
        objLoginObj = Nothing
        objLoginsvc = Nothing
        ' Marks the new token as fresh for VerifyCurrentToken's five-minute window.
        tokenAccessTime = System.DateTime.Now
        Return sToken
    End Function

    ''' <summary>
    ''' Fetches the user parameter array and returns the entry at the 1-based position. A shorter
    ''' array yields a single space. Example: with 12 entries, position 13 gives " "; with 13 or
    ''' more entries, it gives element index 12.
    ''' </summary>
    Private Shared Function GetValFromUserParam(ByVal UserParamPos As Integer, ByVal token As String) As String
        Dim svc As New MelraTo.MELRATO
        Dim objUserParam As UserParamResult
        Dim sUserParamVal As String
        objUserParam = svc.GetUserParam(token)

        If objUserParam.UserParam.Length < UserParamPos Then
            sUserParamVal = " "
        Else
            sUserParamVal = objUserParam.UserParam(UserParamPos - 1)
        End If

        Return sUserParamVal
    End Function


    ''' <summary>
    ''' Convenience overload that stores the token and user name as the session and reports only
    ''' whether a token came back. Typed login exceptions still propagate to the caller.
    ''' </summary>
    Public Shared Function LoginToRenvaTia(ByVal UserName As String, ByVal Password As String) As Boolean
        Dim sToken As String = LoginToRenvaTia(UserName, Password, True)
        Return Not String.IsNullOrEmpty(sToken)
    End Function

    ''' <summary>
    ''' Accepts the server certificate only when chain, name and availability checks all passed.
    ''' </summary>
    Private Shared Function ValidateCertificate(ByVal sender As Object, ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function
    'Extract org ID from the given username 
    'ORGID:username
    Private Shared Function UserNameWithoutOrgID(ByVal UserName As String, Optional ByRef OrgID As Integer = 0, Optional ByRef PrivateSiteLogin As Boolean = False) As String
        'the organization individuals: 1-user 2-admin 7-Account master API user; partial pwd = 70%
        'the organization Storage Sites: 16-user(or special design)
        'the organization Hybrid(Public) Sites: 50-user(or special design)
        Dim sOrgID As String, UserNameStr As String, nColonPos As Integer
        UserNameStr = UserName
        nColonPos = InStr(UserName, ":")
        If nColonPos > 1 Then
            sOrgID = Trim(Left(UserName, nColonPos - 1))
            If IsNumeric(sOrgID) Then
                ' A numeric prefix outside the Integer range makes CInt throw, and the caller's
                ' login attempt then fails before reaching the service.
                OrgID = CInt(sOrgID)
                PrivateSiteLogin = True
                UserNameStr = Trim(Mid(UserName, nColonPos + 1))
            End If
        End If
        Return UserNameStr
    End Function

    'ui provided delegate called to get login credentials
    Public Delegate Function GetLoginDataDelegate(ByRef UserName As String, ByRef Password As String, _
                                            ByRef KeepUserName As Boolean, ByRef KeepPassword As Boolean, _
                                            ByVal ex As Exception) As DialogResult
    ''' <summary>
    ''' Interactive login loop. Credentials come from the session cache, else from the registry. The
    ''' UI callback is shown when values are missing, on any retry, or when forceDialog is set. A
    ''' successful login stores the token and credentials and updates the remembered registry values
    ''' according to the user's keep choices. Returns True only after a token was stored, and
    ''' reports some service-host failures through errorMessage.
    ''' </summary>
    Public Shared Function GetLoginToken(ByVal GetLoginDataCallback As GetLoginDataDelegate, ByVal forceDialog As Boolean, Optional ByRef errorMessage As String = Nothing) As Boolean
        ' Raises InProgressChanged so the UI can reflect that a login is running; reset at the
        ' end.
        InProgress = True
        Dim sToken As String, blnSuccess As Boolean = False
        sToken = Nothing
        If GetLoginDataCallback IsNot Nothing Then
            Dim loginSuccess As Boolean
            Dim lastException As Exception
            Dim sUserName As String = Nothing
            Dim sPassword As String = Nothing
            Dim sStoredUserName As String = Nothing
            Dim sStoredPassword As String = Nothing
            ' Start from the credentials of the current session, if any.
            sUserName = gsUserName
            sPassword = gsPassword
            loginSuccess = True
            Dim rkey As RegistryKey = Nothing
            Dim bKeepUserName As Boolean = False
            Dim bKeepPassword As Boolean = False
            lastException = Nothing
            Dim nAttempts As Integer = 0

            'look in our registry
            rkey = Registry.CurrentUser.OpenSubKey(RegistryRootKey, False)
            ' The key is opened read-only; a missing key leaves stored values Nothing and both
            ' keep flags False.
            If Not rkey Is Nothing Then
                sStoredUserName = CType(rkey.GetValue("User name", Nothing), String)
                sStoredPassword = CType(rkey.GetValue("Password", Nothing), String)

                'decrypt
                If Not String.IsNullOrEmpty(sStoredUserName) Then sStoredUserName = Decrypt(sStoredUserName, GetUserName)
                ' Both values are decrypted with the Windows user name as key, so values saved
                ' under one account are not readable under another.
                If Not String.IsNullOrEmpty(sStoredPassword) Then sStoredPassword = Decrypt(sStoredPassword, GetUserName)
                ' A stored value makes the matching keep option start checked in the dialog.
                bKeepUserName = Not sStoredUserName Is Nothing
                bKeepPassword = Not sStoredPassword Is Nothing
                rkey.Close()
                rkey = Nothing
            End If

            ' If either cached value is missing, both are replaced by the stored pair, keeping
            ' user name and password from the same source.
            If String.IsNullOrEmpty(sUserName) Or String.IsNullOrEmpty(sPassword) Then
                sUserName = sStoredUserName
                sPassword = sStoredPassword
            End If

            ' A forced dialog shows only the remembered fields pre-filled and clears the rest.
            If forceDialog Then
                If Not bKeepUserName Then
                    sUserName = Nothing
                End If
                If Not bKeepPassword Then
                    sPassword = Nothing
                End If
            End If

            ' Runs until a token arrives, the user cancels (loginSuccess False), or the last login
            ' found the server unreachable.
            Do
                If String.IsNullOrEmpty(sUserName) Or String.IsNullOrEmpty(sPassword) Or nAttempts > 0 Or forceDialog Then
                    ' The callback can change all four ByRef values and receives the previous
                    ' failure so it can show the reason.
                    loginSuccess = GetLoginDataCallback(sUserName, sPassword, bKeepUserName, bKeepPassword, lastException) = DialogResult.OK
                Else
                    loginSuccess = True
                End If
                Try
                    If loginSuccess Then
                        ' Passes False; the session fields are written below only when a token
                        ' came back.
                        sToken = LoginToRenvaTia(sUserName, sPassword, False)
                        If Not String.IsNullOrEmpty(sToken) Then
                            gsToken = sToken
                            If Not sUserName Is Nothing Then gsUserName = sUserName
                            gsPassword = sPassword

                            'stash the username
                            rkey = Registry.CurrentUser.CreateSubKey(RegistryRootKey)
                            ' Registry rules: the password is kept only when the user name is
                            ' kept, and clearing the user-name option deletes both values.
                            ' DeleteValue with False ignores values that are already missing.
                            If bKeepUserName Then
                                'encrypt
                                Dim sEncryptedUsername As String = Encrypt(sUserName, GetUserName)
                                rkey.SetValue("User name", sEncryptedUsername, RegistryValueKind.String)
                                If bKeepPassword Then
                                    Dim sEncryptedPassword As String = Encrypt(sPassword, GetUserName)
                                    rkey.SetValue("Password", sEncryptedPassword, RegistryValueKind.String)
                                Else
                                    rkey.DeleteValue("Password", False)
                                End If
                            Else
                                If Not rkey Is Nothing Then
                                    rkey.DeleteValue("Password", False)
                                    rkey.DeleteValue("User name", False)
                                End If
                            End If
                            If Not rkey Is Nothing Then
                                rkey.Close()
                                rkey = Nothing
                            End If
                            blnSuccess = True
                        End If
                    End If
                Catch ex As Exception
                    ' Kept so the next dialog pass can show why the attempt failed, for example a
                    ' wrong password.
                    lastException = ex

                End Try

                ' A failure whose message names the service host ends the loop and is handed back
                ' through errorMessage instead of prompting again.
                If Not lastException Is Nothing AndAlso lastException.Message.Contains("api.renvatia.com") Then
                    loginSuccess = False
                    errorMessage = lastException.Message
                End If

                ' Any count above zero forces the dialog on the next pass, so stored credentials
                ' are never retried silently.
                nAttempts += 1

            Loop While String.IsNullOrEmpty(sToken) And loginSuccess And IsServerReachable

        End If

        ' An unforced failure drops the session token; a failed forced dialog keeps the earlier
        ' session.
        If String.IsNullOrEmpty(sToken) And Not forceDialog Then
            gsToken = Nothing
        End If
        InProgress = False

        Return blnSuccess

    End Function

    ''' <summary>
    ''' True whenever a token is cached, without checking with the server.
    ''' </summary>
    Public Shared ReadOnly Property Connected() As Boolean
        Get
            Return Not String.IsNullOrEmpty(gsToken)
        End Get
    End Property

    ''' <summary>
    ''' Lists the account's volumes with a verified token. Returns Nothing when no token can be
    ''' obtained and throws a typed exception on a service error.
    ''' </summary>
    Public Shared Function GetVolumes() As UserVolume()

        Dim objProxy As MelraTo.MELRATO = New MelraTo.MELRATO
        Dim sToken As String = VerifyCurrentToken()

        If String.IsNullOrEmpty(sToken) Then
            Return Nothing
        End If

        Dim lvrUserVolumes As ListUserVolumesResult = objProxy.ListUserVolumes(sToken)

        If Not String.IsNullOrEmpty(lvrUserVolumes.ErrorMessage) Then
            Throw FAExceptionBase.CreateTypedException(lvrUserVolumes.ErrorMessage)
        End If
        Return lvrUserVolumes.UserVolumes

    End Function

    ''' <summary>
    ''' Lists a remote path in pages of 999 items. It returns Nothing when there is no token or the
    ''' first page fails (after showing a message), and throws a typed exception if a later page
    ''' fails. Optional folders and files lists are filled by case-insensitive Type matches on
    ''' "Folder" and "File"; items of other types appear only in the returned array. Null items are
    ''' skipped everywhere.
    ''' </summary>
    Public Shared Function GetItems(ByVal path As String, Optional ByVal currentToken As String = Nothing, Optional ByRef folders As List(Of Item) = Nothing, Optional ByRef files As List(Of Item) = Nothing) As Item()
        Dim sToken As String
        sToken = VerifyCurrentToken()
        If String.IsNullOrEmpty(sToken) Then
            Return Nothing
        End If

        Dim objProxy As MelraTo.MELRATO = New MelraTo.MELRATO
        Dim liResult As ListItemsResult = Nothing
        Dim listError As String = Nothing

        Try
            liResult = objProxy.ListItems(sToken, path, 999, 0)
            If Not String.IsNullOrEmpty(liResult.ErrorMessage) Then listError = liResult.ErrorMessage
        Catch ex As Exception
            listError = ex.Message
        End Try

        If listError IsNot Nothing Then
            MessageBox.Show("Could not list the contents of " & path & " reason: " & listError)
            Return Nothing
        Else
            Dim nextPage As Integer
            Dim listTmp As New List(Of Item)

            For Each item As Item In liResult.Items
                If item IsNot Nothing Then
                    If folders IsNot Nothing Then
                        If item.Type.Equals("Folder", System.StringComparison.OrdinalIgnoreCase) Then
                            folders.Add(item)
                        End If
                    End If
                    If files IsNot Nothing Then
                        If item.Type.Equals("File", System.StringComparison.OrdinalIgnoreCase) Then
                            files.Add(item)
                        End If
                    End If
                    listTmp.Add(item)
                End If
            Next

            ' The loop requests every page index from PageNum up to PageCount - 1. Example:
            ' PageNum 1 and PageCount 3 fetch pages 1 and 2.
            nextPage = liResult.PageNum

            For i As Integer = nextPage To liResult.PageCount - 1
                liResult = objProxy.ListItems(gsToken, path, 999, i)
                If Not String.IsNullOrEmpty(liResult.ErrorMessage) Then
                    Throw FAExceptionBase.CreateTypedException(liResult.ErrorMessage)
                End If
                For Each item As Item In liResult.Items
                    If item IsNot Nothing Then
                        If folders IsNot Nothing Then
                            If item.Type.Equals("Folder", System.StringComparison.OrdinalIgnoreCase) Then
                                folders.Add(item)
                            End If
                        End If
                        If files IsNot Nothing Then
                            If item.Type.Equals("File", System.StringComparison.OrdinalIgnoreCase) Then
                                files.Add(item)
                            End If
                        End If
                        listTmp.Add(item)
                    End If
                Next
            Next

            ' ReDim with Count - 1 gives an empty array for an empty folder, so callers can tell
            ' an empty folder (zero length) from a failure (Nothing).
            GetItems = New Item(-1) {}
            ReDim GetItems(listTmp.Count - 1)
            If listTmp.Count > 0 Then
                listTmp.CopyTo(GetItems, 0)
            End If

        End If
    End Function

    ''' <summary>
    ''' Renames through the service. A successful rename leaves the result Nothing; a refused rename
    ''' returns the service's ErrorMessage, and a thrown call returns its message text.
    ''' </summary>
    Public Shared Function RenameItem(ByVal oldPath As String, ByVal type As String, ByVal newName As String) As String
        Dim sToken As String
        Dim retval As Object

        If String.IsNullOrEmpty(oldPath) Then Return False

        If String.IsNullOrEmpty(newName) Then Return False

        Dim bSuccess As Boolean = True
        sToken = VerifyCurrentToken()

        If String.IsNullOrEmpty(sToken) Then
            Return Nothing
        End If

        Dim objProxy As MelraTo.MELRATO = New MelraTo.MELRATO
        Dim rnResult As RenameItemResult = Nothing
        retval = Nothing

        Try
            rnResult = objProxy.RenameItem(sToken, oldPath, type, newName)
            If (Not rnResult.Renamed) Then
                retval = rnResult.ErrorMessage
            End If
        Catch ex As Exception
            retval = ex.Message.Clone
        End Try

        Return retval

    End Function

    ''' <summary>
    ''' Deletes a single item and returns the service result unchanged, for the caller to inspect.
    ''' The remote path is Path joined directly to Name, so Path must end with its separator:
    ''' "/Docs/" and "a.txt" give "/Docs/a.txt". Returns Nothing when no token is available.
    ''' </summary>
    Public Shared Function DeleteItem(ByVal itemToDelete As Item, Optional ByVal currentToken As String = Nothing) As DeleteItemsResult
        Dim sToken As String
        sToken = VerifyCurrentToken()

        If String.IsNullOrEmpty(sToken) Then
            Return Nothing
        End If

        Dim objProxy As MelraTo.MELRATO = New MelraTo.MELRATO
        Dim delItemList As ItemToDelete() = New ItemToDelete() {New ItemToDelete}
        delItemList(0).Path = itemToDelete.Path & itemToDelete.Name
        delItemList(0).Type = itemToDelete.Type
        Return objProxy.DeleteItems(sToken, delItemList)
    End Function

    ''' <summary>
    ''' Recursively sums sizes of non-folder items and adds their count to numFiles, which
    ''' accumulates across calls, so callers start it at zero. Cancellation is checked on entry to
    ''' each folder, and a cancelled or unlistable folder adds 0, so a cancelled run returns a
    ''' partial total. Child paths are built with Path.Combine.
    ''' </summary>
    Public Shared Function GetFolderSize(ByVal folderPath As String, ByRef numFiles As Integer, Optional ByVal sender As BackgroundWorker = Nothing, Optional ByVal e As DoWorkEventArgs = Nothing) As Long
        If sender IsNot Nothing AndAlso sender.CancellationPending Then
            Return 0
        End If
        If e IsNot Nothing AndAlso e.Cancel Then
            Return 0
        End If
        Dim size As Long = 0
        Dim folderArray As Item() = GetItems(folderPath, FAGlobalStore.CurrentToken)

        If folderArray Is Nothing Then
            Return 0
        End If
        Dim folderItems As New List(Of Item)(folderArray)

        For Each item As Item In folderItems
            If item.Type.Equals("Folder", System.StringComparison.CurrentCultureIgnoreCase) Then
                size += GetFolderSize(System.IO.Path.Combine(folderPath, item.Name), numFiles, sender, e)
            Else
                size += item.Size
                numFiles += 1
            End If
        Next

        Return size
    End Function

    ''' <summary>
    ''' Returns only the entries whose Type is "folder" in any case; Nothing when the listing fails.
    ''' </summary>
    Public Shared Function GetFolders(ByVal path As String, Optional ByVal currentToken As String = Nothing) As Item()
        Dim folderArray As Item() = GetItems(path, currentToken)
        If folderArray Is Nothing Then Return Nothing
        Dim folderItems = New List(Of Item)(folderArray)
        Dim theFolders As New List(Of Item)
        For Each item As Item In folderItems
            If item.Type.Equals("folder", System.StringComparison.OrdinalIgnoreCase) Then
                theFolders.Add(item)
            End If
        Next
        Return theFolders.ToArray()
    End Function

    ''' <summary>
    ''' Everything not typed "folder" counts as a file here, which is broader than GetItems' files
    ''' list, where Type must equal "File".
    ''' </summary>
    Public Shared Function GetFiles(ByVal path As String, Optional ByVal currentToken As String = Nothing) As Item()
        Dim fileArray As Item() = GetItems(path, currentToken)
        If fileArray Is Nothing Then Return Nothing
        Dim fileItems = New List(Of Item)(fileArray)
        Dim theFiles As New List(Of Item)
        For Each item As Item In fileItems
            If Not item.Type.Equals("folder", System.StringComparison.OrdinalIgnoreCase) Then
                theFiles.Add(item)
            End If
        Next
        Return theFiles.ToArray()
    End Function

    ''' <summary>
    ''' Creates a folder and returns the service's FolderCreated flag. Error texts are shown to the
    ''' user, except ones containing "folder already exists", compared case-insensitively through
    ''' CompareMethod.Text.
    ''' </summary>
    Public Shared Function CreateNewFolder(ByVal parentPath As String, ByVal newFolderName As String) As Boolean
        Dim sToken As String
        Dim objProxy As MelraTo.MELRATO = New MelraTo.MELRATO

        sToken = VerifyCurrentToken()

        If String.IsNullOrEmpty(sToken) Then
            Return False
        End If

        Dim result As CreateFolderResult = objProxy.CreateFolder(sToken, parentPath, newFolderName)
        If Not String.IsNullOrEmpty(result.ErrorMessage) Then
            If InStr(result.ErrorMessage, "folder already exists", CompareMethod.Text) = 0 Then
                MessageBox.Show(result.ErrorMessage)
            End If
        End If

        Return result.FolderCreated

    End Function

    'Fire events for background transfer notification
    Private Shared Sub currentWorker_ProgressStarted(ByVal sender As Object, ByVal e As ProgressStartedEventArgs)
        ' The flag is set before forwarding, so ProgressStarted listeners already see InProgress
        ' True.
        InProgress = True
        RaiseEvent ProgressStarted(sender, e)
    End Sub

    Private Shared Sub currentWorker_ProgressReported(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
        ' Forwards worker progress unchanged to the shared event.
        RaiseEvent ProgressReported(sender, e)
    End Sub

    Private Shared Sub currentWorker_ProgressFinished(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        ' Cleared before forwarding, so ProgressFinished listeners see InProgress False.
        InProgress = False
        RaiseEvent ProgressFinished(sender, e)
    End Sub

    ''' <summary>
    ''' Each transfer method replaces this with its new worker and attaches the three relay handlers
    ''' to it before starting it.
    ''' </summary>
    Private Shared _currentWorker As TransferWorker = Nothing
    Public Shared Property CurrentWorker() As TransferWorker
        Get
            Return _currentWorker
        End Get
        Set(ByVal Value As TransferWorker)
            _currentWorker = Value
        End Set
    End Property

    Private Shared _hasCurrentOp As Boolean = False
    ''' <summary>
    ''' Transfer methods set this to False when they exit without starting a worker.
    ''' </summary>
    Public Shared Property HasCurrentOp() As Boolean
        Get
            Return _hasCurrentOp

        End Get
        Set(ByVal value As Boolean)
            _hasCurrentOp = value

        End Set
    End Property

    ' Uploads file and/or folder.
    ' Deletes source files after successfully uploading in case of 'Move to'
    Public Shared Sub UploadFiles(ByVal itemsToUpload() As UploadFileItem, ByVal targetPath As String, ByVal uploadControlObject As ITransferControl, ByVal notifyObject As IOperationOwner, ByVal deleteSourceFileAFterSucessfulTransfer As Boolean, ByVal copiedTreeItems() As IBrowserTreeItem)
        ' Each early exit clears HasCurrentOp, so an upload that never starts does not leave the
        ' operation flag set.
        If itemsToUpload.Length < 1 Then
            HasCurrentOp = False
            Exit Sub
        End If
        If targetPath.Length < 1 Then
            HasCurrentOp = False
            Exit Sub
        End If
        'find if any files exist in targetPath
        Dim existingItems As Item() = GetItems(targetPath)
        ' Nothing means no token or a listing error that was already shown; the upload is
        ' abandoned.
        If existingItems Is Nothing Then
            HasCurrentOp = False
            Exit Sub
        End If

        If existingItems.Length > 0 Then
            Dim existingNames As Boolean = False

            Dim formattedList As String = "The following file(s) already exist in " & targetPath & ":" & vbCrLf
            Dim existingItemList As New List(Of Item)(existingItems)
            For Each item As UploadFileItem In itemsToUpload
                For Each existingItem As Item In existingItemList
                    ' Case-sensitive exact name match between remote entries and local file names;
                    ' each match adds one line to the prompt.
                    If String.Equals(existingItem.Name, item.FileInfo.Name) Then
                        formattedList &= existingItem.Name & vbCrLf
                        existingNames = True
                    End If
                Next
            Next

            If existingNames Then
                formattedList &= vbCrLf & "Do you want to overwrite these files?"
                Dim res As DialogResult = MessageBox.Show(formattedList, "File Overwrite Alert", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                ' Anything but Yes cancels the whole upload, including files that did not clash.
                If res <> Windows.Forms.DialogResult.Yes Then
                    HasCurrentOp = False
                    Exit Sub
                End If
            End If
        End If

        ' NotifyObject and the handlers are attached before DoWork, so the worker's first
        ' ProgressStarted reaches the shared listeners.
        Dim newUploadWorker As UploadWorker = New UploadWorker(uploadControlObject, TransferType.StandardUpload, itemsToUpload, targetPath, deleteSourceFileAFterSucessfulTransfer, copiedTreeItems)

        _currentWorker = newUploadWorker
        newUploadWorker.NotifyObject = notifyObject

        AddHandler newUploadWorker.ProgressStarted, AddressOf currentWorker_ProgressStarted
        AddHandler newUploadWorker.ProgressReported, AddressOf currentWorker_ProgressReported
        AddHandler newUploadWorker.ProgressFinished, AddressOf currentWorker_ProgressFinished

        newUploadWorker.DoWork()

    End Sub

    ' Faxes file.
    Public Shared Sub FaxFile(ByVal itemsToUpload() As UploadFileItem, ByVal uploadControlObject As ITransferControl)

        ' Faxing skips the remote existence check and sets no NotifyObject.
        _currentWorker = New FaxUploadWorker(uploadControlObject, itemsToUpload)
        AddHandler _currentWorker.ProgressStarted, AddressOf currentWorker_ProgressStarted
        AddHandler _currentWorker.ProgressReported, AddressOf currentWorker_ProgressReported
        AddHandler _currentWorker.ProgressFinished, AddressOf currentWorker_ProgressFinished
        _currentWorker.DoWork()

    End Sub

    Public Shared Sub GetLinkFiles(ByVal itemsToUpload() As UploadFileItem, ByVal fileSharePassword As String, ByVal uploadControlObject As ITransferControl)

        ' Share-link creation uses the same relay wiring as the other transfers, with the share
        ' password handed to the worker.
        _currentWorker = New GetLinkWorker(uploadControlObject, TransferType.GetLink, itemsToUpload, fileSharePassword)
        AddHandler _currentWorker.ProgressStarted, AddressOf currentWorker_ProgressStarted
        AddHandler _currentWorker.ProgressReported, AddressOf currentWorker_ProgressReported
        AddHandler _currentWorker.ProgressFinished, AddressOf currentWorker_ProgressFinished
        _currentWorker.DoWork()

    End Sub

    Public Shared Sub SendLinkFiles(ByVal itemsToUpload() As UploadFileItem, ByVal fileSharePassword As String, ByVal emailAddress As String, ByVal recipientMessage As String, ByVal uploadControlObject As ITransferControl)

        ' Same as GetLinkFiles, but the worker also receives the recipient address and message.
        _currentWorker = New SendLinkWorker(uploadControlObject, TransferType.SendLink, itemsToUpload, fileSharePassword, emailAddress, recipientMessage)
        AddHandler _currentWorker.ProgressStarted, AddressOf currentWorker_ProgressStarted
        AddHandler _currentWorker.ProgressReported, AddressOf currentWorker_ProgressReported
        AddHandler _currentWorker.ProgressFinished, AddressOf currentWorker_ProgressFinished
        _currentWorker.DoWork()

    End Sub

    ''' <summary>
    ''' Checks the local target for files with the same names, asks once before overwriting, and on
    ''' Yes starts a download worker with the shared relay handlers. isOpenOp selects
    ''' DownloadAndOpen and is also passed to the worker.
    ''' </summary>
    Public Shared Sub DownloadFiles(ByVal itemsToDownload() As DownloadFileItem, ByVal targetDirectory As DirectoryInfo, ByVal downloadControlObject As ITransferControl, ByVal notifyObject As IOperationOwner, ByVal isOpenOp As Boolean, ByVal deleteSourceFileAFterSucessfulTransfer As Boolean, ByVal copiedTreeItems() As IBrowserTreeItem)
        ' if any file existing prompt a confirmation 
        Dim existingFiles As List(Of String) = New List(Of String)()
        Dim formattedList As String = "The following file(s) already exist in " & targetDirectory.FullName & ":" & vbCrLf
        For Each item As DownloadFileItem In itemsToDownload
            ' Only the item name is joined to the target directory, so a clash is detected only
            ' for files directly in that directory.
            Dim tagetPath As String = System.IO.Path.Combine(targetDirectory.FullName, item.Name)
            If File.Exists(tagetPath) Then
                existingFiles.Add(tagetPath)
                formattedList &= item.Name & vbCrLf
            End If
        Next
        If existingFiles.Count > 0 Then
            formattedList &= vbCrLf & "Do you want to overwrite these files?"
            Dim res As DialogResult = MessageBox.Show(formattedList, "File Overwrite Alert", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If res <> Windows.Forms.DialogResult.Yes Then
                HasCurrentOp = False
                Exit Sub
            End If
        End If

        _currentWorker = New DownloadWorker(downloadControlObject, IIf(isOpenOp, TransferType.DownloadAndOpen, TransferType.Download), itemsToDownload, targetDirectory, isOpenOp, deleteSourceFileAFterSucessfulTransfer, copiedTreeItems)
        _currentWorker.NotifyObject = notifyObject
        AddHandler _currentWorker.ProgressStarted, AddressOf currentWorker_ProgressStarted
        AddHandler _currentWorker.ProgressReported, AddressOf currentWorker_ProgressReported
        AddHandler _currentWorker.ProgressFinished, AddressOf currentWorker_ProgressFinished
        _currentWorker.DoWork()

    End Sub

    ''' <summary>
    ''' Opens each local file with its associated program through the shell. Failures are collected
    ''' and shown together in one message after all files were tried, so one bad file does not stop
    ''' the others.
    ''' </summary>
    Public Shared Function OpenLocalFiles(ByVal files() As String) As Boolean
        Dim errors As New StringBuilder
        For Each fileName As String In files
            Try
                Dim proc As New Process
                Dim startInfo As New ProcessStartInfo(fileName)
                ' Off Windows the desktop's opener, xdg-open, stands for the shell's "open".
                If Environment.OSVersion.Platform <> PlatformID.Win32NT Then startInfo = New ProcessStartInfo("xdg-open", """" & fileName & """")
                ' UseShellExecute is required to open a document by its file association instead
                ' of running it as an executable.
                startInfo.UseShellExecute = True
                startInfo.WindowStyle = ProcessWindowStyle.Normal
                proc.StartInfo = startInfo
                proc.Start()
            Catch ex As Exception
                errors.AppendFormat("Could not open {0}:{1}{2}{3}", fileName, vbCrLf, ex.Message, vbCrLf)
            End Try
        Next

        If errors.Length > 0 Then
            MessageBox.Show(errors.ToString())
        End If
    End Function

    ''' <summary>
    ''' Logs out the given token, or the session token when none is given, ignoring service
    ''' failures. The session is cleared only when the token logged out is the session token, so
    ''' Logout(otherToken) leaves the current session intact.
    ''' </summary>
    Public Shared Sub Logout(Optional ByVal token As String = Nothing)

        Dim sToken As String

        Dim svc As New MelraTo.MELRATO

        sToken = gsToken

        If (token IsNot Nothing) Then
            sToken = token
        End If

        If sToken IsNot Nothing Then
            Try
                svc.Logout(sToken)
            Catch ex As Exception
                'Logout failed - let it pass
            End Try
        End If

        If gsToken = sToken Then
            gsToken = Nothing
        End If
    End Sub

    Private Shared _applicationTitle As String = "FilesAnywhare"
    ''' <summary>
    ''' Caption used by the login error messages in VerifyCurrentToken.
    ''' </summary>
    Public Shared Property ApplicationTitle() As String
        Get
            Return _applicationTitle
        End Get
        Set(ByVal value As String)
            _applicationTitle = value
        End Set
    End Property

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' The key is the first eight characters of the key string, right-padded with spaces when
    ''' shorter ("bob" becomes "bob" plus five spaces), taken as UTF-8 bytes. The text is encrypted
    ''' with DES under the fixed IV that Decrypt also uses, and returned as Base64.
    ''' </summary>
    Public Shared Function Encrypt(ByVal strText As String, ByVal strEncrKey As String) As String

        Dim byEncrKey As Byte() = New Byte(-1) {}
        Dim IV As Byte() = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        If strEncrKey.Length < 8 Then
            strEncrKey = strEncrKey.PadRight(8)
        End If

        Try
            Dim strBase64 As String


            byEncrKey = Encoding.UTF8.GetBytes(Left(strEncrKey, 8))
            Dim des As New DESCryptoServiceProvider
            Dim inputByteArray() As Byte
            inputByteArray = Encoding.UTF8.GetBytes(strText)
            Dim ms As New MemoryStream
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(byEncrKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            strBase64 = Convert.ToBase64String(ms.ToArray)

            Return strBase64

        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Reverse of Encrypt: Base64 decode, the same eight-character key derivation and IV, then
    ''' UTF-8 text. It must be given the same key string that Encrypt used.
    ''' </summary>
    Public Shared Function Decrypt(ByVal strText As String, ByVal sDecrKey As String) As String

        Dim byDecrKey As Byte() = New Byte(-1) {}
        Dim IV As Byte() = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Dim inputByteArray(strText.Length) As Byte
        If sDecrKey.Length < 8 Then
            sDecrKey = sDecrKey.PadRight(8)
        End If

        Try
            byDecrKey = System.Text.Encoding.UTF8.GetBytes(Left(sDecrKey, 8))

            Dim des As New DESCryptoServiceProvider
            inputByteArray = Convert.FromBase64String(strText)
            Dim ms As New MemoryStream
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(byDecrKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Dim textEncoding As Encoding = Encoding.UTF8
            Return textEncoding.GetString(ms.ToArray())
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ' Mapping RenvaTia account to a drive letter
    Public Shared Function MapFADrive() As Boolean

        Dim i
        Dim intUserDrives As Integer
        Dim strUserDriveList() As String
        Dim mappedDrives
        Dim CurrentMapping As String
        Dim NetObject
        Dim MapOk As Boolean
        Dim adr As String
        Dim myUser As String
        Dim AvailLetterList As String
        Dim AvailDrive As String
        Dim FALetter As String
        Dim FAdrive As String

        ' Late-bound WScript.Network COM object. EnumNetworkDrives returns a flat collection of
        ' drive letters and remote paths, and every entry is scanned.
        NetObject = CreateObject("WScript.Network")
        mappedDrives = NetObject.EnumNetworkDrives()

        ' Check whether account been mapped 
        If mappedDrives.count > 0 Then
            For i = 0 To mappedDrives.Count - 1
                CurrentMapping = mappedDrives.Item(i).ToString.ToLower

                ' A match means the account is already mapped, so the method reports success
                ' without mapping again.
                If InStr(CurrentMapping, "webfolder.renvatia.com") > 0 Then
                    Return True
                End If
            Next
        End If

        ' The account name and web-folder URL are both built from the session UserName; the
        ' password comes from the session cache.
        myUser = UserName & "@renvatia.com"
        adr = "https://webfolder.renvatia.com/" & UserName

        ' Drive roots come back in the form "C:\", which is why the comparison below appends a
        ' backslash.
        strUserDriveList = Directory.GetLogicalDrives

        ' Letters are tried in the order of this string, starting at Z; C is not in it.
        AvailLetterList = "ZYXWVUTSRQPONMLKJIHGFEBDA"

        For intUserDrives = 1 To Len(AvailLetterList)

            ' MapOk first means "letter already in use". Example: with C:\, D:\ and Z:\ present, Z
            ' is skipped and Y is tried next.
            MapOk = False
            FALetter = Mid(AvailLetterList, intUserDrives, 1)
            AvailDrive = FALetter + ":"

            For Each FAdrive In strUserDriveList
                If (FAdrive = (AvailDrive + "\")) Then
                    MapOk = True
                End If
            Next

            If Not MapOk Then
                Dim Err As String = Nothing
                ' Maps without persisting across sign-ins (isPermanent False); the first letter
                ' that maps successfully ends the search.
                MapOk = MapDrive(AvailDrive, adr, myUser, Password, False, Err)
                If MapOk Then
                    Return True
                Else
                    If (Err.Length > 0) Then
                        If (Err.Contains("remembered")) Then
                            Continue For
                        End If
                    End If
                End If
            End If
        Next

        ' Reached only after every listed letter was in use or failed to map.
        MsgBox("Mapping FA Drive failed. Possible cause:Web Drive feaure is not enabled please enable Web DAV on your account!")
        Return False
    End Function

    ' Map the drive specified in WhichDrive
    Public Shared Function MapDrive(ByVal WhichDrive As String, ByVal UNC As String, ByVal MyUser As Object, ByVal MyPass As Object, ByVal isPermanent As Boolean, ByRef err As String) As Boolean

        ' Returns True when MapNetworkDrive does not throw. Otherwise the exception text goes into
        ' err, which is left untouched on success.
        Dim Net As IWshRuntimeLibrary.IWshNetwork_Class
        Dim result As Boolean = False
        Net = New IWshRuntimeLibrary.IWshNetwork_Class
        Try
            Net.MapNetworkDrive(WhichDrive, UNC, isPermanent, MyUser, MyPass)

            result = True
        Catch ex As Exception
            err = ex.Message
        End Try


        Net = Nothing

        Return result

    End Function

    ' Remove a drive map
    Public Shared Function UnMapDrive(ByVal WhichDrive As String) As Boolean

        ' Removes the mapping with force and profile update both True. Any failure shows a message
        ' box with code 1, and the result is True only when no exception occurred.
        Dim Net As IWshRuntimeLibrary.IWshNetwork_Class
        Dim ErrNum As Integer
        Dim result As Boolean = False

        Net = New IWshRuntimeLibrary.IWshNetwork_ClassClass
        Try
            Net.RemoveNetworkDrive(WhichDrive, True, True)
            ErrNum = 0
        Catch
            ErrNum = 1
        End Try

        If ErrNum = 0 Then

        Else
            MsgBox("ERROR: " & ErrNum & " - Net Disconnection Failed!", MsgBoxStyle.Exclamation, "Share not Disconnected")
        End If

        result = (ErrNum = 0)

        Net = Nothing

        Return result

    End Function

    ' Get user name
    Public Shared Function GetUserName() As String

        ' Returns the current user's name, which also serves as the registry encryption key. Off
        ' Windows NT it uses Environment.UserName. On Windows it calls the native Ansi function
        ' with a 50-character buffer and keeps the text up to the first null character.
        Dim lpBuff, sTmp As String
        Dim ns, lpBuffLen As Integer

        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return Environment.UserName
        ' Allocate some buffer space to store the user name
        lpBuff$ = New String(CChar(" "), 50)
        lpBuffLen% = 50

        ' Call GetUserName API to get the name
        ns = GetUserName(lpBuff, lpBuffLen)

        ' Trim the returned value to include the name
        ' without the trailing null character
        GetUserName = lpBuff.Substring(0, lpBuff.IndexOf(CChar(vbNullChar)))

    End Function


#End Region


End Class
