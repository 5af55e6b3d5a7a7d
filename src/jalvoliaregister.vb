''' <summary>
''' Registration dialog whose button closes the form instance held by userRPLEmulator, and whose
''' link label asks userRPLEmulator to open a fixed web address.
''' </summary>
Public Class jalvoliaregister

    Private Sub buttonRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonRegister.Click

        userRPLEmulator.jalvoliaRegisterfrm.Close()

    End Sub

    Private Sub linklabelRegister1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linklabelRegister1.LinkClicked

        userRPLEmulator.openWebAddress("www.paypal.com")

    End Sub

End Class
