' One form class serves as both the startup intro and the About box. On load it picks which shared
' instance in userRPLEmulator to fill, and the edition label, from global flags. The close button
' hides and closes the About instance.
Option Strict On
Option Explicit On

Public Class jalvoliaintro

    Private Sub linklblWebSite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linklblWebSite.LinkClicked
        ' The link opens the same address that the load handler puts in its text.
        userRPLEmulator.openWebAddress(userRPLEmulator.wwwSite)
    End Sub

    Private Sub buttonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonClose.Click
        userRPLEmulator.jalvoliaAboutfrm.Visible = False
        userRPLEmulator.jalvoliaAboutfrm.Close()
    End Sub

    Private Sub hp4xdev2intro_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' The instance filled depends only on gOpenPrjsStarted, not on Me; false means startup, so
        ' the intro timer on jalvoliafrm is started.
        If userRPLEmulator.gOpenPrjsStarted = False Then
            If userRPLEmulator.gAdvancedVersion = True Then
                userRPLEmulator.jalvoliaIntrofrm.lblSharewareVersion.Text = "Advanced Edition"
            Else
                userRPLEmulator.jalvoliaIntrofrm.lblSharewareVersion.Text = "Lite Edition"
            End If
            userRPLEmulator.jalvoliafrm.IntroTimer.Enabled = True
            userRPLEmulator.jalvoliaIntrofrm.linklblWebSite.Text = userRPLEmulator.wwwSite
        Else
            If userRPLEmulator.gAdvancedVersion = True Then
                userRPLEmulator.jalvoliaAboutfrm.lblSharewareVersion.Text = "Advanced Edition"
            Else
                userRPLEmulator.jalvoliaAboutfrm.lblSharewareVersion.Text = "Lite Edition"
            End If
            ' About mode clears both project status labels and shows the close button.
            userRPLEmulator.jalvoliaAboutfrm.OpenProjectsLabel.Text = ""
            userRPLEmulator.jalvoliaAboutfrm.ProjectErrorLabel.Text = ""
            userRPLEmulator.jalvoliaAboutfrm.buttonClose.Visible = True
            userRPLEmulator.jalvoliaAboutfrm.linklblWebSite.Text = userRPLEmulator.wwwSite
        End If
    End Sub
End Class
