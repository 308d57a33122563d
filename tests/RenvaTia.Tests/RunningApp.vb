Imports System.Threading
''' <summary>
''' The program as it runs after a start with alice's remembered credentials: an FAAppContext built
''' and run by Application.Run on a UI thread of its own, as Main does. Tests send their steps to that
''' thread and answer the dialogs it opens.
''' </summary>
Public NotInheritable Class RunningApp
    Private Shared _ui As SynchronizationContext
    Private Shared _thread As Thread

    Public Shared ReadOnly Property Context As FAAppContext
        Get
            If _thread Is Nothing OrElse Not _thread.IsAlive Then Start()
            Return FAAppContext.CurrentContext
        End Get
    End Property

    ''' <summary>Whether the program's message loop still runs.</summary>
    Public Shared ReadOnly Property Running As Boolean
        Get
            Return _thread IsNot Nothing AndAlso _thread.IsAlive
        End Get
    End Property

    Private Shared Sub Start()
        StubServer.Login()
        Registry.CurrentUser.CreateSubKey(FAAppContext.RegistryRootKey).SetValue("Has Run Setup Wizard", 1)
        FAGlobalStore.GetLoginToken(AddressOf RememberAlice, True)
        Dim ready As New ManualResetEvent(False)
        _thread = New Thread(Sub()
                                 Dim app As New FAAppContext()
                                 _ui = SynchronizationContext.Current
                                 ready.Set()
                                 Application.Run(app)
                             End Sub)
        _thread.SetApartmentState(ApartmentState.STA)
        _thread.IsBackground = True
        _thread.Start()
        ready.WaitOne()
    End Sub

    Private Shared Function RememberAlice(ByRef userName As String, ByRef password As String, ByRef storeUserName As Boolean, ByRef storePassword As Boolean, ByVal lastException As Exception) As DialogResult
        userName = "alice" : password = "secret" : storeUserName = True : storePassword = True
        Return DialogResult.OK
    End Function

    ''' <summary>Runs a step on the UI thread and waits for it, at most 30 seconds.</summary>
    Public Shared Function Send(Of T)(ByVal fn As Func(Of T)) As T
        Dim result As T = Nothing
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEvent(False)
        Post(Sub()
                 Try
                     result = fn()
                 Catch ex As Exception
                     failure = ex
                 End Try
                 done.Set()
             End Sub)
        If Not done.WaitOne(30000) Then Throw New TimeoutException("The program's UI thread did not run a step")
        If failure IsNot Nothing Then Throw New InvalidOperationException(failure.Message, failure)
        Return result
    End Function

    ''' <summary>Starts a step on the UI thread that may open a modal dialog, without waiting.</summary>
    Public Shared Sub Post(ByVal action As Action)
        Dim unused As FAAppContext = Context
        _ui.Post(Sub(s) action(), Nothing)
    End Sub

    ''' <summary>Waits for a visible modal dialog of type T (a MessageBox is a Form under Mono) and returns it.</summary>
    Public Shared Function Dialog(Of T As Form)(Optional ByVal typeName As String = Nothing, Optional ByVal seconds As Integer = 20) As T
        Dim deadline As Date = Now.AddSeconds(seconds)
        Do
            Dim found As T = Send(Function() Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso (typeName Is Nothing OrElse f.GetType().Name = typeName)))
            If found IsNot Nothing Then Return found
            Thread.Sleep(100)
        Loop While Now < deadline
        Throw New TimeoutException("No dialog " & GetType(T).Name & "; open: " & String.Join(", ", Send(Function() Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType().Name & If(f.Visible, "+", "")).ToArray())))
    End Function

    ''' <summary>Waits for a message box and closes it, returning its text.</summary>
    Public Shared Function MessageBoxText(Optional ByVal result As DialogResult = DialogResult.OK) As String
        Dim box As Form = Dialog(Of Form)("MessageBoxForm")
        Return Send(Function()
                        Dim text As String = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                        box.DialogResult = result
                        Return text
                    End Function)
    End Function

    ''' <summary>Sets the named controls of a dialog (text or check state) and clicks its OK button.</summary>
    Public Shared Sub Answer(ByVal dialog As Form, ParamArray ByVal values() As Object)
        Send(Function()
                 For i As Integer = 0 To values.Length - 1 Step 2
                     Dim c As Control = dialog.Controls.Find(CStr(values(i)), True).Single()
                     If TypeOf c Is CheckBox Then
                         CType(c, CheckBox).Checked = CBool(values(i + 1))
                     ElseIf TypeOf c Is RadioButton Then
                         CType(c, RadioButton).Checked = CBool(values(i + 1))
                     Else
                         c.Text = CStr(values(i + 1))
                     End If
                 Next
                 Return True
             End Function)
        Post(Sub() CType(dialog.Controls.Find("btnOk", True).Single(), Button).PerformClick())
    End Sub

    ''' <summary>Clicks an item of the tray icon's menu.</summary>
    Public Shared Sub Tray(ByVal itemText As String)
        Post(Sub() Context.operationHandlerForm.NotifyContextMenu.Items.OfType(Of ToolStripItem)().Single(Function(i) i.Text = itemText).PerformClick())
    End Sub

    ''' <summary>Waits until the condition holds.</summary>
    Public Shared Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20) As Boolean
        Dim deadline As Date = Now.AddSeconds(seconds)
        While Not condition()
            If Now > deadline Then Return False
            Thread.Sleep(100)
        End While
        Return True
    End Function
End Class
