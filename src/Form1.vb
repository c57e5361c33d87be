Public Class Form1

    ''' <summary>
    ''' Opens Form2 for the username typed in TextBox1. Form1 stays alive, hidden, because Form2
    ''' reads that username from it.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Form2.Show()
        Me.Hide()
    End Sub

End Class
