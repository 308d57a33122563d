''' <summary>
''' Hosts the wizard's pages above a button panel (Back, Next, Finish, Cancel) and shows one page
''' at a time. Interior pages sit below a header with the page captions and the banner image;
''' exterior pages fill the whole area above the buttons.
''' </summary>
<System.ComponentModel.Designer(GetType(WizardTemplateDesigner))> _
Public Class WizardTemplate
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Interior pages start this many pixels from the top. OnPaint draws the captions, the banner
    ''' and the separator line in this band.
    ''' </summary>
    Private Const HeaderHeight As Integer = 56
    Private WithEvents m_Pages As New WizardPageCollection
    ''' <summary>
    ''' -1 means no page has been shown yet. OnLoad then replaces it with StartItemIndex.
    ''' </summary>
    Private m_iCurrent As Integer = -1
    Private m_iStartItem As Integer
    Private m_BannerImage As Image
    Private WithEvents m_ButtonPanel As New Panel
    Private WithEvents btnBack As New Button
    Private WithEvents btnNext As New Button
    Private WithEvents btnFinish As New Button
    Private WithEvents btnCancel As New Button

    Public Event CancelClick()
    Public Event FinishClick()
    ''' <summary>
    ''' Raised after Next has moved on, so CurrentPage is already the page passed in.
    ''' </summary>
    Public Event OnMoveNext(ByVal NextWizPanel As WizardPage)

    Public Sub New()
        MyBase.New()
        Dim btn As Button
        ' The four buttons start at 536 - 324 = 212 and sit 81 apart: 212, 293, 374 and 455. The
        ' last one ends at 530.
        Dim nLeft As Integer = 536 - 4 * 81
        m_ButtonPanel.Name = "ButtonPanel"
        m_ButtonPanel.Size = New Size(536, 40)
        m_ButtonPanel.Dock = DockStyle.Bottom
        For Each btn In New Button() {btnBack, btnNext, btnFinish, btnCancel}
            btn.Bounds = New Rectangle(nLeft, 9, 75, 23)
            ' The Right anchor keeps the buttons at the panel's right edge when the control is
            ' resized.
            btn.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            ' Each button stays disabled until a page is displayed and UpdateButtons takes its
            ' state from that page.
            btn.Enabled = False
            m_ButtonPanel.Controls.Add(btn)
            nLeft += 81
        Next
        btnBack.Name = "btnBack" : btnBack.Text = "< &Back"
        btnNext.Name = "btnNext" : btnNext.Text = "&Next >"
        btnFinish.Name = "btnFinish" : btnFinish.Text = "&Finish"
        btnCancel.Name = "btnCancel" : btnCancel.Text = "Cancel"
        Controls.Add(m_ButtonPanel)
        Size = New Size(536, 341)
        ' ResizeRedraw repaints the whole control on resize, so the header and the banner follow
        ' the new width.
        SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

    Public ReadOnly Property ButtonPanel() As Panel
        Get
            Return m_ButtonPanel
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Pages() As WizardPageCollection
        Get
            Return m_Pages
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property CurrentPage() As WizardPage
        Get
            If m_iCurrent < 0 Or m_iCurrent >= m_Pages.Count Then Return Nothing
            Return m_Pages(m_iCurrent)
        End Get
    End Property

    ''' <summary>
    ''' The page the designer's Remove verb acts on: the one on show.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property SelectedPane() As WizardPage
        Get
            Return CurrentPage
        End Get
    End Property

    <System.ComponentModel.Description("Image drawn at the right of the header of interior pages")> _
    Public Property BannerImage() As Image
        Get
            Return m_BannerImage
        End Get
        Set(ByVal Value As Image)
            m_BannerImage = Value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Description("Index of the page shown when the wizard loads")> _
    Public Property StartItemIndex() As Integer
        Get
            Return m_iStartItem
        End Get
        Set(ByVal Value As Integer)
            ' The value is not checked here. DisplayCurrentPage clamps it, so 7 with three pages
            ' shows page 2.
            m_iStartItem = Value
        End Set
    End Property

    Public Function InternalItemCount() As Integer
        Return m_Pages.Count
    End Function

    ''' <summary>
    ''' Shows the page at index (0 is the first); an index outside Pages is ignored.
    ''' </summary>
    Public Sub GotoPage(ByVal index As Integer)
        ' An index outside Pages does nothing, so Back on the first page (index -1) does nothing.
        If index < 0 Or index >= m_Pages.Count Then Exit Sub
        m_iCurrent = index
        DisplayCurrentPage()
    End Sub

    ''' <summary>
    ''' Shows the current page in the place its PageStyle gives it, hides the others and sets
    ''' the buttons from the page's Has...Button properties.
    ''' </summary>
    Public Sub DisplayCurrentPage()
        ' Clamps the index: past the end gives the last page, and negative gives the first page.
        ' With no pages it stays -1, CurrentPage is Nothing, and every button is disabled.
        If m_iCurrent >= m_Pages.Count Then m_iCurrent = m_Pages.Count - 1
        If m_iCurrent < 0 And m_Pages.Count > 0 Then m_iCurrent = 0
        Dim wpPage As WizardPage
        Dim wpCurrent As WizardPage = CurrentPage
        ' The area above the button panel. With the default height it is 341 - 40 = 301, so an
        ' interior page gets y 56 and height 245.
        Dim nBottom As Integer = Height - m_ButtonPanel.Height
        For Each wpPage In m_Pages
            If wpPage Is wpCurrent Then
                If wpPage.PageStyle = PageStyle.eWPS_Exterior Then
                    wpPage.Bounds = New Rectangle(0, 0, Width, nBottom)
                Else
                    wpPage.Bounds = New Rectangle(0, HeaderHeight, Width, nBottom - HeaderHeight)
                End If
                wpPage.Visible = True
                ' BringToFront puts the shown page above the other pages in the z-order.
                wpPage.BringToFront()
            Else
                wpPage.Visible = False
            End If
        Next
        UpdateButtons()
        ' The header is repainted so that it shows the new page's captions.
        Invalidate()
    End Sub

    ''' <summary>
    ''' Puts pages added in the designer into Controls, then redisplays the current page.
    ''' </summary>
    Public Sub UpdateDesignTimeComponents()
        Dim wpPage As WizardPage
        For Each wpPage In m_Pages
            ' Pages added in the designer are not in Controls until this call. The Contains check
            ' stops a page from being added twice.
            If Not Controls.Contains(wpPage) Then Controls.Add(wpPage)
        Next
        DisplayCurrentPage()
    End Sub

    Private Sub UpdateButtons()
        Dim wpPage As WizardPage = CurrentPage
        btnBack.Enabled = wpPage IsNot Nothing AndAlso wpPage.HasPreviousButton
        btnNext.Enabled = wpPage IsNot Nothing AndAlso wpPage.HasNextButton
        btnFinish.Enabled = wpPage IsNot Nothing AndAlso wpPage.HasFinishButton
        btnCancel.Enabled = wpPage IsNot Nothing AndAlso wpPage.HasCancelButton
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' Uses StartItemIndex only when no valid page is current, so a page chosen earlier with
        ' GotoPage is kept.
        If CurrentPage Is Nothing Then m_iCurrent = m_iStartItem
        DisplayCurrentPage()
        MyBase.OnLoad(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim wpPage As WizardPage = CurrentPage
        ' An exterior page fills the header band, so nothing is drawn there.
        If wpPage Is Nothing OrElse wpPage.PageStyle = PageStyle.eWPS_Exterior Then Exit Sub
        Dim g As Graphics = e.Graphics
        g.FillRectangle(SystemBrushes.Window, 0, 0, Width, HeaderHeight)
        Using fntBold As New Font(Font, FontStyle.Bold)
            g.DrawString(wpPage.HeaderCaption, fntBold, SystemBrushes.WindowText, 16, 10)
        End Using
        g.DrawString(wpPage.SubHeaderCaption, Font, SystemBrushes.WindowText, 32, 28)
        ' The banner is scaled into a 48 x 48 square: x is Width - 56 and y is 4.
        If m_BannerImage IsNot Nothing Then g.DrawImage(m_BannerImage, Width - HeaderHeight, 4, HeaderHeight - 8, HeaderHeight - 8)
        ' Draws the etched separator at y 54, just above where interior pages start.
        ControlPaint.DrawBorder3D(g, 0, HeaderHeight - 2, Width, 5, Border3DStyle.Etched, Border3DSide.Top)
    End Sub

    Private Sub m_ButtonPanel_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles m_ButtonPanel.Paint
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, m_ButtonPanel.Width, 5, Border3DStyle.Etched, Border3DSide.Top)
    End Sub

    Private Sub m_Pages_ButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean) Handles m_Pages.NextButtonStateChange, m_Pages.PreviousButtonStateChange, m_Pages.FinishButtonStateChange, m_Pages.CancelButtonStateChange
        ' A page's button state only changes the buttons while that page is on show.
        If sender Is CurrentPage Then UpdateButtons()
    End Sub

    Private Sub m_Pages_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles m_Pages.Changed
        Invalidate()
    End Sub

    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click
        GotoPage(m_iCurrent - 1)
    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
        ' On the last page, Next does nothing and OnMoveNext is not raised.
        If m_iCurrent + 1 >= m_Pages.Count Then Exit Sub
        GotoPage(m_iCurrent + 1)
        RaiseEvent OnMoveNext(CurrentPage)
    End Sub

    Private Sub btnFinish_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFinish.Click
        ' Finish and Cancel change no page. They only raise the events for the host.
        RaiseEvent FinishClick()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        RaiseEvent CancelClick()
    End Sub
End Class
