Option Explicit On
Option Strict On

#Region "Imports"
Imports System
Imports System.Windows.Forms
Imports RenvaTia.Desktop
#End Region    'Imports

#Region "Namespace"
#End Region    'Namespace

Public Class FAWindowIPC
    Inherits System.Windows.Forms.NativeWindow
    Implements IDisposable
    'This class is used to Comunicate RenvaTia window and AldaNia

#Region "Constants"
    Private Const GLOBAL_IDENTITY_ONE As String = "GLOBAL_IDENTITY_ONE"
    Private Const FA_REGISTER_EXPL_WINDOW As String = "FA_REGISTER_EXPL_WINDOW"
    Private Const FA_WAKE_MESSAGE As String = "FA_WAKE_MESSAGE"
#End Region    'Constants

#Region "Attributes"
    Private _REC_MESG_ID As IntPtr
    Private _FA_WAKE_MESSAGE As IntPtr
#End Region    'Attributes

#Region "API Functions"
    Private Declare Function RegisterWindowMessageA Lib "user32" (ByVal lpString As String) As IntPtr
    Private Declare Function FindWindowA Lib "user32" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    Private Declare Function PostMessageA Lib "user32" (ByVal hwnd As IntPtr, ByVal wMsg As IntPtr, ByVal wParam As Int32, ByVal lParam As Int32) As IntPtr

    ' Off Windows no window list or message queue is shared between processes. Instead, a window
    ' registered under a caption is a file of that name in the user's profile holding its handle, and
    ' a message posted to it is a file "<handle>.<message>" there, which the owner's watcher hands to
    ' WndProc on the thread that created the window.
    Private Shared ReadOnly WindowsFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "RenvaTia", "Windows")
    Private _messageWatcher As IO.FileSystemWatcher

    Private Shared Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then Return FindWindowA(lpClassName, lpWindowName)
        Dim windowFile As String = IO.Path.Combine(WindowsFolder, lpWindowName)
        If Not IO.File.Exists(windowFile) Then Return IntPtr.Zero
        Return New IntPtr(CLng(IO.File.ReadAllText(windowFile)))
    End Function

    Private Shared Function PostMessage(ByVal hwnd As IntPtr, ByVal wMsg As IntPtr, ByVal wParam As Int32, ByVal lParam As Int32) As IntPtr
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then Return PostMessageA(hwnd, wMsg, wParam, lParam)
        IO.File.WriteAllText(IO.Path.Combine(WindowsFolder, hwnd.ToString() & "." & wMsg.ToString()), "")
        Return New IntPtr(1)
    End Function

    Private Sub RegisterWindowFile(ByVal caption As String)
        IO.Directory.CreateDirectory(WindowsFolder)
        IO.File.WriteAllText(IO.Path.Combine(WindowsFolder, caption), Handle.ToString())
        Dim owner As Threading.SynchronizationContext = If(Threading.SynchronizationContext.Current, New WindowsFormsSynchronizationContext())
        _messageWatcher = New IO.FileSystemWatcher(WindowsFolder, Handle.ToString() & ".*")
        AddHandler _messageWatcher.Created, Sub(sender As Object, e As IO.FileSystemEventArgs)
                                                IO.File.Delete(e.FullPath)
                                                Dim msg As Integer = CInt(IO.Path.GetExtension(e.Name).Substring(1))
                                                owner.Post(Sub(state As Object) WndProc(Message.Create(Handle, msg, IntPtr.Zero, IntPtr.Zero)), Nothing)
                                            End Sub
        _messageWatcher.EnableRaisingEvents = True
    End Sub

    ''' <summary>
    ''' Off Windows there is no message registry: the name gives a fixed id in the range that
    ''' Windows hands out for registered messages.
    ''' </summary>
    Private Shared Function RegisterWindowMessage(ByVal lpString As String) As IntPtr
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then Return RegisterWindowMessageA(lpString)
        Return New IntPtr(&HC000 Or (lpString.GetHashCode() And &H3FFF))
    End Function
#End Region    'API Functions

#Region "Public Functions"
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            ' Both sides register the same FA_WAKE_MESSAGE string, so the id matches the one
            ' sendMessageToAldaNia posts.
            Case REC_MESG_ID.ToInt32
                ShowFileBrowser()
        End Select
        ' Runs after the check so every message still gets default handling.
        MyBase.WndProc(m)
    End Sub
    Private Sub ShowFileBrowser()
        FAAppContext.CurrentContext.ShowFileBrowserForm()
    End Sub

#End Region    'Public Functions

#Region "Properties"
    Public ReadOnly Property REC_MESG_ID() As IntPtr
        Get
            ' RegisterWindowMessage returns zero on failure, so a zero cache is retried on the
            ' next read.
            If _REC_MESG_ID.Equals(IntPtr.Zero) Then
                _REC_MESG_ID = RegisterWindowMessage(FA_WAKE_MESSAGE)
            End If
            Return _REC_MESG_ID
        End Get
    End Property
#End Region    'Properties

#Region "Interface Implementations"
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Skipped when the constructor was called with registerWindow False.
        If Not Me.Handle.Equals(IntPtr.Zero) Then
            ' The window itself goes, so a later start no longer finds it (off Windows: its file).
            If _messageWatcher IsNot Nothing Then _messageWatcher.Dispose() : IO.File.Delete(IO.Path.Combine(WindowsFolder, FA_REGISTER_EXPL_WINDOW))
            DestroyHandle()
        End If
    End Sub
#End Region    'Interface Implementations

#Region "Construtor"
    Public Sub New(ByVal registerWindow As Boolean)
        'Creates an Hidden Window to recieve broadcast messages
        If registerWindow Then
            Dim cp As New CreateParams()
            ' FindWindow in GetFAWindowHandle looks the window up by this caption alone, so a
            ' later launch finds it only while caption and constant match.
            cp.Caption = FA_REGISTER_EXPL_WINDOW
            CreateHandle(cp)
            If Environment.OSVersion.Platform <> PlatformID.Win32NT Then RegisterWindowFile(cp.Caption)
        End If
    End Sub
#End Region    'Construtor

#Region "Private Functions"
    Public ReadOnly Property GetFAWindowHandle() As IntPtr
        Get
            ' A null class name matches any window class; the result is zero when no instance
            ' has created the window.
            Return FindWindow(vbNullString, FA_REGISTER_EXPL_WINDOW)
        End Get
    End Property
    Public ReadOnly Property RegisterWakeMessage() As IntPtr
        Get
            If [IntPtr].Zero.Equals(RegisterWakeMessage) Then
                _FA_WAKE_MESSAGE = RegisterWindowMessage(FA_WAKE_MESSAGE)
            End If
            RegisterWakeMessage = _FA_WAKE_MESSAGE
        End Get
    End Property
    Public Function sendMessageToAldaNia() As Boolean
        Dim hwndFAWindow As IntPtr = GetFAWindowHandle
        Dim hWake As IntPtr = RegisterWakeMessage
        ' Nothing is posted when no window is found, but the function still returns True.
        If Not [IntPtr].Zero.Equals(hwndFAWindow) Then
            ' PostMessage queues the message and returns without waiting.
            PostMessage(hwndFAWindow, hWake, 0, 0)
        End If
        Return True
    End Function

#End Region    'Private Functions

End Class    'FAWindowIPC

#Region "Namespace End"
#End Region    'Namespace End
