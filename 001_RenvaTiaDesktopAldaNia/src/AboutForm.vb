' Shows an about box whose label reads the executing assembly's version when the form loads, with
' buttons to close it or open the home website.
Imports System.Reflection

Public Class AboutForm

    ''' <summary>
    ''' AppVersion:
    ''' we are using assembly version numbering for application version
    ''' application version is major * 1000 + minor * 100 + build * 10
    ''' </summary>
    ''' <returns>Int32</returns>
    Public Function AppVersion() As Int32
        Dim major As Int32 = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major
        Dim minor As Int32 = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor
        Dim build As Int32 = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Build

        AppVersion = (major * 1000) + (minor * 100) + (build * 10)
    End Function

    Public Function VersionString() As String
        Return System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString
    End Function

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Calling the base first raises the Load event before the label is set.
        MyBase.OnLoad(e)

        ' set version label text
        lblVersion.Text = "Version " & VersionString()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub lblFALink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblFALink.LinkClicked
        ' The link's work is left to OperationHandlerForm.
        OperationHandlerForm.OpenHomeWebsite()
    End Sub

End Class
