''' <summary>
''' ZQ1 (Form11, sheets Form12 and Form13, tiles Form14) and ZQ2 (Form21, sheets Form22 and Form23,
''' tiles Form24): the two main forms share their layout and button names.
''' </summary>
Public Class ZQTests
    Implements IDisposable

    ''' <summary>
    ''' Main shows Form11 for set 1 and Form21 for any other value. Callers hold the result as
    ''' Object so mkota, monst and the mon methods bind late.
    ''' </summary>
    Private Shared Function Main(set_ As Integer) As Form
        Dim f As Form = If(set_ = 1, CType(App.Forms.Form11, Form), App.Forms.Form21)
        f.Show()
        Return f
    End Function

    <Theory, InlineData(1), InlineData(2)>
    Public Sub AProblemButtonShowsThatProblemAndAnswersDrawItsAnswers(set_ As Integer)
        Dim f As Object = Main(set_)
        ' PictureBox3 stays blank until Button7 draws the answers. Button1 loads a different
        ' problem, which changes mkota(1) and clears PictureBox3.
        Click(f, "Button6")
        Dim answer4 As String = f.mkota(1)
        Assert.NotEqual("", answer4)
        Assert.True(Ink(f, "PictureBox1") > 0)
        Assert.Equal(0, Ink(f, "PictureBox3"))
        Click(f, "Button7")
        Assert.True(Ink(f, "PictureBox3") > 0)
        Click(f, "Button1")
        Assert.NotEqual(answer4, f.mkota(1))
        Assert.Equal(0, Ink(f, "PictureBox3"))
    End Sub

    <Theory, InlineData(1), InlineData(2)>
    Public Sub ThreeProblemPrintFillsTheSlotsAndOpensBothSheets(set_ As Integer)
        Dim f As Object = Main(set_)
        Click(f, "Button13")
        ' The arrays are cloned because Button5 loads another problem into the same arrays.
        Dim twelfth = CType(f.monst.Clone(), String()), twelfthAnswers = CType(f.mkota.Clone(), String())
        Dim twelfthLines = CType(f.miti.Clone(), Integer())
        Click(f, "Button5")
        Dim fifth = CType(f.monst.Clone(), String())
        Click(f, "RadioButton14")
        Click(f, "RadioButton19")
        Click(f, "RadioButton27")
        ' After the radio choices, Button8 prints. The problem from Button13 must fill slots 1–20,
        ' and the problem from Button5 must fill slots 21–40.
        Click(f, "Button8")
        For i = 1 To 20
            Assert.Equal(twelfth(i), f.mondai(i))
            Assert.Equal(twelfthAnswers(i), f.monkotas(i))
            Assert.Equal(twelfthLines(i), f.moniti(i))
            Assert.Equal(fifth(i), f.mondai(i + 20))
        Next
        Dim sheet As Form = If(set_ = 1, CType(App.Forms.Form12, Form), App.Forms.Form22)
        Dim answers As Form = If(set_ = 1, CType(App.Forms.Form13, Form), App.Forms.Form23)
        Assert.True(sheet.Visible And answers.Visible)
        Assert.True(Ink(sheet, "PictureBox1") > 0)
        Assert.True(Ink(answers, "PictureBox1") > 0)
        Assert.True(Ink(PrintedPage(answers)) > 0)
    End Sub

    <Theory, InlineData(1), InlineData(2)>
    Public Sub SheetsFollowTheFillInAndBoldChoices(set_ As Integer)
        Dim f As Form = Main(set_)
        ' Each call prints again with Button8 and measures the set's sheet, so the readings follow
        ' the option changes in order.
        Dim sheet = Function()
                        Click(f, "Button8")
                        Return Ink(If(set_ = 1, CType(App.Forms.Form12, Form), App.Forms.Form22), "PictureBox1")
                    End Function
        Dim boldFillIn = sheet()
        Click(f, "RadioButton39")
        Dim boldPlain = sheet()
        Click(f, "RadioButton2")
        Dim regularPlain = sheet()
        ' Ink must fall strictly from bold fill-in to bold plain to regular plain, and still stay
        ' above zero.
        Assert.True(boldFillIn > boldPlain)
        Assert.True(boldPlain > regularPlain)
        Assert.True(regularPlain > 0)
    End Sub

    <Theory, InlineData(1), InlineData(2)>
    Public Sub HintOpensBothWindowsAndATileReopensItsProblem(set_ As Integer)
        Dim f As Object = Main(set_)
        Click(f, "Button9")
        Assert.True(App.Forms.Form15.Visible And App.Forms.Form16.Visible)
        Click(f, "Button7")
        Click(f, "Button16")
        Dim tiles As Form = If(set_ = 1, CType(App.Forms.Form14, Form), App.Forms.Form24)
        ' The tile must bring the main form back. Its first line must match what mon9 loads, so
        ' the tile reopens problem 9 with the answer box empty.
        Click(tiles, "PictureBox9")
        f = If(set_ = 1, CType(App.Forms.Form11, Form), App.Forms.Form21)
        Assert.True(f.Visible)
        Dim fromTile As String = f.monst(1)
        f.mon9()
        Assert.Equal(f.monst(1), fromTile)
        Assert.Equal(0, Ink(f, "PictureBox3"))
    End Sub

    ' In every ZQ set, blanks (k) in the lines, the answers mkota(k) and the count the question
    ' states agree; every line has its full-proof twin and a y below the last; every answer a
    ' place on the strip; no two plain statements alike; each line's y leaves room for the 40 px
    ' lines that the line above wraps to.
    <Theory, InlineData(1), InlineData(2), InlineData(3), InlineData(4)>
    Public Sub EachProblemsBlanksAnswersAndLinesAgree(set_ As Integer)
        ' The set number indexes the four main forms: 1 is Form11, 2 is Form21, 3 is form41 and 4
        ' is Form51.
        Dim f As Object = {App.Forms.Form11, App.Forms.Form21, App.Forms.form41, App.Forms.Form51}(set_ - 1)
        f.Show()
        Dim plain As New HashSet(Of String)
        For i = 1 To 12
            ' CallByName runs mon1 through mon12 by name, so every set must have twelve loaders.
            CallByName(f, "mon" & i, CallType.Method)
            Dim blanks As New List(Of Integer)
            Dim lastY = 0
            For l = 2 To 19
                If f.monst(l) <> "" Then
                    ' The pattern accepts a number in one or two parentheses with spaces around
                    ' it, so "(3)" and "( (3) )" both add 3.
                    For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(f.monst(l), "\(\s*\(?\s*(\d+)\s*\)?\s*\)")
                        blanks.Add(CInt(m.Groups(1).Value))
                    Next
                    ' lastY starts at 0, so the first body line's y must be positive and each
                    ' later y must be larger.
                    Assert.True(f.stkota(l) <> "" And f.miti(l) > lastY, "problem " & i & " line " & l)
                    lastY = f.miti(l)
                End If
            Next
            Dim answers = Enumerable.Range(1, 20).Where(Function(k) f.mkota(k) <> "").ToList()
            ' The sorted distinct blank numbers must equal the answered indices, so a repeated
            ' blank passes but a missing one fails.
            Assert.Equal(answers, blanks.Distinct().OrderBy(Function(k) k).ToList())
            Dim stated = System.Text.RegularExpressions.Regex.Match(f.monst(1), "(?:～|から)\((\d+)\)|～(\d+)")
            ' Only one alternative of the pattern matches, so joining both groups gives the count;
            ' "～(4)" gives "4" & "" = 4.
            Assert.Equal(answers.Count, CInt(stated.Groups(1).Value & stated.Groups(2).Value))
            Assert.True(answers.All(Function(k) k <= 12 And f.itist(k) < 3000), "problem " & i)
            If f.monst(20) <> "" Then Assert.True(plain.Add(f.monst(20)), "problem " & i)
            ' Snapshots are taken because syoki and gyou2 redraw on the same form.
            Dim st = CType(f.monst.Clone(), String()), y = CType(f.miti.Clone(), Integer())
            Dim rows = Enumerable.Range(1, 19).Where(Function(l) st(l) <> "").ToList()
            For n = 0 To rows.Count - 2
                f.syoki()
                f.gyou2(20, 0, st(rows(n)), 45)
                Dim b As New Bitmap(CType(Ctl(f, "PictureBox1"), PictureBox).Image)
                ' bottom is the last of rows 0–199 with a pixel darker than 0.5 in an even column;
                ' Last throws if no row is dark.
                Dim bottom = Enumerable.Range(0, 200).Last(Function(r) Enumerable.Range(0, b.Width \ 2).Any(Function(x) b.GetPixel(2 * x, r).GetBrightness() < 0.5))
                ' Worked example: bottom 75 gives (75 + 20) \ 40 = 2, so the next line must sit at
                ' least 80 px lower; bottom 15 gives 0, so no gap is needed.
                Assert.True(y(rows(n + 1)) - y(rows(n)) >= 40 * ((bottom + 20) \ 40), "problem " & i & " line " & rows(n))
            Next
        Next
    End Sub

    ''' <summary>
    ''' CloseAll runs after every test so the shared forms start closed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub
End Class
