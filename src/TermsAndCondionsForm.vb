''' <summary>
''' Handles the form's Load event and the Click events of Button2 and Button5, but none of these
''' handlers runs any statements.
''' </summary>
Public Class TermsAndCondionsForm
    Private Sub TermsAndCondionsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
    End Sub
End Class
