Public Class ZQ4Tests
    Private Shared Function Grey(bmp As Bitmap, x As Integer, y As Integer) As Boolean
        Return bmp.GetPixel(x, y).ToArgb() = Color.LightGray.ToArgb()
    End Function

    Private Shared Function Inked(bmp As Image, x0 As Integer, y0 As Integer, w As Integer, h As Integer) As Boolean
        Dim b As New Bitmap(bmp)
        For x = x0 To x0 + w - 1
            For y = y0 To y0 + h - 1
                If b.GetPixel(x, y).GetBrightness() < 0.5 Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Public Sub ProblemButtonFillsAnswersAndFigure()
        Dim f = App.Forms.Form51
        f.Show()
        f.Button1.PerformClick()
        Assert.Equal("π(r+a)^", f.mkota(2))
        ' The path of problem 1 is grey in pic, and pic is drawn beside the proof.
        Assert.True(Grey(f.pic, 300, 100))
        Assert.True(Grey(CType(f.PictureBox1.Image, Bitmap), 880 + 200, 130 + 66))
        f.Close()
    End Sub

    <Fact>
    Public Sub AnswerButtonDrawsTheAnswers()
        Dim f = App.Forms.Form51
        f.Show()
        f.Button13.PerformClick()
        Assert.False(Inked(f.PictureBox3.Image, 0, 0, 1090, 140))
        f.Button7.PerformClick()
        Assert.True(Inked(f.PictureBox3.Image, 0, 0, 200, 40))
        f.Close()
    End Sub

    <Fact>
    Public Sub PrintFillsSlotsFiguresAndBothSheets()
        Dim f = App.Forms.Form51
        f.Show()
        f.RadioButton6.Checked = True
        f.RadioButton24.Checked = True
        f.RadioButton38.Checked = True
        For Each blanks In {True, False}
            f.RadioButton40.Checked = blanks
            f.RadioButton39.Checked = Not blanks
            f.Button8.PerformClick()
            Assert.Equal("2ap+2aq+πa^", f.monkotas(2))
            Assert.Equal("(a+b)(a-b)", f.monkotas(22))
            Assert.Equal("πt^", f.monkotas(43))
            ' Problems 4, 10 and 12 each keep their own figure: the corner of the round path,
            ' the L shape and the ring.
            Assert.True(Grey(f.g4can1, 100, 200))
            Assert.True(Grey(f.g4can2, 150, 200))
            Assert.False(Grey(f.g4can2, 400, 200))
            Assert.True(Grey(f.g4can3, 100, 320))
            ' Both sheets drew the second figure in its band, and the problem sheet draws the
            ' proof lines beside it only with blanks.
            Dim sheet = App.Forms.Form52.PictureBox1.Image
            Assert.True(Inked(sheet, 880, 645 + 130, 400, 400))
            Assert.Equal(blanks, Inked(sheet, 20, 645 + 170, 600, 30))
            Assert.True(Inked(App.Forms.Form53.PictureBox1.Image, 412, 303 + 61, 188, 188))
        Next
        App.Forms.Form52.Close()
        App.Forms.Form53.Close()
        f.Close()
    End Sub

    ''' <summary>
    ''' For every problem, filling each numbered blank of the question with its answer gives the
    ''' proof line, every answer is used, the opening sentence names the last blank, the lines go
    ''' down the page, and each answer has a place on the strip.
    ''' </summary>
    <Fact>
    Public Sub BlanksAnswersAndLinesAgree()
        Dim f = App.Forms.Form51
        f.Show()
        Dim blank As New System.Text.RegularExpressions.Regex("\([ 　]*\((\d)\)[ 　]*\)")
        For n = 1 To 12
            CallByName(f, "mon" & n, CallType.Method)
            Dim used As New HashSet(Of Integer)
            Dim last = -1
            For i = 2 To 15
                If f.monst(i) <> "" Then
                    Dim filled = blank.Replace(f.monst(i), Function(m)
                                                                used.Add(CInt(m.Groups(1).Value))
                                                                Return f.mkota(CInt(m.Groups(1).Value))
                                                            End Function)
                    Assert.True(filled = f.stkota(i), "mon" & n & " line " & i & ": " & filled)
                    Assert.True(f.miti(i) > last AndAlso f.miti(i) < 560, "mon" & n & " line " & i)
                    last = f.miti(i)
                End If
            Next
            Dim k = used.Max()
            Assert.Equal(k, used.Count)
            Assert.Contains("(1)から(" & k & ")", f.monst(1))
            For i = 1 To 8
                Assert.Equal(i <= k, f.mkota(i) <> "")
                If i <= k Then Assert.True(f.itist(i) < 3000 AndAlso (i = 1 OrElse f.itist(i) > f.itist(i - 1)), "mon" & n & " answer " & i)
            Next
        Next
        f.Close()
    End Sub
End Class
