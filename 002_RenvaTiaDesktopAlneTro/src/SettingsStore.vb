Imports Microsoft.Win32
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Keeps the program's per-user settings as named values in a single registry key under
''' HKEY_CURRENT_USER. Each setting follows one pattern: a cached backing field, a getter that opens
''' the key read-only on first use and caches what it finds, and a setter that writes only when the
''' value differs from the current one, updates the cache, then raises that setting's change event.
''' Once a value is cached, this instance does not see later registry edits made by other code or
''' other instances.
''' </summary>
Public Class SettingsStore
	Implements IDisposable
	''' <summary>
	''' Subkey path under HKEY_CURRENT_USER that OpenAppKey opens or creates; every setting in this
	''' class is a value inside this one key.
	''' </summary>
	Private Const RegistryRootKey As String = "Software\\RenvaTia"

	''' <summary>
	''' Raised by the UserName setter after a changed value has been written and cached.
	''' </summary>
	Public Event UserNameChanged As System.ComponentModel.PropertyChangedEventHandler
       ''' <summary>
       ''' Cached text of the "User name" value; it is meaningful only once _userNameCached is True,
       ''' because Nothing is also a legitimate stored result.
       ''' </summary>
       Private _userName As String = Nothing
       ''' <summary>
       ''' A separate flag is needed because a missing registry value caches as Nothing, so Nothing
       ''' in _userName cannot mean "not yet read".
       ''' </summary>
       Private _userNameCached As Boolean = False
	''' <summary>
	''' User name read from and written to the "User name" string value.
	''' </summary>
	Public Property UserName() As String
		Get
			' Only the first successful read reaches the registry; later reads return the cached
			' field.
			If Not _userNameCached Then
				Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
				' When the key does not exist yet, Nothing is returned and nothing is cached, so
				' the next read tries the registry again.
				If appKey Is Nothing Then
					Return Nothing
				End If

				' A missing "User name" value yields Nothing, and CStr keeps it as Nothing.
				_userName = CStr(appKey.GetValue("User name", Nothing))
				appKey.Close()
				' Caching also covers the Nothing result, so an absent value is read from the
				' registry only once per instance.
				_userNameCached = True
			End If

			Return _userName
		End Get
		Set(ByVal value As String)
			' Comparing against the getter loads the stored value first, so assigning the value
			' already stored writes nothing. VB treats Nothing and "" as equal here, so setting ""
			' while nothing is stored is also a no-op and raises no event.
			If value <> UserName Then
				' Write access creates the key if needed; if it still cannot be obtained the
				' setter returns silently, leaving the cache unchanged and raising no event.
				Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
				If appKey Is Nothing Then
					Return
				End If

				appKey.SetValue("User name", value, RegistryValueKind.String)
				appKey.Close()
				' The cache is updated only after SetValue succeeds, so an exception from the
				' write leaves the old cached value in place.
				_userName = value
				_userNameCached = True

				' Raised last, so handlers that read UserName get the new value from the cache
				' without another registry read.
				RaiseEvent UserNameChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("UserName"))
			End If
		End Set
	End Property


       Public Event PasswordChanged As System.ComponentModel.PropertyChangedEventHandler
       Private _password As String = Nothing
       Private _passwordCached As Boolean = False
	''' <summary>
	''' Password kept in the "Password" string value. The registry holds the form returned by
	''' FAGlobalStore.Encrypt, while the cache and callers see the form returned by
	''' FAGlobalStore.Decrypt.
	''' </summary>
	Public Property Password() As String
		Get
			If Not _passwordCached Then
				Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
				If appKey Is Nothing Then
					Return Nothing
				End If

				_password = CStr(appKey.GetValue("Password", Nothing))
				' Both calls pass the result of FAGlobalStore.GetUserName as the second argument.
				' A missing or empty stored value skips Decrypt and is returned as it is.
				If Not String.IsNullOrEmpty(_password) Then _password = FAGlobalStore.Decrypt(_password, FAGlobalStore.GetUserName())
				appKey.Close()
				_passwordCached = True
			End If

			Return _password
		End Get
		Set(ByVal value As String)
               ' The getter runs first, so the comparison is against the decrypted stored value
               ' rather than the stored text.
               If Me.Password <> value Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
                   If appKey Is Nothing Then
                       Return
                   End If

                   ' The text written to the registry is whatever FAGlobalStore.Encrypt returns
                   ' for the value and the user name. The plain value is kept only in memory.
                   appKey.SetValue("Password", FAGlobalStore.Encrypt(value, FAGlobalStore.GetUserName()), RegistryValueKind.String)
                   appKey.Close()
                   ' The cache holds the value the caller assigned, so the getter needs no Decrypt
                   ' call until a new instance reads the registry.
                   _password = value
                   _passwordCached = True

                   RaiseEvent PasswordChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("Password"))
               End If
		End Set
	End Property


       Public Event PermanentRemoteFolderChanged As System.ComponentModel.PropertyChangedEventHandler
       Private _permanentRemoteFolder As String = Nothing
       Private _permanentRemoteFolderCached As Boolean = False
	''' <summary>
	''' Remote folder path stored as the "Permanent remote folder" string value; it uses the same
	''' read-once cache and write-on-change rules as UserName.
	''' </summary>
	Public Property PermanentRemoteFolder() As String
		Get
			If Not _permanentRemoteFolderCached Then
				Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
				If appKey Is Nothing Then
					Return Nothing
				End If

				_permanentRemoteFolder = CStr(appKey.GetValue("Permanent remote folder", Nothing))
				appKey.Close()
				_permanentRemoteFolderCached = True
			End If

			Return _permanentRemoteFolder
		End Get
		Set(ByVal value As String)
			' Assigning the stored value again does nothing, and neither does assigning "" when no
			' value is stored.
			If value <> PermanentRemoteFolder Then
				Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
				If appKey Is Nothing Then
					Return
				End If

				appKey.SetValue("Permanent remote folder", value, RegistryValueKind.String)
				appKey.Close()
				_permanentRemoteFolder = value
				_permanentRemoteFolderCached = True

				' UsePermanentRemoteFolder raises this event too, so subscribers also learn when
				' the folder setting is switched on or off.
				RaiseEvent PermanentRemoteFolderChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("PermanentRemoteFolder"))
			End If
		End Set
	End Property

       Public Event MapFADriveLetterChanged As System.ComponentModel.PropertyChangedEventHandler
       Private _mapFADriveLetterCached As Boolean = False
       Private _mapFADriveLetter As String = Nothing
       ''' <summary>
       ''' Drive letter text kept in the "MapFADriveLetter" string value; it is cached on first read
       ''' like the other string settings.
       ''' </summary>
       Public Property mapFADriveLetter() As String
           Get
               If Not _mapFADriveLetterCached Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
                   If appKey Is Nothing Then
                       Return Nothing
                   End If

                   _mapFADriveLetter = CStr(appKey.GetValue("MapFADriveLetter", Nothing))
                   appKey.Close()
                   _mapFADriveLetterCached = True
               End If
               Return _mapFADriveLetter
           End Get
           Set(ByVal value As String)
               If value <> mapFADriveLetter Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
                   If appKey Is Nothing Then
                       Return
                   End If

                   appKey.SetValue("MapFADriveLetter", value, RegistryValueKind.String)
                   appKey.Close()
                   _mapFADriveLetter = value
                   _mapFADriveLetterCached = True

                   ' The name passed in the event arguments is the one handlers receive,
                   ' independent of the property's declared name.
                   RaiseEvent MapFADriveLetterChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("MapFADriveLetter"))
               End If
           End Set
       End Property

       Public Event UsePermanentRemoteFolderChanged As System.ComponentModel.PropertyChangedEventHandler
       ''' <summary>
       ''' Nothing means "not yet read". The Boolean settings use the nullable itself as the cache
       ''' flag instead of a separate Boolean.
       ''' </summary>
       Private _usePermanentRemoteFolder As Boolean? = Nothing
       ''' <summary>
       ''' Flag stored as a DWORD: any nonzero value reads as True, and a missing value reads as 0,
       ''' so the default is False.
       ''' </summary>
       Public Property UsePermanentRemoteFolder() As Boolean
           Get
               ' Once a value has been loaded or assigned, the field has a value and the registry
               ' is not read again.
               If _usePermanentRemoteFolder Is Nothing Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
                   ' A missing key returns False without caching, so the key is looked up again on
                   ' the next read.
                   If appKey Is Nothing Then
                       Return False
                   End If

                   ' For example a stored DWORD of 2 gives True, while 0 or an absent value gives
                   ' False. IIf returns Object, which is converted into the nullable field.
                   _usePermanentRemoteFolder = IIf(CInt(appKey.GetValue("Use permanent remote folder", 0)) <> 0, True, False)
                   appKey.Close()
               End If

               ' At this point the nullable always holds a value, because every path through the
               ' getter that reaches here has assigned it.
               Return _usePermanentRemoteFolder
           End Get
           Set(ByVal value As Boolean)
               ' The getter runs first, so the stored value is loaded before the comparison and
               ' assigning the current value writes nothing.
               If value <> UsePermanentRemoteFolder Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
                   If appKey Is Nothing Then
                       Return
                   End If

                   ' True is written as 1 and False as 0, so the stored DWORD is always exactly 0
                   ' or 1 after a write from here.
                   appKey.SetValue("Use permanent remote folder", IIf(value, 1, 0), RegistryValueKind.DWord)
                   appKey.Close()
                   _usePermanentRemoteFolder = value

                   RaiseEvent UsePermanentRemoteFolderChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("UsePermanentRemoteFolder"))
                   ' The folder event is raised as well, so code that reacts to the folder setting
                   ' also runs when its use is turned on or off.
                   RaiseEvent PermanentRemoteFolderChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("PermanentRemoteFolder"))
               End If
           End Set
       End Property

       Public Event RememberShareFileSettingsChanged As System.ComponentModel.PropertyChangedEventHandler
       Private _rememberShareFileSettings As Boolean? = Nothing
       ''' <summary>
       ''' Flag in the "Remember ShareFile Settings" DWORD; a missing value or a missing key reads
       ''' as False.
       ''' </summary>
       Public Property RememberShareFileSettings() As Boolean
           Get
               If _rememberShareFileSettings Is Nothing Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
                   If appKey Is Nothing Then
                       Return False
                   End If

                   _rememberShareFileSettings = IIf(CInt(appKey.GetValue("Remember ShareFile Settings", 0)) <> 0, True, False)
                   appKey.Close()
               End If

               Return _rememberShareFileSettings
           End Get
           Set(ByVal value As Boolean)
               ' Setting the already stored value performs no registry write and raises no event.
               If value <> RememberShareFileSettings Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
                   If appKey Is Nothing Then
                       Return
                   End If

                   appKey.SetValue("Remember ShareFile Settings", IIf(value, 1, 0), RegistryValueKind.DWord)
                   appKey.Close()
                   _rememberShareFileSettings = value

                   RaiseEvent RememberShareFileSettingsChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("RememberShareFileSettings"))
               End If
           End Set
       End Property

       Public Event HasCheckBoxesChanged As System.ComponentModel.PropertyChangedEventHandler
       Private _hasCheckBoxes As Boolean? = Nothing
       ''' <summary>
       ''' Flag in the "Has CheckBoxes" DWORD; a nonzero value is True, and an absent value or key
       ''' is False.
       ''' </summary>
       Public Property HasCheckBoxes() As Boolean
           Get
               If _hasCheckBoxes Is Nothing Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
                   If appKey Is Nothing Then
                       Return False
                   End If

                   _hasCheckBoxes = IIf(CInt(appKey.GetValue("Has CheckBoxes", 0)) <> 0, True, False)
                   appKey.Close()
               End If

               Return _hasCheckBoxes
           End Get
           Set(ByVal value As Boolean)
               If value <> HasCheckBoxes Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
                   If appKey Is Nothing Then
                       Return
                   End If

				appKey.SetValue("Has CheckBoxes", IIf(value, 1, 0), RegistryValueKind.DWord)
				appKey.Close()
				_hasCheckBoxes = value

                   RaiseEvent HasCheckBoxesChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("HasCheckBoxes"))
			End If
		End Set
	End Property

       Public Event RememberUploadActionChanged As System.ComponentModel.PropertyChangedEventHandler
       Private _rememberUploadAction As Boolean? = Nothing
       ''' <summary>
       ''' Flag in the "Remember Upload Action" DWORD; it follows the same read-once cache and
       ''' write-on-change rules.
       ''' </summary>
       Public Property RememberUploadAction() As Boolean
           Get
               If _rememberUploadAction Is Nothing Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
                   If appKey Is Nothing Then
                       Return False
                   End If

                   _rememberUploadAction = IIf(CInt(appKey.GetValue("Remember Upload Action", 0)) <> 0, True, False)
                   appKey.Close()
               End If

               Return _rememberUploadAction
           End Get
           Set(ByVal value As Boolean)
               If value <> RememberUploadAction Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
                   If appKey Is Nothing Then
                       Return
                   End If

                   appKey.SetValue("Remember Upload Action", IIf(value, 1, 0), RegistryValueKind.DWord)
                   appKey.Close()
                   _rememberUploadAction = value

                   RaiseEvent RememberUploadActionChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("RememberUploadAction"))
               End If
           End Set
       End Property

       Public Event InstallFAContextMenuChanged As System.ComponentModel.PropertyChangedEventHandler
       Private _installFAContextMenu As Boolean? = Nothing
       ''' <summary>
       ''' Flag in the "Install Explorer Context Menu" DWORD. This class only stores the flag and
       ''' raises InstallFAContextMenuChanged; it does nothing else with the context menu.
       ''' </summary>
       Public Property InstallFAContextMenu() As Boolean
           Get
               If _installFAContextMenu Is Nothing Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
                   If appKey Is Nothing Then
                       Return False
                   End If

                   _installFAContextMenu = IIf(CInt(appKey.GetValue("Install Explorer Context Menu", 0)) <> 0, True, False)
                   appKey.Close()
               End If

               Return _installFAContextMenu
           End Get
           Set(ByVal value As Boolean)
               If value <> InstallFAContextMenu Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
                   If appKey Is Nothing Then
                       Return
                   End If

                   appKey.SetValue("Install Explorer Context Menu", IIf(value, 1, 0), RegistryValueKind.DWord)
                   appKey.Close()
                   _installFAContextMenu = value

                   RaiseEvent InstallFAContextMenuChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("InstallFAContextMenu"))
               End If
           End Set
       End Property

       Public Event CheckForNewVersionChanged As System.ComponentModel.PropertyChangedEventHandler
       Private _checkForNewVersion As Boolean? = Nothing
       ''' <summary>
       ''' Flag in the "Check For New Version" DWORD; it is False when absent and cached after the
       ''' first successful read.
       ''' </summary>
       Public Property CheckForNewVersion() As Boolean
           Get
               If _checkForNewVersion Is Nothing Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
                   If appKey Is Nothing Then
                       Return False
                   End If

                   _checkForNewVersion = IIf(CInt(appKey.GetValue("Check For New Version", 0)) <> 0, True, False)
                   appKey.Close()
               End If

               Return _checkForNewVersion
           End Get
           Set(ByVal value As Boolean)
               If value <> CheckForNewVersion Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
                   If appKey Is Nothing Then
                       Return
                   End If

                   appKey.SetValue("Check For New Version", IIf(value, 1, 0), RegistryValueKind.DWord)
                   appKey.Close()
                   _checkForNewVersion = value

                   RaiseEvent CheckForNewVersionChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("CheckForNewVersion"))
               End If
           End Set
       End Property

       Public Event MapNetworkDriveChanged As System.ComponentModel.PropertyChangedEventHandler
       Private _mapNetworkDrive As Boolean? = Nothing
       ''' <summary>
       ''' Flag in the "Map Network Drive" DWORD; InstallFAContextMenu and this flag are independent
       ''' registry values.
       ''' </summary>
       Public Property MapNetworkDrive() As Boolean
           Get
               If _mapNetworkDrive Is Nothing Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
                   If appKey Is Nothing Then
                       Return False
                   End If

                   _mapNetworkDrive = IIf(CInt(appKey.GetValue("Map Network Drive", 0)) <> 0, True, False)
                   appKey.Close()
               End If

               Return _mapNetworkDrive
           End Get
           Set(ByVal value As Boolean)
               If value <> MapNetworkDrive Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
                   If appKey Is Nothing Then
                       Return
                   End If

                   appKey.SetValue("Map Network Drive", IIf(value, 1, 0), RegistryValueKind.DWord)
                   appKey.Close()
                   _mapNetworkDrive = value

                   RaiseEvent MapNetworkDriveChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("MapNetworkDrive"))
               End If
           End Set
       End Property

	Public Event DefaultFileSharePasswordChanged As System.ComponentModel.PropertyChangedEventHandler
       Private _defaultFileSharePassword As String = Nothing
       Private _defaultFileSharePasswordCached As Boolean = False
	''' <summary>
	''' Default share password kept in the "Default fileshare password" string value. Unlike
	''' Password, it is written and read as given, without FAGlobalStore calls.
	''' </summary>
	Public Property DefaultFileSharePassword() As String
		Get
			If Not _defaultFileSharePasswordCached Then
				Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
				If appKey Is Nothing Then
					Return Nothing
				End If

				_defaultFileSharePassword = CStr(appKey.GetValue("Default fileshare password", Nothing))
				appKey.Close()
				_defaultFileSharePasswordCached = True
			End If

			Return _defaultFileSharePassword
		End Get
		Set(ByVal value As String)
			' The getter loads the stored value before comparing; Nothing and "" count as equal in
			' this comparison.
			If DefaultFileSharePassword <> value Then
				Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
				If appKey Is Nothing Then
					Return
				End If

				appKey.SetValue("Default fileshare password", value, RegistryValueKind.String)
				appKey.Close()
				_defaultFileSharePassword = value
				_defaultFileSharePasswordCached = True

				RaiseEvent DefaultFileSharePasswordChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("DefaultFileSharePassword"))
			End If
		End Set
	End Property


	Public Event DefaultFileShareEmailAddressChanged As System.ComponentModel.PropertyChangedEventHandler
       Private _defaultFileShareEmailAddress As String = Nothing
       Private _defaultFileShareEmailAddressCached As Boolean = False
	''' <summary>
	''' Default e-mail address kept in the "Default fileshare email address" string value, with the
	''' same cache and change rules as the other strings.
	''' </summary>
	Public Property DefaultFileShareEmailAddress() As String
		Get
			If Not _defaultFileShareEmailAddressCached Then
				Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
				If appKey Is Nothing Then
					Return Nothing
				End If

				_defaultFileShareEmailAddress = CStr(appKey.GetValue("Default fileshare email address", Nothing))
				appKey.Close()
				_defaultFileShareEmailAddressCached = True
			End If

			Return _defaultFileShareEmailAddress
		End Get
		Set(ByVal value As String)
			If DefaultFileShareEmailAddress <> value Then
				Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
				If appKey Is Nothing Then
					Return
				End If

				appKey.SetValue("Default fileshare email address", value, RegistryValueKind.String)
				appKey.Close()
				_defaultFileShareEmailAddress = value
				_defaultFileShareEmailAddressCached = True

				RaiseEvent DefaultFileShareEmailAddressChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("DefaultFileShareEmailAddress"))
			End If
		End Set
	End Property


       Public Event DefaultFileShareEmailMessageChanged As System.ComponentModel.PropertyChangedEventHandler
       Private _defaultFileShareEmailMessage As String = Nothing
       Private _defaultFileShareEmailMessageCached As Boolean = False
       ''' <summary>
       ''' Default message text kept in the "Default fileshare email message" string value, read
       ''' once per instance and written only when changed.
       ''' </summary>
       Public Property DefaultFileShareEmailMessage() As String
           Get
               If Not _defaultFileShareEmailMessageCached Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
                   If appKey Is Nothing Then
                       Return Nothing
                   End If

                   _defaultFileShareEmailMessage = CStr(appKey.GetValue("Default fileshare email message", Nothing))
                   appKey.Close()
                   _defaultFileShareEmailMessageCached = True
               End If

               Return _defaultFileShareEmailMessage
           End Get
           Set(ByVal value As String)
               If DefaultFileShareEmailMessage <> value Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
                   If appKey Is Nothing Then
                       Return
                   End If

                   appKey.SetValue("Default fileshare email message", value, RegistryValueKind.String)
                   appKey.Close()
                   _defaultFileShareEmailMessage = value
                   _defaultFileShareEmailMessageCached = True

                   RaiseEvent DefaultFileShareEmailMessageChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("DefaultFileShareEmailMessage"))
               End If
           End Set
       End Property

       Public Event LaunchApplicationAutomaticallyChanged As System.ComponentModel.PropertyChangedEventHandler
       Private _launchApplicationAutomatically As Boolean? = Nothing
	''' <summary>
	''' Flag in the "Launch application automatically" DWORD. This class only records the choice and
	''' announces changes to it.
	''' </summary>
	Public Property LaunchApplicationAutomatically() As Boolean
		Get
			If _launchApplicationAutomatically Is Nothing Then
				Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
				If appKey Is Nothing Then
					Return False
				End If

				' An absent value falls back to 0, so automatic launch reads as off until
				' something sets it.
				_launchApplicationAutomatically = IIf(CInt(appKey.GetValue("Launch application automatically", 0)) <> 0, True, False)
				appKey.Close()
			End If

			Return _launchApplicationAutomatically
		End Get
		Set(ByVal value As Boolean)
               If LaunchApplicationAutomatically <> value Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
                   If appKey Is Nothing Then
                       Return
                   End If

                   appKey.SetValue("Launch application automatically", IIf(value, 1, 0), RegistryValueKind.DWord)
                   appKey.Close()
                   _launchApplicationAutomatically = value

                   RaiseEvent LaunchApplicationAutomaticallyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("LaunchApplicationAutomatically"))
               End If
		End Set
	End Property


	Public Event HasRunSetupWizardChanged As System.ComponentModel.PropertyChangedEventHandler
       Private _hasRunSetupWizard As Boolean? = Nothing
	''' <summary>
	''' Flag in the "Has Run Setup Wizard" DWORD; it stays False until set, and is also False
	''' whenever the key does not exist.
	''' </summary>
	Public Property HasRunSetupWizard() As Boolean
		Get
			If _hasRunSetupWizard Is Nothing Then
				Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
				If appKey Is Nothing Then
					Return False
				End If

				_hasRunSetupWizard = IIf(CInt(appKey.GetValue("Has Run Setup Wizard", 0)) <> 0, True, False)
				appKey.Close()
			End If

			Return _hasRunSetupWizard
		End Get
           Set(ByVal value As Boolean)
               If HasRunSetupWizard <> value Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
                   If appKey Is Nothing Then
                       Return
                   End If

                   appKey.SetValue("Has Run Setup Wizard", IIf(value, 1, 0), RegistryValueKind.DWord)
                   appKey.Close()
                   _hasRunSetupWizard = value

                   RaiseEvent HasRunSetupWizardChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("HasRunSetupWizard"))
               End If
           End Set
	End Property


	Public Event DisplayProgressDialogChanged As System.ComponentModel.PropertyChangedEventHandler
       Private _displayProgressDialog As Boolean? = Nothing
	''' <summary>
	''' Flag in the "Display progress dialog" DWORD. Its registry default differs from most flags:
	''' an absent value reads as True.
	''' </summary>
	Public Property DisplayProgressDialog() As Boolean
		Get
			If _displayProgressDialog Is Nothing Then
				Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
				If appKey Is Nothing Then
					' With no key at all the result is False, even though an existing key with the
					' value absent gives True.
					Return False
				End If

				' The fallback passed to GetValue is 1, so a key without this value yields True,
				' and that result is cached.
				_displayProgressDialog = IIf(CInt(appKey.GetValue("Display progress dialog", 1)) <> 0, True, False)
				appKey.Close()
			End If

			Return _displayProgressDialog
		End Get
           Set(ByVal value As Boolean)
               If DisplayProgressDialog <> value Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
                   If appKey Is Nothing Then
                       Return
                   End If

                   appKey.SetValue("Display progress dialog", IIf(value, 1, 0), RegistryValueKind.DWord)
                   appKey.Close()
                   _displayProgressDialog = value

                   RaiseEvent DisplayProgressDialogChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("DisplayProgressDialog"))
               End If
           End Set
	End Property

	#Region "Always copy fileshare link to clipboard"
	Public Event AlwaysCopyFileShareLinkToClipboardChanged As System.ComponentModel.PropertyChangedEventHandler
	Private _alwaysCopyFileShareLinkToClipboard As Boolean? = Nothing
	''' <summary>
	''' Flag in the "Always copy fileshare link to clipboard" DWORD. An absent value reads as True,
	''' while a missing key reads as False without caching.
	''' </summary>
	Public Property AlwaysCopyFileShareLinkToClipboard() As Boolean
		Get
			If Not _alwaysCopyFileShareLinkToClipboard.HasValue Then
				Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
				If appKey Is Nothing Then
					Return False
				End If

				' The fallback of 1 makes copying the link the default once the key exists.
				_alwaysCopyFileShareLinkToClipboard = IIf(CInt(appKey.GetValue("Always copy fileshare link to clipboard", 1)) <> 0, True, False)
				appKey.Close()
			End If

			Return _alwaysCopyFileShareLinkToClipboard
		End Get
           Set(ByVal value As Boolean)
               If AlwaysCopyFileShareLinkToClipboard <> value Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
                   If appKey Is Nothing Then
                       Return
                   End If

                   appKey.SetValue("Always copy fileshare link to clipboard", IIf(value, 1, 0), RegistryValueKind.DWord)
                   appKey.Close()
                   _alwaysCopyFileShareLinkToClipboard = value

                   RaiseEvent AlwaysCopyFileShareLinkToClipboardChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("AlwaysCopyFileShareLinkToClipboard"))
               End If
           End Set
	End Property
	#End Region

	#Region "DesktopUploader location"
	''' <summary>
	''' Window position stored as a 4-byte binary value: X high byte, X low byte, Y high byte, Y low
	''' byte. Each coordinate therefore round-trips only within the Int16 range -32768 to 32767.
	''' </summary>
	Public Property DesktopUploaderLocation() As Point
		Get
			' The cache is filled only when a well-formed value is found, so a missing or
			' malformed value is looked up again on every read.
			If Not _desktopUploaderLocation.HasValue Then
				Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
				If appKey Is Nothing Then
					' With no key at all the result is Point.Empty, meaning (0, 0), and the
					' screen-based default below is not used.
					Return Point.Empty
				End If

				' A missing value falls back to an empty array, whose length of 0 fails the check
				' below.
				Dim desktopUploaderLocation_Regedit As Byte() = _
					DirectCast( _
						appKey.GetValue("DesktopUploader location", New Byte() {}), _
						Byte() _
					)
				' Any stored length other than 4 bytes is ignored, and the default position is
				' used instead.
				If desktopUploaderLocation_Regedit.Length = 4 Then
					' Shifting the high byte left by 24 and then arithmetically right by 16
					' sign-extends it. For example bytes FF and 38 give -256 + 56 = -200, and
					' bytes 05 and DC give 1280 + 220 = 1500.
					Dim x As Int16 = (CInt(desktopUploaderLocation_Regedit(0)) << 24 >> 16) + desktopUploaderLocation_Regedit(1)
					Dim y As Int16 = (CInt(desktopUploaderLocation_Regedit(2)) << 24 >> 16) + desktopUploaderLocation_Regedit(3)
					_desktopUploaderLocation = New Point(x, y)
				End If
				appKey.Close()
			End If

			' Reached when the value was absent or malformed; the default is computed on each call
			' and never cached or written.
			If Not _desktopUploaderLocation.HasValue Then
				' For example, a primary working area whose right edge is at 1920 gives (1820,
				' 100).
				Return New Point(Screen.PrimaryScreen.WorkingArea.Right - 100, 100)
			End If

			Return _desktopUploaderLocation.Value
		End Get
		Set(ByVal value As Point)
               ' When no position is cached the setter always writes, even if the registry already
               ' holds the same bytes. Once a position is cached, only a different point is
               ' written.
               If (_desktopUploaderLocation.HasValue And value <> _desktopUploaderLocation) Or _
                   Not _desktopUploaderLocation.HasValue _
               Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
                   If appKey Is Nothing Then
                       Return
                   End If

                   ' Masking with 65280 (FF00) and shifting by 8 keeps bits 8 to 15, and masking
                   ' with 255 keeps bits 0 to 7. For example X = -200 gives bytes 255 and 56,
                   ' which the getter decodes back to -200. Bits above 15 are dropped.
                   Dim desktopUploaderLocation_Regedit As Byte() = New Byte() { _
                       CType((value.X And 65280) >> 8, Byte), _
                       CType(value.X And 255, Byte), _
                       CType((value.Y And 65280) >> 8, Byte), _
                       CType(value.Y And 255, Byte) _
                   }
                   ' Passing a byte array without a kind stores the value as binary data.
                   appKey.SetValue("DesktopUploader location", desktopUploaderLocation_Regedit)
                   appKey.Close()
                   ' This setter raises no event, so the new position reaches other code only
                   ' through the getter.
                   _desktopUploaderLocation = value
               End If
		End Set
	End Property
	''' <summary>
	''' Cache for DesktopUploaderLocation; Nothing means no valid position has been read or assigned
	''' yet.
	''' </summary>
	Private _desktopUploaderLocation As Point? = Nothing
	#End Region

	#Region "ShowDesktopUploader"
	Public Event ShowDesktopUploaderChanged As System.ComponentModel.PropertyChangedEventHandler
	Private _showDesktopUploader As Boolean? = Nothing
	Public Property ShowDesktopUploader() As Boolean
		Get
			If Not _showDesktopUploader.HasValue Then
				Dim appKey As RegistryKey = DirectCast(OpenAppKey(False), RegistryKey)
				If appKey Is Nothing Then
					Return False
				End If

				' The fallback of 1 makes the uploader shown by default when the key exists but
				' the value does not.
				_showDesktopUploader = IIf(CInt(appKey.GetValue("Show desktop uploader", 1)) <> 0, True, False)
				appKey.Close()
			End If

			Return _showDesktopUploader
		End Get
           Set(ByVal value As Boolean)
               If ShowDesktopUploader <> value Then
                   Dim appKey As RegistryKey = DirectCast(OpenAppKey(True), RegistryKey)
                   If appKey Is Nothing Then
                       Return
                   End If

                   appKey.SetValue("Show desktop uploader", IIf(value, 1, 0), RegistryValueKind.DWord)
                   appKey.Close()
                   _showDesktopUploader = value

                   RaiseEvent ShowDesktopUploaderChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("ShowDesktopUploader"))
               End If
           End Set
       End Property
       #End Region

       ''' <summary>
       ''' Nothing is loaded at construction; each setting reads the registry lazily on first
       ''' access.
       ''' </summary>
       Public Sub New()
       End Sub

       ''' <summary>
       ''' Shared by every getter and setter. Callers DirectCast the Object result back to
       ''' RegistryKey, must check for Nothing, and must Close the key themselves.
       ''' </summary>
       Private Function OpenAppKey(ByVal writeAccess As Boolean) As Object
           Dim appKey As RegistryKey = Nothing

           If writeAccess Then
               ' CreateSubKey opens the key for writing and creates it first when it is absent,
               ' which is how the key comes into existence on the first write.
               appKey = Registry.CurrentUser.CreateSubKey(RegistryRootKey, RegistryKeyPermissionCheck.ReadWriteSubTree)
           Else
               ' Read-only open; it returns Nothing when the key does not exist, which getters
               ' turn into their default value.
               appKey = Registry.CurrentUser.OpenSubKey(RegistryRootKey, False)
           End If

           Return appKey
       End Function

       ''' <summary>
       ''' Set by Dispose(Boolean); CheckDisposed reads it to decide whether to throw.
       ''' </summary>
       Private disposedValue As Boolean = False        ' To detect redundant calls

       ''' <summary>
       ''' Standard dispose pattern: marks this instance disposed and suppresses finalization.
       ''' </summary>
       Public Sub Dispose() Implements IDisposable.Dispose
           Dispose(True)
           GC.SuppressFinalize(Me)
       End Sub

       ''' <summary>
       ''' The disposing branch holds no work because each property opens and closes its own
       ''' registry key, so no key handle is held between calls.
       ''' </summary>
       Protected Overridable Sub Dispose(ByVal disposing As Boolean)
           If Not Me.disposedValue Then
               If disposing Then
               End If
           End If
           ' Set outside the first If, so repeated calls leave the instance marked disposed.
           Me.disposedValue = True
       End Sub

       ''' <summary>
       ''' Throws ObjectDisposedException, carrying the class name, once Dispose has run.
       ''' </summary>
       Private Sub CheckDisposed()
           If Me.disposedValue Then
               Throw New ObjectDisposedException(GetType(SettingsStore).Name)
           End If
       End Sub

   End Class
