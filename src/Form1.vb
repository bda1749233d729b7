''' <summary>
''' The start: one button for each set's main form and each selection form.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Each handler shows a form's default instance, so clicking again while that form is open
    ''' reuses the same window instead of opening another.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Form11.Show()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Form21.Show()
    End Sub

    ''' <summary>
    ''' Button3 opens form41 and Button5 opens form31, so button numbers and form numbers do not run
    ''' in step here.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        form41.Show()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Form51.Show()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        form31.Show()
    End Sub

    ''' <summary>
    ''' From Button6 on they line up again: 61, 71, 81 and 91.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Form61.Show()
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Form71.Show()
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Form81.Show()
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Form91.Show()
    End Sub
End Class
