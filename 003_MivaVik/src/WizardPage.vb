' Provides design-time support for the WizardTemplate control and the page type it hosts.
' WizardTemplateDesigner adds designer verbs that create, remove and retype pages, and wraps each
' edit in a designer transaction with component-change notifications so the host treats it as one
' recorded change. It also repaints the control when page selection changes and lets clicks on
' footer buttons reach the control. WizardPage is a panel that holds header captions, a page style
' and four button flags, and each setter raises an event so listeners can react.
' WizardTypeConverter lets code serialization rebuild pages through their parameterless
' constructor.
Option Strict Off
Option Explicit On
Imports System.ComponentModel.Design
Imports System.ComponentModel.Design.Serialization
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Runtime.InteropServices

''' <summary>
''' Designer attached to a WizardTemplate. Every member after the constructor assumes Initialize has
''' already stored the control in m_WizardControl.
''' </summary>
Public Class WizardTemplateDesigner
    Inherits System.Windows.Forms.Design.ControlDesigner


    ''' <summary>
    ''' Set once in Initialize. It is the source of the page list for every verb, for the hit test
    ''' and for AssociatedComponents.
    ''' </summary>
    Private m_WizardControl As WizardTemplate = Nothing
    ''' <summary>
    ''' Created empty in the constructor and filled in Initialize. The Verbs getter relies on the
    ''' position of each verb in this collection.
    ''' </summary>
    Private m_Verbs As DesignerVerbCollection = Nothing
    ''' <summary>
    ''' Whether any page was selected at the last selection change. OnServiceSelectionChange
    ''' compares against it to decide when to repaint.
    ''' </summary>
    Private m_bisOld As Boolean

    Public Sub New()
        MyBase.New()
        m_Verbs = New DesignerVerbCollection
    End Sub

    Public Overrides Sub Initialize(ByVal component As System.ComponentModel.IComponent)
        MyBase.Initialize(component)

        ' The empty Catch means a failure at any step skips the remaining steps silently, so the
        ' designer can end up with no selection handler or with fewer verbs.
        Try
            Dim service As ISelectionService
            service = CType(GetService(GetType(ISelectionService)), ISelectionService)
            AddHandler service.SelectionChanged, AddressOf OnServiceSelectionChange

            ' This must come before the Verbs.Add calls, because each call goes through the Verbs
            ' getter, which reads m_WizardControl.
            m_WizardControl = CType(component, WizardTemplate)


            ' The order of these Add calls fixes the indices: Remove is at 2 and Change Page Type
            ' is at 3, which are the indices the Verbs getter toggles.
            Verbs.Add(New DesignerVerb("&Add Wizard External Page", AddressOf OnAddCommandEXT))
            Verbs.Add(New DesignerVerb("&Add Wizard Internal Page", AddressOf OnAddCommand))
            Verbs.Add(New DesignerVerb("&Remove Selected Wizard Page", AddressOf OnRemoveCommand))
            Verbs.Add(New DesignerVerb("&Change Selected Page Type", AddressOf OnChangePageType))
            Verbs.Add(New DesignerVerb("&About", AddressOf OnShowAbout))
        Catch ex As Exception
        End Try
    End Sub

    'This needs to be overridden so design time users can click the buttons on the footer.
    Protected Overrides Function GetHitTest(ByVal point As System.Drawing.Point) As Boolean
        ' The designer passes a screen point, so it is converted to ButtonPanel client coordinates
        ' before looking for the child control under it.
        Dim btn As Button = DirectCast(m_WizardControl.ButtonPanel.GetChildAtPoint(m_WizardControl.ButtonPanel.PointToClient(point)), Button)
        ' Returning True makes the designer forward the mouse input to the control, so footer
        ' buttons respond to clicks in the designer. Anywhere else, the click selects as usual.
        If Not (btn Is Nothing) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Runs on every selection change in the designer and repaints the template so the selected
    ''' page can be drawn differently.
    ''' </summary>
    Private Sub OnServiceSelectionChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim service As ISelectionService = CType(GetService(GetType(ISelectionService)), ISelectionService)
            Dim bisNew As Boolean = False

            If service Is Nothing Then Exit Sub

            Dim wpTabPage As WizardPage

            ' Scans all pages, so bisNew is True if at least one page is part of the current
            ' selection.
            For Each wpTabPage In m_WizardControl.Pages
                If service.GetComponentSelected(wpTabPage) = True Then bisNew = True
            Next

            ' Repaints while any page is selected, and once more when the state flips. Example:
            ' page selected, then the form, then a button gives True, True/False flip and repaint,
            ' then False equal to False with no repaint.
            If bisNew <> m_bisOld Or bisNew = True Then
                m_bisOld = bisNew
                m_WizardControl.Invalidate()
            End If

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a page with the exterior style. Apart from the style, it follows the same steps as
    ''' OnAddCommand.
    ''' </summary>
    Friend Sub OnAddCommandEXT(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim host As IDesignerHost = CType(GetService(GetType(IDesignerHost)), IDesignerHost)
            Dim changeService As IComponentChangeService = CType(GetService(GetType(IComponentChangeService)), IComponentChangeService)
            ' The transaction and the Changing/Changed pair around the Pages edit let the host
            ' treat the addition as one change of the template.
            Dim t As DesignerTransaction = host.CreateTransaction("Add Item")
            changeService.OnComponentChanging(m_WizardControl, Nothing)
            ' Creating the page through the host gives it a site and a name, so it appears in the
            ' designer and is serialized with the form.
            Dim tp As WizardPage = CType(host.CreateComponent(GetType(WizardPage)), WizardPage)

            Dim strBaseName As String = "New Tab Item "
            Dim nIndex As Integer = 1
            ' Picks the lowest free suffix, compared against each page's Text. Example: if "New
            ' Tab Item 1" and "New Tab Item 2" exist, nIndex ends at 3.
            While ContainsWizardPage(strBaseName & nIndex.ToString())
                nIndex += 1
            End While

            tp.PageStyle = PageStyle.eWPS_Exterior
            tp.Text = strBaseName & nIndex.ToString()
            m_WizardControl.Pages.Add(tp)
            changeService.OnComponentChanged(m_WizardControl, Nothing, Nothing, Nothing)
            t.Commit()
            m_WizardControl.Invalidate(True)
            m_WizardControl.UpdateDesignTimeComponents()

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Switches the current page between interior and exterior style. When there is no current
    ''' page, the only effect is a repaint.
    ''' </summary>
    Friend Sub OnChangePageType(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim t As DesignerTransaction = Nothing
        Try
            Dim host As IDesignerHost = CType(GetService(GetType(IDesignerHost)), IDesignerHost)
            Dim changeService As IComponentChangeService = CType(GetService(GetType(IComponentChangeService)), IComponentChangeService)
            t = host.CreateTransaction("Add Item")

            ' Works on the template's current page, not on the designer selection.
            Dim wpPage As WizardPage = m_WizardControl.CurrentPage

            If wpPage IsNot Nothing Then
                changeService.OnComponentChanging(m_WizardControl.CurrentPage, Nothing)
                If wpPage.PageStyle = PageStyle.eWPS_Exterior Then
                    wpPage.PageStyle = PageStyle.eWPS_Interior
                Else
                    wpPage.PageStyle = PageStyle.eWPS_Exterior
                End If

                changeService.OnComponentChanged(m_WizardControl.CurrentPage, Nothing, Nothing, Nothing)
                t.Commit()
                m_WizardControl.CurrentPage.Invalidate(True)
            End If

            m_WizardControl.Invalidate(True)
            m_WizardControl.UpdateDesignTimeComponents()
        Catch ex As Exception
            ' The message depends on whether pages exist, so an empty template gets a specific
            ' message instead of the exception text.
            If m_WizardControl.Pages.Count > 0 Then
                MsgBox(ex.Message, MsgBoxStyle.Information, System.Windows.Forms.Application.ProductName)
            Else
                MsgBox("There are no Pages to change!", MsgBoxStyle.Information, System.Windows.Forms.Application.ProductName)
            End If
        Finally
            ' With no current page, or after a failed step, the transaction is still open: cancel it.
            If t IsNot Nothing Then t.Cancel()
        End Try
    End Sub

    ''' <summary>
    ''' Adds a page that keeps the interior style set by the WizardPage constructor. The steps
    ''' otherwise match OnAddCommandEXT.
    ''' </summary>
    Friend Sub OnAddCommand(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim host As IDesignerHost = CType(GetService(GetType(IDesignerHost)), IDesignerHost)
            Dim changeService As IComponentChangeService = CType(GetService(GetType(IComponentChangeService)), IComponentChangeService)
            Dim t As DesignerTransaction = host.CreateTransaction("Add Item")
            changeService.OnComponentChanging(m_WizardControl, Nothing)
            Dim tp As WizardPage = CType(host.CreateComponent(GetType(WizardPage)), WizardPage)
            Dim strBaseName As String = "New Tab Item "
            Dim nIndex As Integer = 1
            While ContainsWizardPage(strBaseName & nIndex.ToString())
                nIndex += 1
            End While

            tp.Text = strBaseName & nIndex.ToString()
            m_WizardControl.Pages.Add(tp)
            changeService.OnComponentChanged(m_WizardControl, Nothing, Nothing, Nothing)
            t.Commit()
            m_WizardControl.Invalidate(True)
            m_WizardControl.UpdateDesignTimeComponents()

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub


    ''' <summary>
    ''' Linear search comparing each page's control Text with a case-sensitive =. It returns False
    ''' before Initialize has run.
    ''' </summary>
    Public Function ContainsWizardPage(ByVal name As String) As Boolean
        If m_WizardControl Is Nothing Then Return False

        Dim page As WizardPage
        For Each page In m_WizardControl.Pages
            If (page.Text = name) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Deletes the template's selected pane inside a "Delete Item" transaction.
    ''' </summary>
    Friend Sub OnRemoveCommand(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim host As IDesignerHost = CType(GetService(GetType(IDesignerHost)), IDesignerHost)
            Dim changeService As IComponentChangeService = CType(GetService(GetType(IComponentChangeService)), IComponentChangeService)
            Dim selectionService As ISelectionService = CType(GetService(GetType(ISelectionService)), ISelectionService)
            ' Uses SelectedPane rather than CurrentPage. With no selected pane it only shows a
            ' message and opens no transaction.
            Dim page As WizardPage = m_WizardControl.SelectedPane

            If page Is Nothing Then
                MsgBox("WizardTemplate: OnRemoveCommand: Nothing")
                Exit Sub
            End If

            Dim t As DesignerTransaction = host.CreateTransaction("Delete Item")
            changeService.OnComponentChanging(m_WizardControl, Nothing)
            ' The page is taken out of Pages before the host destroys it, so the template never
            ' keeps a destroyed component in its list.
            m_WizardControl.Pages.Remove(page)
            host.DestroyComponent(page)
            changeService.OnComponentChanged(m_WizardControl, Nothing, Nothing, Nothing)
            t.Commit()
            ' Refreshes the displayed page only when some remain, so DisplayCurrentPage is never
            ' called on an empty list.
            If m_WizardControl.Pages.Count > 0 Then m_WizardControl.DisplayCurrentPage()

        Catch ex As Exception
            If m_WizardControl.Pages.Count > 0 Then
                MsgBox(ex.Message, MsgBoxStyle.Information, System.Windows.Forms.Application.ProductName)
            Else
                MsgBox("There are no Pages to remove!", MsgBoxStyle.Information, System.Windows.Forms.Application.ProductName)
            End If
        End Try
    End Sub

    Protected Sub OnShowAbout(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Shows the dialog modally and disposes it once ShowDialog returns.
        Dim sBox As About = New About()
        sBox.IsCallingAssembly = True
        sBox.ShowDialog()
        sBox.Dispose()
    End Sub


    ''' <summary>
    ''' Exposing the pages as associated components lets the designer handle them together with the
    ''' template, for example when copying it.
    ''' </summary>
    Public Overrides ReadOnly Property AssociatedComponents() As System.Collections.ICollection
        Get
            Return m_WizardControl.Pages
        End Get
    End Property

    <ComVisibleAttribute(True)> _
    Public Overrides ReadOnly Property Verbs() As DesignerVerbCollection
        Get
            'Need to disable the Remove and Change Page Type commands if there are no pages
            Try
                ' Runs on every read, so the Remove and Change Page Type verbs follow the current
                ' page count. The Try also covers reads made while Initialize has added fewer than
                ' four verbs.
                If m_WizardControl.InternalItemCount() = 0 Then
                    m_Verbs(2).Enabled = False
                    m_Verbs(3).Enabled = False
                Else
                    m_Verbs(3).Enabled = True
                    m_Verbs(2).Enabled = True
                End If
            Catch ex As Exception

            End Try
            Return m_Verbs
        End Get
    End Property
End Class

''' <summary>
''' Class constitutes a container class for a 'Page' of the wizard
''' </summary>
''' <remarks>
''' The current class is a container class for a page to be used in the navigation
''' wizard framework named WizardTemplate. This class exposes common properties
''' operations and events.
''' </remarks>
<Serializable(), ToolboxBitmap(GetType(WizardPage))> _
<System.ComponentModel.TypeConverter(GetType(WizardTypeConverter))> _
Public Class WizardPage
    Inherits System.Windows.Forms.Panel
    ''' <summary>
    ''' m_sText and m_sSubText back HeaderCaption and SubHeaderCaption. They are separate from the
    ''' control's Text, which is what ContainsWizardPage compares.
    ''' </summary>
    Private m_bSelected As Boolean
    Private m_sText As String
    Private m_sSubText As String
    Private m_bVisible As Boolean
    Private m_PageStyle As PageStyle
    Private m_bHasPreviousButton As Boolean
    Private m_bHasNextButton As Boolean
    Private m_bHasFinishButton As Boolean
    Private m_bHasCancelButton As Boolean
    ''' <summary>
    ''' A new page starts interior and hidden, with only the Cancel button flag on.
    ''' </summary>
    Public Sub New()
        m_bSelected = False
        m_sText = "Wizard Item"
        m_sSubText = "Panel Item"
        m_bVisible = False
        m_PageStyle = MivaVik.PageStyle.eWPS_Interior
        m_bHasPreviousButton = False
        m_bHasNextButton = False
        m_bHasFinishButton = False
        m_bHasCancelButton = True
    End Sub

    <System.ComponentModel.Description("Main Header caption for pages with interior Pagestyle")> _
    Public Property HeaderCaption() As String
        Get
            Return m_sText
        End Get
        Set(ByVal Value As String)
            m_sText = Value
            ' Raised on every assignment, even when the value is unchanged.
            OnItemChanged(Me, New System.EventArgs)
        End Set
    End Property

    <System.ComponentModel.Description("Sub header caption for pages with interior Pagestyle")> _
    Public Property SubHeaderCaption() As String
        Get
            Return m_sSubText
        End Get
        Set(ByVal Value As String)
            m_sSubText = Value
            OnItemChanged(Me, New System.EventArgs)
        End Set
    End Property

    <System.ComponentModel.Description("Sets the page Style (Interior or Exterior)")> _
    Public Property PageStyle() As MivaVik.PageStyle
        Get
            Return m_PageStyle
        End Get
        Set(ByVal Value As MivaVik.PageStyle)
            m_PageStyle = Value
            OnItemChanged(Me, New System.EventArgs)
        End Set
    End Property

    ''' <summary>
    ''' Each button setter stores the flag and then raises its event with the new value, so a
    ''' handler can read either the argument or the property.
    ''' </summary>
    <System.ComponentModel.Description("Enables/Disables The Next Button")> _
    Public Property HasNextButton() As Boolean
        Get
            Return m_bHasNextButton
        End Get
        Set(ByVal Value As Boolean)
            m_bHasNextButton = Value
            OnNextButtonStateChange(Me, Value)
        End Set
    End Property

    <System.ComponentModel.Description("Enables/Disables The Previous Button")> _
    Public Property HasPreviousButton() As Boolean
        Get
            Return m_bHasPreviousButton
        End Get
        Set(ByVal Value As Boolean)
            m_bHasPreviousButton = Value
            OnPreviousButtonStateChange(Me, Value)
        End Set
    End Property

    <System.ComponentModel.Description("Enables/Disables The Finish Button")> _
    Public Property HasFinishButton() As Boolean
        Get
            Return m_bHasFinishButton
        End Get
        Set(ByVal Value As Boolean)
            m_bHasFinishButton = Value
            OnFinishButtonStateChange(Me, Value)
        End Set
    End Property

    <System.ComponentModel.Description("Enables/Disables The Cancel Button")> _
    Public Property HasCancelButton() As Boolean
        Get
            Return m_bHasCancelButton
        End Get
        Set(ByVal Value As Boolean)
            m_bHasCancelButton = Value
            OnCancelButtonStateChange(Me, Value)
        End Set
    End Property

    ''' <summary>
    ''' Raised by the HeaderCaption, SubHeaderCaption and PageStyle setters.
    ''' </summary>
    Public Event ItemChanged(ByVal sender As Object, ByVal e As EventArgs)
    Protected Friend Sub OnItemChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ItemChanged(sender, e)
    End Sub
    Public Event CancelButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
    Protected Friend Sub OnCancelButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
        RaiseEvent CancelButtonStateChange(sender, bEnabled)
    End Sub
    Public Event NextButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
    Protected Friend Sub OnNextButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
        RaiseEvent NextButtonStateChange(sender, bEnabled)
    End Sub
    Public Event PreviousButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
    Protected Friend Sub OnPreviousButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
        RaiseEvent PreviousButtonStateChange(sender, bEnabled)
    End Sub
    Public Event FinishButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
    Protected Friend Sub OnFinishButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
        RaiseEvent FinishButtonStateChange(sender, bEnabled)
    End Sub


    ''' <summary>
    ''' Resets any Dock value to None. Example: setting Fill calls this method, the reset to None
    ''' calls it again, and that second call finds Dock already None, so it stops. The base method
    ''' is not called.
    ''' </summary>
    Protected Overrides Sub OnDockChanged(ByVal e As EventArgs)
        Me.Dock = DockStyle.None
    End Sub
End Class

''' <summary>
''' Serves the TypeConverter attribute on WizardPage so the code serializer can write the creation
''' of a page.
''' </summary>
Friend Class WizardTypeConverter
    Inherits System.ComponentModel.TypeConverter
    Public Overloads Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destType As System.Type) As Boolean
        If (destType Is GetType(InstanceDescriptor)) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destType)
    End Function

    Public Overloads Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destType As System.Type) As Object
        If (destType Is GetType(InstanceDescriptor) AndAlso TypeOf (value) Is WizardPage) Then
            ' Looks up the public constructor that takes no arguments.
            Dim ci As System.Reflection.ConstructorInfo = GetType(WizardPage).GetConstructor(New System.Type() {})

            ' False marks the descriptor as incomplete, so the serializer writes the page's
            ' properties as separate statements after the constructor call.
            Return New InstanceDescriptor(ci, New Object() {}, False)
        End If
        Return MyBase.ConvertTo(context, culture, value, destType)

    End Function
End Class
