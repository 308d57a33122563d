Imports System.ComponentModel

Namespace MelraTo

#Region "Custom Event Argument Classes"
  ''' <summary>
  ''' Event Arguments for Asynchronous AccountLogin() calls
  ''' </summary>
  <DesignerCategory("code"), _
   System.Diagnostics.DebuggerStepThrough(), _
   System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Class AccountLoginCompletedEventArgs
    Inherits AsyncCompletedEventArgs

    ''' <summary>
    ''' Holds the raw return values of the web method. Only element 0 is read, as the result of the
    ''' call.
    ''' </summary>
    Private _results() As Object
    ''' <summary>
    ''' Friend, so only code in this assembly can build these args, once an asynchronous login call
    ''' has completed.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      ' The array is stored by reference, so any later writes to it by the caller change what
      ' Result returns.
      _results = results
    End Sub

    Public ReadOnly Property Result() As LoginResult
      Get
        ' Throws if the call failed, wrapping Error in a TargetInvocationException, or if it was
        ' cancelled, with an InvalidOperationException. Handlers should test Error and Cancelled
        ' before reading Result.
        RaiseExceptionIfNecessary()
        ' CType yields Nothing for a null element and throws InvalidCastException if element 0
        ' holds another type.
        Return CType(_results(0), LoginResult)
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Event Arguments for Asynchronous ConvertImage() calls
  ''' </summary>
  <DesignerCategory("code"), _
   System.Diagnostics.DebuggerStepThrough(), _
   System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Class ConvertImageCompletedEventArgs
    Inherits AsyncCompletedEventArgs

    ''' <summary>
    ''' Same layout as the login args: element 0 of the results array carries the ConvertImage
    ''' return value.
    ''' </summary>
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub

    Public ReadOnly Property Result() As ConvertImageResult
      Get
        ' Reading Result after a failed or cancelled conversion throws rather than returning
        ' Nothing.
        RaiseExceptionIfNecessary()
        Return CType(_results(0), ConvertImageResult)
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Event Arguments for Asynchronous ConvertImageStatus() calls
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433"), _
   DesignerCategory("code"), _
   System.Diagnostics.DebuggerStepThrough()> _
  Public Class ConvertImageStatusCompletedEventArgs
    Inherits AsyncCompletedEventArgs

    ''' <summary>
    ''' Element 0 carries the ConvertImageStatus return value. Any further elements are ignored.
    ''' </summary>
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub

    Public ReadOnly Property Result() As ConvertImageStatusResult
      Get
        ' A failed status call throws here, so a handler that only reports the failure should read
        ' e.Error instead of Result.
        RaiseExceptionIfNecessary()
        Return CType(_results(0), ConvertImageStatusResult)
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Event Arguments for Asynchronous FaxGetDefaults() calls
  ''' </summary>
  <DesignerCategory("code"), _
   System.Diagnostics.DebuggerStepThrough(), _
   System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Class FaxGetDefaultsCompletedEventArgs
    Inherits AsyncCompletedEventArgs

    ''' <summary>
    ''' Element 0 carries the FaxGetDefaults return value.
    ''' </summary>
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub

    Public ReadOnly Property Result() As FaxDefaultsResult
      Get
        ' Fax defaults are returned only when the call succeeded. Otherwise this line throws
        ' before the array is read.
        RaiseExceptionIfNecessary()
        Return CType(_results(0), FaxDefaultsResult)
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Event Arguments for Asynchronous FaxSend() calls
  ''' </summary>
  <System.Diagnostics.DebuggerStepThrough(), _
   System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433"), _
   DesignerCategory("code")> _
  Public Class FaxSendCompletedEventArgs
    Inherits AsyncCompletedEventArgs

    ''' <summary>
    ''' Element 0 carries the FaxSend return value.
    ''' </summary>
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub

    Public ReadOnly Property Result() As FaxSendResult
      Get
        ' A cancelled or failed send throws here, so Result never exposes a half-filled
        ' FaxSendResult from an unsuccessful call.
        RaiseExceptionIfNecessary()
        Return CType(_results(0), FaxSendResult)
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Event Arguments for Asynchronous FileProperties() calls
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433"), _
   DesignerCategory("code"), _
   System.Diagnostics.DebuggerStepThrough()> _
  Public Class FilePropertiesCompletedEventArgs
    Inherits AsyncCompletedEventArgs

    ''' <summary>
    ''' Element 0 carries the FileProperties return value.
    ''' </summary>
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub

    Public ReadOnly Property Result() As FilePropertiesResult
      Get
        ' Throws when the properties request failed or was cancelled. Check Error first to avoid
        ' an exception inside the handler.
        RaiseExceptionIfNecessary()
        Return CType(_results(0), FilePropertiesResult)
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Event Arguments for Asynchronous GetUserParam() calls
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433"), _
   System.Diagnostics.DebuggerStepThrough(), _
   DesignerCategory("code")> _
  Public Class GetUserParamCompletedEventArgs
    Inherits AsyncCompletedEventArgs

    ''' <summary>
    ''' Element 0 carries the GetUserParam return value.
    ''' </summary>
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub

    Public ReadOnly Property Result() As UserParamResult
      Get
        ' Throws on failure or cancellation, so callers that treat a missing parameter as a
        ' default must catch here or test Error first.
        RaiseExceptionIfNecessary()
        Return CType(_results(0), UserParamResult)
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Event Arguments for Asynchronous SendItemsELinkWithDefaults() calls
  ''' </summary>
  <System.Diagnostics.DebuggerStepThrough(), _
   DesignerCategory("code"), _
   System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Class SendItemsELinkWithDefaultsCompletedEventArgs
    Inherits AsyncCompletedEventArgs

    ''' <summary>
    ''' Element 0 carries the SendItemsELinkWithDefaults return value.
    ''' </summary>
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub

    Public ReadOnly Property Result() As SendElinkListResult
      Get
        ' The link list result is available only after a successful call. A failed or cancelled
        ' send throws here.
        RaiseExceptionIfNecessary()
        Return CType(_results(0), SendElinkListResult)
      End Get
    End Property
  End Class
