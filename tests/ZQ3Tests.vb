''' <summary>
''' Tests form41, the default instance shared through App.Forms, by clicking its buttons and
''' checking the answers, the figures and the forms those clicks open. The constructor shows form41
''' before each test, and Dispose closes form41, its sheets, its hint windows and the menu
''' afterwards. Problems and Hints are parallel arrays, so index i pairs a problem button with the
''' only hint button that problem may show.
''' </summary>
Public Class ZQ3Tests
    Implements IDisposable

    Private ReadOnly f As form41 = App.Forms.form41

    Public Sub New()
        f.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each w As Form In New Form() {App.Forms.form41, App.Forms.form42, App.Forms.form43, App.Forms.Form44, App.Forms.Form45, App.Forms.Form46, App.Forms.Form47, App.Forms.Form15, App.Forms.Form16, App.Forms.Form1}
            w.Close()
        Next
    End Sub

    ' The problem buttons 問1 to 問C, and the hint button each of those problems must show.
    Private Function Problems() As Button()
        Return {f.Button1, f.Button2, f.Button3, f.Button6, f.Button5, f.Button4, f.Button12, f.Button11, f.Button10, f.Button15, f.Button14, f.Button13}
    End Function

    Private Function Hints() As Button()
        Return {f.Button9, f.Button9, f.Button9, f.Button17, f.Button17, f.Button17, f.Button17, f.Button17, f.Button18, f.Button19, f.Button19, f.Button19}
    End Function

    <Fact>
    Public Sub MenuButtonOpensForm41()
        ' form41 is closed first, so only the menu's Button3 can make it visible again.
        f.Close()
        App.Forms.Form1.Show()
        App.Forms.Form1.Button3.PerformClick()
        Assert.True(App.Forms.form41.Visible)
    End Sub

    <Fact>
    Public Sub ProblemButtonFillsAnswersAndFigure()
        f.Button1.PerformClick()
        Assert.Equal("(n+1)(n+7)-n(n+8)", f.mkota(4))
        Assert.Equal({1020, 200, 35}, {f.miti(18), f.miti(19), f.miti(20)})
        ' An alpha of 255 at pic's corner shows the figure was painted opaque.
        Assert.Equal(255, f.pic.GetPixel(0, 0).A)
    End Sub

    <Fact>
    Public Sub AnswerButtonDrawsTheAnswers()
        f.Button2.PerformClick()
        f.Button7.PerformClick()
        Dim strip = CType(f.PictureBox3.Image, Bitmap)
        Dim dark = 0
        ' The answer must put more than 20 dark pixels in the strip's top-left region, x 0 to 120
        ' and y 0 to 40.
        For x = 0 To 120
            For y = 0 To 40
                If strip.GetPixel(x, y).R < 128 Then dark += 1
            Next
        Next
        Assert.True(dark > 20)
    End Sub

    <Fact>
    Public Sub HintButtonsOpenTheirWindows()
        ' Indices 0, 3, 8 and 9 reach Button9, Button17, Button18 and Button19 once each.
        For Each i In {0, 3, 8, 9}
            Problems()(i).PerformClick()
            Hints()(i).PerformClick()
        Next
        Assert.True(App.Forms.Form47.Visible And App.Forms.Form15.Visible And App.Forms.Form16.Visible And App.Forms.Form45.Visible And App.Forms.Form46.Visible)
    End Sub

    <Fact>
    Public Sub TileReopensItsProblem()
        f.Button16.PerformClick()
        Dim onClick = GetType(Control).GetMethod("OnClick", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        ' OnClick is protected, so reflection calls it to raise the tile's Click as a user's click
        ' would.
        onClick.Invoke(App.Forms.Form44.PictureBox11, {EventArgs.Empty})
        Assert.True(App.Forms.form41.Visible)
        Assert.Equal("73-2n=1,73-2n=9,73-2n=25,73-2n=49", App.Forms.form41.mkota(6))
    End Sub

    <Fact>
    Public Sub PrintButtonFillsSlotsAndOpensSheets()
        f.RadioButton38.Checked = True
        ' With RadioButton38 checked, Button8 fills the slots and opens form42 and form43, which
        ' copy them.
        f.Button8.PerformClick()
        Assert.StartsWith("　図はある月のカレンダー", f.mondai(1))
        Assert.Equal("n-7", f.monkotas(21))
        Assert.Equal("20", f.monkotas(49))
        Assert.Equal(1020, f.moniti(18))
        Assert.Equal(255, f.g4can1.GetPixel(0, 0).A)
        Assert.True(App.Forms.form42.Visible And App.Forms.form43.Visible)
        Assert.Equal(f.monstkota(43), App.Forms.form43.monstkota(43))
        Assert.NotNull(App.Forms.form42.PictureBox1.Image)
    End Sub

    <Fact>
    Public Sub EachProblemShowsOnlyItsHintButton()
        ' No hint button shows before a problem is chosen, and afterwards only the hint paired
        ' with the chosen problem shows.
        Assert.False(f.Button9.Visible Or f.Button17.Visible Or f.Button18.Visible Or f.Button19.Visible)
        For i = 0 To 11
            Problems()(i).PerformClick()
            For Each h In {f.Button9, f.Button17, f.Button18, f.Button19}
                Assert.Equal(h Is Hints()(i), h.Visible)
            Next
        Next
    End Sub
End Class
