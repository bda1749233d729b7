''' <summary>
''' Clicking any of twelve picture boxes reopens Form61 and calls the matching numbered method on
''' it, so PictureBox1 maps to mon1 and PictureBox12 to mon12. Every handler runs the same close,
''' show, call sequence, and this class keeps no state of its own.
''' </summary>
Public Class Form66
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' Closing a shown Form61 first disposes it, so the next reference to the default instance
        ' creates a fresh form instead of reusing the old one's state.
        Form61.Close()
        Form61.Show()
        ' This runs after Show so it acts on the instance that was just displayed.
        Form61.mon1()
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        Form61.Close()
        Form61.Show()
        Form61.mon2()
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        Form61.Close()
        Form61.Show()
        Form61.mon3()
    End Sub

    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        Form61.Close()
        Form61.Show()
        Form61.mon4()
    End Sub

    Private Sub PictureBox5_Click(sender As Object, e As EventArgs) Handles PictureBox5.Click
        Form61.Close()
        Form61.Show()
        Form61.mon5()
    End Sub

    Private Sub PictureBox6_Click(sender As Object, e As EventArgs) Handles PictureBox6.Click
        Form61.Close()
        Form61.Show()
        Form61.mon6()
    End Sub

    Private Sub PictureBox7_Click(sender As Object, e As EventArgs) Handles PictureBox7.Click
        Form61.Close()
        Form61.Show()
        Form61.mon7()
    End Sub

    Private Sub PictureBox8_Click(sender As Object, e As EventArgs) Handles PictureBox8.Click
        Form61.Close()
        Form61.Show()
        Form61.mon8()
    End Sub

    Private Sub PictureBox9_Click(sender As Object, e As EventArgs) Handles PictureBox9.Click
        Form61.Close()
        Form61.Show()
        Form61.mon9()
    End Sub

    Private Sub PictureBox10_Click(sender As Object, e As EventArgs) Handles PictureBox10.Click
        Form61.Close()
        Form61.Show()
        Form61.mon10()
    End Sub

    Private Sub PictureBox11_Click(sender As Object, e As EventArgs) Handles PictureBox11.Click
        Form61.Close()
        Form61.Show()
        Form61.mon11()
    End Sub

    Private Sub PictureBox12_Click(sender As Object, e As EventArgs) Handles PictureBox12.Click
        Form61.Close()
        Form61.Show()
        ' The last handler keeps the same pattern, with PictureBox12 mapping to mon12.
        Form61.mon12()
    End Sub
End Class
