Public Class ZQ1Tests
    <Fact>
    Public Sub Problem1FillsItsAnswers()
        App.Forms.Form11.Show()
        App.Forms.Form11.mon1()
        Assert.Equal("2(500a+50b+5c+m)", App.Forms.Form11.mkota(4))
        App.Forms.Form11.Close()
    End Sub
End Class
