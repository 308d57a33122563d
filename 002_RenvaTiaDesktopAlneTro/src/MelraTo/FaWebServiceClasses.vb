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
      ' The base constructor takes exception, cancelled and userState in that order and exposes
      ' them as Error, Cancelled and UserState. The results array is the only argument this class
      ' keeps for itself.
      MyBase.New(exception, cancelled, userState)
      ' The array is stored by reference, so any later writes to it by the caller change what
      ' Result returns.
      _results = results
    End Sub

    ''' <summary>
    ''' AsyncCompletedEventArgs has no Result of its own, so each args class adds one, typed to its
    ''' web method's return. If a call succeeded but the results array is Nothing or empty, the
    ''' index below throws NullReferenceException or IndexOutOfRangeException, because the check
    ''' before it looks only at Error and Cancelled.
    ''' </summary>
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
    ''' <summary>
    ''' Every constructor in this region takes the same four arguments in the same order. Code that
    ''' raises these events can therefore pass the same results, error, cancelled and state set to
    ''' any of them; only the Result type differs.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      ' UserState is handed back untouched. When several ConvertImage calls run at once, this is
      ' what lets a handler match a completion to the call that started it.
      MyBase.New(exception, cancelled, userState)
      ' Neither the length nor the contents of the array are checked here. An array with no
      ' element 0 fails only later, when Result is read.
      _results = results
    End Sub

    ''' <summary>
    ''' Typed as ConvertImageResult, so a handler can use the value without a cast of its own.
    ''' </summary>
    Public ReadOnly Property Result() As ConvertImageResult
      Get
        ' Reading Result after a failed or cancelled conversion throws rather than returning
        ' Nothing.
        RaiseExceptionIfNecessary()
        ' A Nothing in element 0 passes through the cast unchanged. A handler can therefore get
        ' Nothing even when Error is empty and Cancelled is False, and should test the value
        ' before using it.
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
    ''' <summary>
    ''' Friend, like every constructor in this region, so code outside this assembly can only
    ''' receive these args in a handler, never build them.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      ' Passing the exception up is what later makes Error non-empty, so that
      ' RaiseExceptionIfNecessary throws when Result is read.
      MyBase.New(exception, cancelled, userState)
      ' Nothing here is cached or computed. Each read of Result repeats the error check and the
      ' cast on this same array, with no further service call.
      _results = results
    End Sub

    Public ReadOnly Property Result() As ConvertImageStatusResult
      Get
        ' A failed status call throws here, so a handler that only reports the failure should read
        ' e.Error instead of Result.
        RaiseExceptionIfNecessary()
        ' If element 0 holds a different type, this throws InvalidCastException rather than
        ' returning Nothing, because CType does not fall back the way TryCast does.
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
    ''' <summary>
    ''' The cancelled flag passed here decides whether Result later throws InvalidOperationException
    ''' instead of returning the fax defaults.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      ' With exception Nothing and cancelled False, RaiseExceptionIfNecessary does nothing, and
      ' Result goes straight to the array.
      MyBase.New(exception, cancelled, userState)
      ' The field is assigned only here, so Result always reads the array passed at construction.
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
    ''' <summary>
    ''' Nothing in this class changes after construction. Several handlers reading the same instance
    ''' in turn therefore all see the same Result.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub

    Public ReadOnly Property Result() As FaxSendResult
      Get
        ' A cancelled or failed send throws here, so Result never exposes a half-filled
        ' FaxSendResult from an unsuccessful call.
        RaiseExceptionIfNecessary()
        ' Example: if the send ended with an exception, Error holds it. The line above then throws
        ' a TargetInvocationException whose InnerException is that exception, and this cast never
        ' runs.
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
    ''' <summary>
    ''' The results array is stored before any handler can see these args, so Result never reads an
    ''' unset field.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub

    Public ReadOnly Property Result() As FilePropertiesResult
      Get
        ' Throws when the properties request failed or was cancelled. Check Error first to avoid
        ' an exception inside the handler.
        RaiseExceptionIfNecessary()
        ' Only element 0 is read. If the results array carries more than one value, the rest are
        ' never reached through this class.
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
    ''' <summary>
    ''' The userState given here is what UserState returns. It is how a handler can tell which
    ''' parameter request this completion answers when several are pending.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub

    Public ReadOnly Property Result() As UserParamResult
      Get
        ' Throws on failure or cancellation, so callers that treat a missing parameter as a
        ' default must catch here or test Error first.
        RaiseExceptionIfNecessary()
        ' Once the error check has passed, only the cast can fail, with InvalidCastException if
        ' element 0 holds a foreign type.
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
    ''' <summary>
    ''' These args differ from SendItemsELinkCompletedEventArgs only in their Result type:
    ''' SendElinkListResult here, SendElinkResult there.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub

    Public ReadOnly Property Result() As SendElinkListResult
      Get
        ' The link list result is available only after a successful call. A failed or cancelled
        ' send throws here.
        RaiseExceptionIfNecessary()
        ' Because each delegate names its own args class, one handler cannot serve both
        ' SendItemsELink variants. The two classes share only their base.
        Return CType(_results(0), SendElinkListResult)
      End Get
    End Property
  End Class

  ' Event arguments of the other asynchronous calls, in the same pattern.

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class AppendChunkCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    ''' <summary>
    ''' Holds only the results array. Error, Cancelled and UserState live in the base class.
    ''' </summary>
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    ''' <summary>
    ''' AppendChunk, AppendChunkGZip and UploadFile all complete with UploadFileResult. Code that
    ''' reads the result can be shared across the three handlers, even though their args classes
    ''' differ.
    ''' </summary>
    Public ReadOnly Property Result() As UploadFileResult
      Get
        RaiseExceptionIfNecessary()
        ' As in the classes above, a successful call whose element 0 is Nothing yields Nothing
        ' here.
        Return CType(_results(0), UploadFileResult)
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Carries DesignerCategory and DebuggerStepThrough but no GeneratedCode attribute, like every
  ''' class from AppendChunkCompletedEventArgs to the end of the region. The debugger still steps
  ''' over its members.
  ''' </summary>
  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class AppendChunkGZipCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      ' Stored without a copy, exactly as in AppendChunkCompletedEventArgs, whose layout this
      ' class matches field for field.
      _results = results
    End Sub
    ''' <summary>
    ''' Same result type as the AppendChunk args; only the args class and its delegate differ.
    ''' </summary>
    Public ReadOnly Property Result() As UploadFileResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), UploadFileResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class ClientGetAddInVersionCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    ''' <summary>
    ''' Here the Result type is the method name plus Result. ItemAdvancedProperties, FaxGetDefaults
    ''' and RequestDocIndexing shorten their type names instead, which matters when searching for a
    ''' call's result type.
    ''' </summary>
    Public ReadOnly Property Result() As ClientGetAddInVersionResult
      Get
        RaiseExceptionIfNecessary()
        ' Throws InvalidCastException if element 0 holds anything other than a
        ' ClientGetAddInVersionResult or Nothing.
        Return CType(_results(0), ClientGetAddInVersionResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class ClientGetUploadPathCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    Public ReadOnly Property Result() As ClientGetUploadPathResult
      Get
        ' The check runs on every read. A handler that reads Result inside a Try block therefore
        ' also catches the wrapped Error there.
        RaiseExceptionIfNecessary()
        Return CType(_results(0), ClientGetUploadPathResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class CopyItemsCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    ''' <summary>
    ''' Nothing checks that exception and cancelled agree. If both are set,
    ''' RaiseExceptionIfNecessary reports the exception, as a TargetInvocationException, before it
    ''' looks at Cancelled.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    Public ReadOnly Property Result() As CopyItemsResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), CopyItemsResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class CreateFolderCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      ' The reference is kept as passed in, and nothing in this class writes to the array.
      _results = results
    End Sub
    Public ReadOnly Property Result() As CreateFolderResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), CreateFolderResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class CutItemsCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    ''' <summary>
    ''' CutItems and Paste complete through separate args classes with separate result types,
    ''' CutItemsResult and PasteResult.
    ''' </summary>
    Public ReadOnly Property Result() As CutItemsResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), CutItemsResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class DeleteItemsCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    Public ReadOnly Property Result() As DeleteItemsResult
      Get
        ' Example: a delete that was cancelled with no error makes this line throw
        ' InvalidOperationException, so the cast below is never reached.
        RaiseExceptionIfNecessary()
        Return CType(_results(0), DeleteItemsResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class DownloadFileCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    ''' <summary>
    ''' Whatever the download returns reaches the handler only through element 0 of this array.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    Public ReadOnly Property Result() As DownloadFileResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), DownloadFileResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class GetClientAppInfoCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    ''' <summary>
    ''' The property has no setter, so a handler cannot replace the value that later readers of the
    ''' same args will see.
    ''' </summary>
    Public ReadOnly Property Result() As GetClientAppInfoResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), GetClientAppInfoResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class GetDropBoxDefaultsCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    Public ReadOnly Property Result() As GetDropBoxDefaultsResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), GetDropBoxDefaultsResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class GetELinkDefaultsCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    ''' <summary>
    ''' GetDropBoxDefaults and GetELinkDefaults each return their own defaults type, so the two
    ''' completions cannot be read through one shared handler.
    ''' </summary>
    Public ReadOnly Property Result() As GetELinkDefaultsResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), GetELinkDefaultsResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class GroupShareAddCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      ' The error passed here is rethrown wrapped, not as is, when Result is read. Catch
      ' TargetInvocationException and inspect InnerException, or read Error directly.
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    Public ReadOnly Property Result() As GroupShareAddResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), GroupShareAddResult)
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Four property-style calls complete through separate classes: FileProperties, ItemProperties,
  ''' IndexedItemProperties and ItemAdvancedProperties. Each has its own result type.
  ''' </summary>
  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class IndexedItemPropertiesCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    Public ReadOnly Property Result() As IndexedItemPropertiesResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), IndexedItemPropertiesResult)
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Named for ItemAdvancedProperties, but its Result returns ItemAdvPropertiesResult, the shorter
  ''' type name.
  ''' </summary>
  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class ItemAdvancedPropertiesCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    Public ReadOnly Property Result() As ItemAdvPropertiesResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), ItemAdvPropertiesResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class ItemImageCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    ''' <summary>
    ''' ItemImageResult is also the Result type of ItemThumbnailCompletedEventArgs, so code that
    ''' consumes the image result can serve both completions.
    ''' </summary>
    Public ReadOnly Property Result() As ItemImageResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), ItemImageResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class ItemPropertiesCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    Public ReadOnly Property Result() As ItemPropertiesResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), ItemPropertiesResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class ItemThumbnailCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    ''' <summary>
    ''' Same type as ItemImage's Result. Only the args class tells a handler which of the two calls
    ''' completed.
    ''' </summary>
    Public ReadOnly Property Result() As ItemImageResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), ItemImageResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class ListItemsCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    ''' <summary>
    ''' Success, failure and cancellation all pass through this one constructor. They are told apart
    ''' only by the exception and cancelled arguments.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    Public ReadOnly Property Result() As ListItemsResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), ListItemsResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class ListUserVolumesCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    Public ReadOnly Property Result() As ListUserVolumesResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), ListUserVolumesResult)
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Both this class and AccountLoginCompletedEventArgs return LoginResult, but they are separate
  ''' types with separate delegates.
  ''' </summary>
  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class LoginCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    Public ReadOnly Property Result() As LoginResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), LoginResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class LogoutCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    ''' <summary>
    ''' LogoutResult, like the login result, is available only when Error is empty and Cancelled is
    ''' False.
    ''' </summary>
    Public ReadOnly Property Result() As LogoutResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), LogoutResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class PasteCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    Public ReadOnly Property Result() As PasteResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), PasteResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class RenameItemCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    Public ReadOnly Property Result() As RenameItemResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), RenameItemResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class RequestDocIndexingCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    ''' <summary>
    ''' Named for RequestDocIndexing, but typed DocIndexingResult, without the Request prefix.
    ''' </summary>
    Public ReadOnly Property Result() As DocIndexingResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), DocIndexingResult)
      End Get
    End Property
  End Class

  ''' <summary>
  ''' SendDropboxLink and SendItemsELink both return SendElinkResult, so their handlers can share
  ''' code that reads the result.
  ''' </summary>
  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class SendDropboxLinkCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    Public ReadOnly Property Result() As SendElinkResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), SendElinkResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class SendItemsELinkCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    Public ReadOnly Property Result() As SendElinkResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), SendElinkResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class UploadFileCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    ''' <summary>
    ''' The third args class typed to UploadFileResult, after the two AppendChunk variants.
    ''' </summary>
    Public ReadOnly Property Result() As UploadFileResult
      Get
        RaiseExceptionIfNecessary()
        Return CType(_results(0), UploadFileResult)
      End Get
    End Property
  End Class

  <DesignerCategory("code"), System.Diagnostics.DebuggerStepThrough()> _
  Public Class UserAddCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Private _results() As Object
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
      MyBase.New(exception, cancelled, userState)
      _results = results
    End Sub
    Public ReadOnly Property Result() As UserAddResult
      Get
        ' As in every class of this region, the check comes before the index, so a failed call
        ' never touches the array.
        RaiseExceptionIfNecessary()
        Return CType(_results(0), UserAddResult)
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

  ''' <summary>
  ''' Paired with AppendChunkCompletedEventArgs. The sender is typed Object, so a handler must cast
  ''' it to reach the object that raised the event.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub AppendChunkCompletedEventHandler(ByVal sender As Object, ByVal e As AppendChunkCompletedEventArgs)

  ''' <summary>
  ''' A separate delegate for the GZip variant, even though its args expose the same
  ''' UploadFileResult.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub AppendChunkGZipCompletedEventHandler(ByVal sender As Object, ByVal e As AppendChunkGZipCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub ClientGetAddInVersionCompletedEventHandler(ByVal sender As Object, ByVal e As ClientGetAddInVersionCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub ClientGetUploadPathCompletedEventHandler(ByVal sender As Object, ByVal e As ClientGetUploadPathCompletedEventArgs)

  ''' <summary>
  ''' ConvertImage and ConvertImageStatus have separate delegates and args. The status handler reads
  ''' ConvertImageStatusResult, not ConvertImageResult.
  ''' </summary>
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

  ''' <summary>
  ''' The handler is a Sub and returns nothing to the raiser, so any outcome has to be acted on
  ''' inside the handler itself.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub DeleteItemsCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteItemsCompletedEventArgs)

  ''' <summary>
  ''' The DownloadFile handler gets its DownloadFileResult only through e.Result, after the same
  ''' error check as every args class.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub DownloadFileCompletedEventHandler(ByVal sender As Object, ByVal e As DownloadFileCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub FaxGetDefaultsCompletedEventHandler(ByVal sender As Object, ByVal e As FaxGetDefaultsCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub FaxSendCompletedEventHandler(ByVal sender As Object, ByVal e As FaxSendCompletedEventArgs)

  ''' <summary>
  ''' FilePropertiesResult, read through e.Result here, is a different type from
  ''' ItemPropertiesResult.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub FilePropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As FilePropertiesCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub GetClientAppInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetClientAppInfoCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub GetDropBoxDefaultsCompletedEventHandler(ByVal sender As Object, ByVal e As GetDropBoxDefaultsCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub GetELinkDefaultsCompletedEventHandler(ByVal sender As Object, ByVal e As GetELinkDefaultsCompletedEventArgs)

  ''' <summary>
  ''' The GetUserParam handler receives UserParamResult through e.Result.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub GetUserParamCompletedEventHandler(ByVal sender As Object, ByVal e As GetUserParamCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub GroupShareAddCompletedEventHandler(ByVal sender As Object, ByVal e As GroupShareAddCompletedEventArgs)

  ''' <summary>
  ''' Code that takes AsyncCompletedEventArgs can read Error, Cancelled and UserState from any of
  ''' these args. It cannot reach Result without first casting to the concrete class.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub IndexedItemPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As IndexedItemPropertiesCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub ItemAdvancedPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As ItemAdvancedPropertiesCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub ItemImageCompletedEventHandler(ByVal sender As Object, ByVal e As ItemImageCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub ItemPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As ItemPropertiesCompletedEventArgs)

  ''' <summary>
  ''' Distinct from ItemImageCompletedEventHandler, although both args classes yield
  ''' ItemImageResult. Because the e parameter types differ, a method written for one delegate does
  ''' not match the other.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub ItemThumbnailCompletedEventHandler(ByVal sender As Object, ByVal e As ItemThumbnailCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub ListItemsCompletedEventHandler(ByVal sender As Object, ByVal e As ListItemsCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub ListUserVolumesCompletedEventHandler(ByVal sender As Object, ByVal e As ListUserVolumesCompletedEventArgs)

  ''' <summary>
  ''' LoginCompletedEventHandler and AccountLoginCompletedEventHandler take different args classes
  ''' that both return LoginResult.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub LoginCompletedEventHandler(ByVal sender As Object, ByVal e As LoginCompletedEventArgs)

  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub LogoutCompletedEventHandler(ByVal sender As Object, ByVal e As LogoutCompletedEventArgs)

  ''' <summary>
  ''' PasteResult appears only in PasteCompletedEventArgs, so this is the only delegate whose
  ''' handler receives it.
  ''' </summary>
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

  ''' <summary>
  ''' The only delegate here whose args yield SendElinkListResult.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub SendItemsELinkWithDefaultsCompletedEventHandler(ByVal sender As Object, ByVal e As SendItemsELinkWithDefaultsCompletedEventArgs)

  ''' <summary>
  ''' The UploadFile handler reads the same UploadFileResult as the two AppendChunk handlers.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub UploadFileCompletedEventHandler(ByVal sender As Object, ByVal e As UploadFileCompletedEventArgs)

  ''' <summary>
  ''' The last delegate of the set. Each args class in the region above has exactly one delegate
  ''' here naming it as e, listed alphabetically.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "2.0.50727.1433")> _
  Public Delegate Sub UserAddCompletedEventHandler(ByVal sender As Object, ByVal e As UserAddCompletedEventArgs)
#End Region
End Namespace
