''' <summary>
''' Routes a click on one of twelve picture boxes to form31: each handler closes form31, shows it,
''' then calls the numbered method matching its box, so PictureBox1 leads to mon1 and PictureBox12
''' leads to mon12. The handlers share no state; form31 is the only thing they touch.
''' </summary>
Public Class Form36
    ''' <summary>
    ''' Close comes before Show, so form31 is closed even when it is already open and is then
    ''' displayed again.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        form31.Close()
        form31.Show()
        ' mon1 runs once Show returns, which happens at once because Show does not wait for the
        ' form to close.
        form31.mon1()

    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        form31.Close()
        form31.Show()
        form31.mon2()
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        form31.Close()
        form31.Show()
        form31.mon3()
    End Sub

    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        form31.Close()
        form31.Show()
        form31.mon4()
    End Sub

    Private Sub PictureBox5_Click(sender As Object, e As EventArgs) Handles PictureBox5.Click
        form31.Close()
        form31.Show()
        form31.mon5()
    End Sub

    Private Sub PictureBox6_Click(sender As Object, e As EventArgs) Handles PictureBox6.Click
        form31.Close()
        form31.Show()
        form31.mon6()
    End Sub

    Private Sub PictureBox7_Click(sender As Object, e As EventArgs) Handles PictureBox7.Click
        form31.Close()
        form31.Show()
        form31.mon7()
    End Sub

    Private Sub PictureBox8_Click(sender As Object, e As EventArgs) Handles PictureBox8.Click
        form31.Close()
        form31.Show()
        form31.mon8()
    End Sub

    Private Sub PictureBox9_Click(sender As Object, e As EventArgs) Handles PictureBox9.Click
        form31.Close()
        form31.Show()
        form31.mon9()
    End Sub

    Private Sub PictureBox10_Click(sender As Object, e As EventArgs) Handles PictureBox10.Click
        form31.Close()
        form31.Show()
        form31.mon10()
    End Sub

    Private Sub PictureBox11_Click(sender As Object, e As EventArgs) Handles PictureBox11.Click
        form31.Close()
        form31.Show()
        form31.mon11()
    End Sub

    Private Sub PictureBox12_Click(sender As Object, e As EventArgs) Handles PictureBox12.Click
        form31.Close()
        form31.Show()
        ' Box, handler and method all carry 12 here; any added box needs the same three calls in
        ' this order.
        form31.mon12()
    End Sub
End Class
