' Records and checks uploads in a native database reached through P/Invoke, and gets remote file
' properties from the MelraTo web service. InitUpoadDB gives the native side its folder under
' %AppData%\RenvaTia\AldaNia. SaveToUploadDatabase asks the service for the remote size and tick
' date and stores them with the local and remote paths. CheckUploadDatabase looks up the path pair
' natively and compares the stored values with fresh service values. DumpUploadDatabase calls the
' native dump and then opens FA_UPLOAD_DB.txt from that same folder, and both service-backed
' methods use FAGlobalStore.VerifyCurrentToken when no token is passed.
Imports RenvaTia.Desktop.FAWCustomTypes.FARequestService
Imports RenvaTia.Desktop.FACacher
Imports RenvaTia.Desktop.RenvaTiaDesktop
Imports RenvaTia.Desktop.FADFCache
Imports RenvaTia.Desktop.FAPathUtils
Imports RenvaTia.Desktop.FAGUtils
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Wraps the native AldaNiaDB.dll that stores upload records. Each export is bound by its
''' decorated C++ name, so changing a native signature changes the name and breaks the binding.
''' </summary>
Public Class AldaNiaDBWrapper
    <DllImport("AldaNiaDB.dll", EntryPoint:="?desktopDBMain@@YAPADH@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function DesktopDBMain(ByVal myData As Integer) As IntPtr
    End Function

    <DllImport("AldaNiaDB.dll", EntryPoint:="?freeHelloString@@YAHPAD@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Sub FreeHelloString(ByVal myData As Integer)
    End Sub

    <DllImport("AldaNiaDB.dll", EntryPoint:="?fa_write_db_logstring@@YAHPA_W@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function FAUploadDBLog(<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal message As String) As Integer
    End Function

    ''' <summary>
    ''' The five UInt64 values come first, in the order upload time, local date, local size, remote
    ''' date, remote size; the local path is marshalled as a UTF-16 string and the remote path as an
    ''' ANSI string.
    ''' </summary>
    <DllImport("AldaNiaDB.dll", EntryPoint:="?fa_save_upload_record_for@@YAH_K0000PA_WPAD@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function FASaveUploadRecord(ByVal upload_time As UInt64, ByVal local_mod_date As UInt64, ByVal local_fsize As UInt64, _
                                               ByVal remote_mod_date As UInt64, _
                                               ByVal remote_fsize As UInt64, _
                                               <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal local_file_path As String, _
                                               <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal remot_file_path As String) As Integer
    End Function

    ''' <summary>
    ''' The four UInt64 arguments are passed by reference so the native lookup can fill them;
    ''' CheckUploadDatabase reads them only when the return value is above zero.
    ''' </summary>
    <DllImport("AldaNiaDB.dll", EntryPoint:="?fa_lookup_upload_record_l@@YAHPA_WPADPA_K222@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function FALookupUploadRecord(<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal local_file_path As String, _
                                                 <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal remote_file_path As String, _
                                                 ByRef lmod_date As UInt64, _
                                                 ByRef rmod_date As UInt64, _
                                                 ByRef local_real_size As UInt64, _
                                                 ByRef local_real_mod_date As UInt64) As Integer
    End Function

    <DllImport("AldaNiaDB.dll", EntryPoint:="?set_upload_db_config_dir@@YAHPA_W@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function FASetUploadDBConfigDir(<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal file_path As String) As Integer
    End Function

    <DllImport("AldaNiaDB.dll", EntryPoint:="?set_upload_db_log_level@@YAHH@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function FASetUploadDBLogLevel(ByVal lev As Integer) As Integer
    End Function
    <DllImport("AldaNiaDB.dll", EntryPoint:="?fa_dump_upload_db@@YAHH@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function FADumpUploadDB(ByVal lev As Integer) As Integer
    End Function
    Public Function SaveToUploadDatabase(ByVal localPath As String, _
                                         ByVal remotePath As String, Optional ByVal curToken As String = "") As Boolean

        Dim WebService As New MelraTo.MELRATO
        ' An empty or missing token is replaced with the one FAGlobalStore.VerifyCurrentToken
        ' returns before the service is called.
        If String.IsNullOrEmpty(curToken) Then
            curToken = FAGlobalStore.VerifyCurrentToken
        End If
        Dim fpRes As MelraTo.FilePropertiesResult
        fpRes = WebService.FileProperties(curToken, remotePath)
        ' A non-empty ErrorMessage ends the save: the service text is written to the native log,
        ' no record is stored and False is returned.
        If (Not String.IsNullOrEmpty(fpRes.ErrorMessage)) Then
            FAUploadDBLog("FileProperties ERROR: " & fpRes.ErrorMessage)
            Return False
        End If
        Dim fsize As String
        fsize = fpRes.Size
        Dim apiModDate As String
        apiModDate = fpRes.DateTimeInTicks
        Dim retCode As Integer
        ' Upload time, local modification date and local size are stored as zero, so only the
        ' remote date and size come from the service; VB converts the two String values to UInt64
        ' at this call, and a non-numeric value raises InvalidCastException.
        retCode = FASaveUploadRecord(0, _
                                     0, _
                                     0, _
                                     apiModDate, _
                                     fsize, _
                                     localPath, _
                                     remotePath)
        ' True means the service call succeeded; retCode from the native save is not examined.
        Return True
    End Function


    Public Function DumpUploadDatabase()
        Dim outputFilePath As String

        ' This is the same folder InitUpoadDB registers with the native database, so the dump is
        ' read from there.
        outputFilePath = Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), _
            "RenvaTia\AldaNia\" & _
            "FA_UPLOAD_DB.txt")
        ' The native dump runs before Notepad is started on the file.
        FADumpUploadDB(0)
        ' Notepad is a Windows program; where it can't be started the dump file is left to read.
        Try
            System.Diagnostics.Process.Start("Notepad.exe", outputFilePath)
        Catch ex As System.ComponentModel.Win32Exception
        End Try

        Return True

    End Function

    Public Function CheckUploadDatabase(ByVal localPath As String, _
                                        ByVal remotePath As String, _
                                        Optional ByVal curToken As String = "") As Boolean
        'return true if we have an exact match of the filetime + size
        'Returns false if no exact match, or noentry found

        Dim lmod_date As UInt64 = 0
        Dim lreal_size As UInt64 = 0
        Dim rmod_date As UInt64 = 0
        Dim lreal_mod_date As UInt64 = 0
        ' numlines takes the native lookup's return value; zero or less is treated as no record
        ' for the path pair.
        Dim numlines As Integer = 0

        Dim WebService As New MelraTo.MELRATO

        If String.IsNullOrEmpty(curToken) Then
            curToken = FAGlobalStore.VerifyCurrentToken
        End If
        numlines = FALookupUploadRecord(localPath, remotePath, lmod_date, rmod_date, lreal_size, lreal_mod_date)
        ' The service is contacted only for a found record, so an unknown path pair returns False
        ' without a network call.
        If numlines > 0 Then
            Dim remote_real_mod_date As UInt64 = 0
            Dim remote_real_size As UInt64 = 0

            Dim fpRes As MelraTo.FilePropertiesResult
            fpRes = WebService.FileProperties(curToken, remotePath)
            If (Not String.IsNullOrEmpty(fpRes.ErrorMessage)) Then
                FAUploadDBLog("FileProperties ERROR: " & fpRes.ErrorMessage)
                Return False
            End If
            remote_real_mod_date = fpRes.DateTimeInTicks
            remote_real_size = fpRes.Size
            ' Sizes are compared first; for example, a stored 1024 against a remote 1000 returns
            ' False before any date is compared.
            If remote_real_size <> lreal_size Then
                Return False
            End If
            'check file date-time on remote as well
            If (lreal_mod_date = lmod_date And remote_real_mod_date = rmod_date) Then
                Return True

            End If

        End If
        Return False
    End Function

    ''' <summary>
    ''' Points the native database at %AppData%\RenvaTia\AldaNia, creating the folder first. Always
    ''' returns True.
    ''' </summary>
    Public Function InitUpoadDB() As Boolean
        Dim db_path As String
        db_path = Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), _
                                     "RenvaTia\AldaNia")
        Dim di As New DirectoryInfo(db_path)
        If Not di.Exists Then
            Directory.CreateDirectory(db_path)
        End If
        Dim RetCode As Integer
        RetCode = FASetUploadDBConfigDir(db_path)

        Return True
    End Function
    'only here to test the main line
    Public Function CallMe(ByVal myData As Integer) As String
        Dim helloOut As IntPtr
        Dim retStr As String
        helloOut = DesktopDBMain(myData)
        ' PtrToStringAnsi copies the native text into a managed string, and this copy must come
        ' before the pointer is passed to FreeHelloString.
        retStr = Marshal.PtrToStringAnsi(helloOut)
        FreeHelloString(CInt(helloOut))

        Return retStr

    End Function

End Class
