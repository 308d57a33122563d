''' <summary>
''' Keeps the wizard's pages in order as a typed list over CollectionBase and turns list changes
''' into events on the collection, so one listener can follow every page. Add hooks each page's
''' change and button-state events and re-raises them through the matching collection events, with
''' the page as sender. Changed fires on Add, Insert, setting an item and removal. Added comes from
''' OnInsertComplete, which the base class calls after List.Add and List.Insert. Remove raises
''' ItemRemoved and Changed before the page leaves the list, so handlers still find it there.
''' </summary>
<Serializable(), System.ComponentModel.Designer("System.Windows.Forms.Design.ControlDesigner, System.Design", GetType(System.ComponentModel.Design.IDesigner))> _
Public Class WizardPageCollection
    Inherits System.Collections.CollectionBase

    Default Public Property Item(ByVal index As Int32) As WizardPage
        Get
            Return CType(List(index), WizardPage)
        End Get
        Set(ByVal Value As WizardPage)
            List(index) = Value
            ' The new page's events are not hooked here, only Changed is raised.
            OnChanged(Me, New System.EventArgs)
        End Set
    End Property

    ' Pass the Add call through to the base CollectionBase class.
    ' This raises the events up the chain,   
    Public Function Add(ByVal value As WizardPage) As Int32
        Dim nStore As Int32
        ' If anything throws, the exception is swallowed and nStore is returned as it stands: 0 if
        ' List.Add itself failed, even though 0 is also a valid index.
        Try
            ' List.Add calls OnInsertComplete, so Added fires before the handlers below are
            ' attached and before Changed.
            nStore = List.Add(value)
            AddHandler value.ItemChanged, AddressOf OnChanged
            AddHandler value.FinishButtonStateChange, AddressOf OnFinishButtonStateChange
            AddHandler value.NextButtonStateChange, AddressOf OnNextButtonStateChange
            AddHandler value.CancelButtonStateChange, AddressOf OnCancelButtonStateChange
            AddHandler value.PreviousButtonStateChange, AddressOf OnPreviousButtonStateChange
            OnChanged(Me, New System.EventArgs)
        Catch ex As Exception
        End Try
        Return nStore

    End Function

    Public Function IndexOf(ByVal value As WizardPage) As Int32
        ' Returns -1 when the page is not in the list.
        IndexOf = List.IndexOf(value)
    End Function

    Public Function Contains(ByVal value As WizardPage) As Boolean
        Contains = List.Contains(value)
    End Function

    'Triggers outside the control when a page is added
    Public Event Added(ByVal sender As Object)
    Protected Friend Sub OnAdded(ByVal sender As Object)
        RaiseEvent Added(sender)
    End Sub

    'Triggers outside the control when a collection is changed
    Public Event Changed(ByVal sender As Object, ByVal e As EventArgs)
    Protected Friend Sub OnChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Changed(sender, e)
    End Sub

    'Triggers outside the control when a page is removed
    Public Event ItemRemoved(ByVal sender As Object, ByVal e As EventArgs)
    Protected Friend Sub OnItemRemoved(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ItemRemoved(sender, e)
        RaiseEvent Changed(sender, e)
    End Sub

    Public Event CancelButtonStateChange(ByVal sender As Object, _
                                        ByVal bEnabled As Boolean)
    Protected Friend Sub OnCancelButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
        RaiseEvent CancelButtonStateChange(sender, bEnabled)
    End Sub

    Public Event NextButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
    Protected Friend Sub OnNextButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
        RaiseEvent NextButtonStateChange(sender, bEnabled)
    End Sub

    Public Event PreviousButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
    Protected Friend Sub OnPreviousButtonStateChange(ByVal sender As Object, _
                                                    ByVal bEnabled As Boolean)
        RaiseEvent PreviousButtonStateChange(sender, bEnabled)
    End Sub

    Public Event FinishButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
    Protected Friend Sub OnFinishButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
        RaiseEvent FinishButtonStateChange(sender, bEnabled)
    End Sub

    Public Sub Insert(ByVal index As Int32, ByVal value As WizardPage)
        ' Unlike Add, no page events are hooked, so a page placed by Insert is not forwarded.
        List.Insert(index, value)
        OnChanged(Me, New System.EventArgs)
    End Sub

    'Remove an item from the list
    Public Sub Remove(ByVal value As WizardPage)
        Try
            Dim oPage As Control = Nothing

            Try
                If Not value Is Nothing Then
                    value.Visible = False
                    oPage.Parent.Parent.Controls.Add(value)
                End If
            Catch ex As Exception
            End Try

            ' Raised while the page is still in the list; with Nothing, or a page not in the list,
            ' List.Remove then throws and the outer Catch swallows it after both events have
            ' fired.
            OnItemRemoved(value, New EventArgs)

            List.Remove(value)

            value = Nothing

        Catch ex As Exception
        End Try
    End Sub

    Protected Overrides Sub OnInsertComplete(ByVal index As Int32, _
                            ByVal value As Object)
        ' Fires for both Add and Insert, with the page itself as sender.
        RaiseEvent Added(value)    ' pass the buck here
    End Sub
End Class
