''' <summary>
''' Directory-entry dialog that passes its work to userRPLEmulator: OK calls
''' processHPDirectoryOKClick with an empty string, and Cancel closes the form instance that
''' userRPLEmulator holds.
''' </summary>
Public Class hpDirectoryInputForm

    Private Sub ButtonHPDirectoryOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHPDirectoryOK.Click

        userRPLEmulator.processHPDirectoryOKClick("")

    End Sub

    Private Sub ButtonHPDirectoryCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHPDirectoryCancel.Click

        userRPLEmulator.jalvoliaHPDirectoryInputfrm.Close()

    End Sub

    Private Sub TextBoxHPDirectory_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxHPDirectory.KeyPress

        ' Pressing Return in the text box takes the same path as the OK button.
        If e.KeyChar = ChrW(Keys.Return) Then

            userRPLEmulator.processHPDirectoryOKClick("")

        End If

    End Sub
End Class
