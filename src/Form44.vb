''' <summary>
''' Tile PictureBoxN loads problem monN of form41: tiles 1 to 6 run down the left column and 7 to 12
''' down the right. The tiles have no art.
''' </summary>
Public Class Form44
    ''' <summary>
    ''' Each tile acts on the default form41 instance: Close throws away the instance currently
    ''' held, Show creates and displays a fresh one, and the monN call then loads that tile's
    ''' problem into it.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' The three calls must stay in this order. A monN call placed before Close would fill an
        ' instance that Close discards, so the form shown next would lack the problem; calling it
        ' after Show targets the visible window.
        form41.Close()
        form41.Show()
        form41.mon1()
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        form41.Close()
        form41.Show()
        form41.mon2()
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        form41.Close()
        form41.Show()
        form41.mon3()
    End Sub

    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        form41.Close()
        form41.Show()
        form41.mon4()
    End Sub

    Private Sub PictureBox5_Click(sender As Object, e As EventArgs) Handles PictureBox5.Click
        form41.Close()
        form41.Show()
        form41.mon5()
    End Sub

    Private Sub PictureBox6_Click(sender As Object, e As EventArgs) Handles PictureBox6.Click
        form41.Close()
        form41.Show()
        form41.mon6()
    End Sub

    ''' <summary>
    ''' Tiles 7 to 12 repeat these steps for mon7 to mon12, differing only in the routine they call.
    ''' </summary>
    Private Sub PictureBox7_Click(sender As Object, e As EventArgs) Handles PictureBox7.Click
        form41.Close()
        form41.Show()
        form41.mon7()
    End Sub

    Private Sub PictureBox8_Click(sender As Object, e As EventArgs) Handles PictureBox8.Click
        form41.Close()
        form41.Show()
        form41.mon8()
    End Sub

    Private Sub PictureBox9_Click(sender As Object, e As EventArgs) Handles PictureBox9.Click
        form41.Close()
        form41.Show()
        form41.mon9()
    End Sub

    Private Sub PictureBox10_Click(sender As Object, e As EventArgs) Handles PictureBox10.Click
        form41.Close()
        form41.Show()
        form41.mon10()
    End Sub

    Private Sub PictureBox11_Click(sender As Object, e As EventArgs) Handles PictureBox11.Click
        form41.Close()
        form41.Show()
        form41.mon11()
    End Sub

    Private Sub PictureBox12_Click(sender As Object, e As EventArgs) Handles PictureBox12.Click
        form41.Close()
        form41.Show()
        form41.mon12()
    End Sub
End Class
