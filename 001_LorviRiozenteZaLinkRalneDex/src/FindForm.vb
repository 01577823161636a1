Public Class FindForm

    Private Sub btnFindNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFindNext.Click

        ' The search starts just after the current selection, so pressing Find Next again goes on
        ' to the next match.
        Dim owner As MainForm = CType(Me.Owner, MainForm)
        Dim startPosition As Integer = owner.tbLogMessages.SelectionStart + owner.tbLogMessages.SelectionLength

        If owner.SearchText(tbSearchString.Text, startPosition, True, cbMatchCase.Checked) = -1 Then
            MessageBox.Show(Me, "The text """ + tbSearchString.Text + """ was not found.", "Find", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub FindForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' MainForm creates this form once and reuses it, so closing it by the user only hides it.
        ' Closing with the owner or the application is left alone, or it would keep them open.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If

    End Sub

End Class
