''' <summary>
''' Button1 closes the form, reporting OK to the code that showed it as a dialog.
''' </summary>
Public Class RecalculateTime
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Setting this before Close makes ShowDialog return OK instead of Cancel.
        DialogResult = DialogResult.OK

        Close()
    End Sub
End Class
