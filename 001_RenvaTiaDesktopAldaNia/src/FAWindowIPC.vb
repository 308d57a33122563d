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
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    Private Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As IntPtr, ByVal wParam As Int32, ByVal lParam As Int32) As IntPtr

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
        Dim faApp As FAAppContext = FAAppContext.CurrentContext
        faApp.ShowFileBrowserForm()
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
            ReleaseHandle()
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