#End Region

#Region "Completed Event Handler Delegates"
  ''' <summary>
  ''' A handler attached to a Completed event must match this signature exactly. The args type fixes
  ''' which Result type the handler can read.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub AccountLoginCompletedEventHandler(ByVal sender As Object, ByVal e As AccountLoginCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub AppendChunkCompletedEventHandler(ByVal sender As Object, ByVal e As AppendChunkCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub AppendChunkGZipCompletedEventHandler(ByVal sender As Object, ByVal e As AppendChunkGZipCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub ClientGetAddInVersionCompletedEventHandler(ByVal sender As Object, ByVal e As ClientGetAddInVersionCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub ClientGetUploadPathCompletedEventHandler(ByVal sender As Object, ByVal e As ClientGetUploadPathCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub ConvertImageCompletedEventHandler(ByVal sender As Object, ByVal e As ConvertImageCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub ConvertImageStatusCompletedEventHandler(ByVal sender As Object, ByVal e As ConvertImageStatusCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub CopyItemsCompletedEventHandler(ByVal sender As Object, ByVal e As CopyItemsCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub CreateFolderCompletedEventHandler(ByVal sender As Object, ByVal e As CreateFolderCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub CutItemsCompletedEventHandler(ByVal sender As Object, ByVal e As CutItemsCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub DeleteItemsCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteItemsCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub DownloadFileCompletedEventHandler(ByVal sender As Object, ByVal e As DownloadFileCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub FaxGetDefaultsCompletedEventHandler(ByVal sender As Object, ByVal e As FaxGetDefaultsCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub FaxSendCompletedEventHandler(ByVal sender As Object, ByVal e As FaxSendCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub FilePropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As FilePropertiesCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub GetClientAppInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetClientAppInfoCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub GetDropBoxDefaultsCompletedEventHandler(ByVal sender As Object, ByVal e As GetDropBoxDefaultsCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub GetELinkDefaultsCompletedEventHandler(ByVal sender As Object, ByVal e As GetELinkDefaultsCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub GetUserParamCompletedEventHandler(ByVal sender As Object, ByVal e As GetUserParamCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub GroupShareAddCompletedEventHandler(ByVal sender As Object, ByVal e As GroupShareAddCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub IndexedItemPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As IndexedItemPropertiesCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub ItemAdvancedPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As ItemAdvancedPropertiesCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub ItemImageCompletedEventHandler(ByVal sender As Object, ByVal e As ItemImageCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub ItemPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As ItemPropertiesCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub ItemThumbnailCompletedEventHandler(ByVal sender As Object, ByVal e As ItemThumbnailCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub ListItemsCompletedEventHandler(ByVal sender As Object, ByVal e As ListItemsCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub ListUserVolumesCompletedEventHandler(ByVal sender As Object, ByVal e As ListUserVolumesCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub LoginCompletedEventHandler(ByVal sender As Object, ByVal e As LoginCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub LogoutCompletedEventHandler(ByVal sender As Object, ByVal e As LogoutCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub PasteCompletedEventHandler(ByVal sender As Object, ByVal e As PasteCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub RenameItemCompletedEventHandler(ByVal sender As Object, ByVal e As RenameItemCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub RequestDocIndexingCompletedEventHandler(ByVal sender As Object, ByVal e As RequestDocIndexingCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub SendDropboxLinkCompletedEventHandler(ByVal sender As Object, ByVal e As SendDropboxLinkCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub SendItemsELinkCompletedEventHandler(ByVal sender As Object, ByVal e As SendItemsELinkCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub SendItemsELinkWithDefaultsCompletedEventHandler(ByVal sender As Object, ByVal e As SendItemsELinkWithDefaultsCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub UploadFileCompletedEventHandler(ByVal sender As Object, ByVal e As UploadFileCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub UserAddCompletedEventHandler(ByVal sender As Object, ByVal e As UserAddCompletedEventArgs)
#End Region
End Namespace
