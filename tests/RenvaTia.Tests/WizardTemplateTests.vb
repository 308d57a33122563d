''' <summary>
''' Tests the wizard controls in three ways: a WizardTemplate driven through its button panel, its
''' designer verb run on a design surface, and the first-run FAStartupWizard shown modally against
''' the stub server. The button test puts three pages into both Controls and Pages, then checks page
''' order, visibility and the events raised. The startup test does all its clicks from the Shown
''' handler, because ShowDialog blocks until the dialog closes.
''' </summary>
Public Class WizardTemplateTests
    <Fact>
    Public Sub Buttons_StepThroughThePages_AndRaiseTheWizardEvents()
        Using frm As New Form
            Dim wiz As New WizardTemplate
            Dim pages() As WizardPage = {New WizardPage, New WizardPage, New WizardPage}
            Dim added As Integer
            ' Added fires once per Pages.Add, so the count is 3 before the form is shown.
            AddHandler wiz.Pages.Added, Sub(page) added += 1
            For Each page As WizardPage In pages
                page.HasPreviousButton = True : page.HasNextButton = True : page.HasFinishButton = True
                wiz.Controls.Add(page)
                wiz.Pages.Add(page)
            Next
            frm.Controls.Add(wiz)
            Dim moved As New List(Of WizardPage), finished As Integer, cancelled As Integer
            ' OnMoveNext receives the page moved to, so two Next clicks from page 0 record pages 1
            ' and 2.
            AddHandler wiz.OnMoveNext, Sub(page) moved.Add(page)
            AddHandler wiz.FinishClick, Sub() finished += 1
            AddHandler wiz.CancelClick, Sub() cancelled += 1
            Dim btnNext As Button = CType(wiz.ButtonPanel.Controls("btnNext"), Button)
            Dim click = Sub(name As String) CType(wiz.ButtonPanel.Controls(name), Button).PerformClick()
            Assert.Equal(3, added)
            frm.Show()

            Assert.Same(pages(0), wiz.CurrentPage)
            click("btnNext") : click("btnNext")
            Assert.Same(pages(2), wiz.CurrentPage)
            Assert.Equal(New WizardPage() {pages(1), pages(2)}, moved)
            click("btnBack")
            Assert.Same(pages(1), wiz.CurrentPage)
            ' Back shows the earlier page and hides the one it left.
            Assert.True(pages(1).Visible And Not pages(2).Visible)
            ' Clearing HasNextButton on the current page disables Next at once, without another
            ' page change.
            pages(1).HasNextButton = False
            Assert.False(btnNext.Enabled)
            click("btnFinish") : click("btnCancel")
            Assert.Equal(1, finished)
            Assert.Equal(1, cancelled)
        End Using
    End Sub

    <Fact>
    Public Sub Designer_ChangePageTypeWithNoPage_ClosesItsTransaction()
        ' The wizard is created by a DesignSurface's designer host, so its designer and verbs
        ' exist.
        Dim host As Design.IDesignerHost = CType(New Design.DesignSurface(GetType(Form)).GetService(GetType(Design.IDesignerHost)), Design.IDesignerHost)
        Dim wiz As WizardTemplate = CType(host.CreateComponent(GetType(WizardTemplate)), WizardTemplate)
        ' The verb is invoked while the wizard has no page, and afterwards no designer transaction
        ' may stay open.
        CType(host.GetDesigner(wiz), Design.ComponentDesigner).Verbs.Cast(Of Design.DesignerVerb)().Single(Function(v) v.Text = "&Change Selected Page Type").Invoke()
        Assert.False(host.InTransaction)
    End Sub

    <Fact>
    Public Sub J1_FirstRunWizard_OffersTheDrive_ToAWebDavAccountThatRemembersItsPassword()
        StubServer.Login()
        Using wizard As New FAStartupWizard(True)
            Dim find = Function(name As String) wizard.Controls.Find(name, True).Single()
            Dim click = Sub(name As String) CType(find(name), Button).PerformClick()
            Dim offered As Boolean
            ' The steps run from Shown because ShowDialog blocks. The license choice must be
            ' checked before the second Next, and btnMapDrive is found through find and then cast
            ' to CheckBox.
            AddHandler wizard.Shown, Sub()
                                         Try
                                             click("btnNext")
                                             CType(find("rbtnAcceptLicense"), RadioButton).Checked = True
                                             click("btnNext")
                                             find("txtUserName").Text = "bob" : find("txtPassword").Text = "password2"
                                             CType(find("chRememberUserNameAndPassword"), CheckBox).Checked = True
                                             click("btnLogin")
                                             ' Read right after login, so offered records whether
                                             ' the login made the drive option visible.
                                             offered = find("btnMapDrive").Visible
                                             CType(find("btnMapDrive"), CheckBox).Checked = True
                                             click("btnFinish")
                                         Finally
                                             ' A failed step still ends the dialog.
                                             If wizard.DialogResult = DialogResult.None Then wizard.DialogResult = DialogResult.Abort
                                         End Try
                                     End Sub
            ' Modal, as at a first start.
            Assert.Equal(DialogResult.OK, wizard.ShowDialog())
            Assert.True(offered)
            ' Finishing with the box checked must leave MapNetworkDrive set in the settings.
            Assert.True(FAGlobalStore.SettingsStore.MapNetworkDrive)
        End Using
    End Sub
End Class
