''' <summary>
''' Drives Form61 through its buttons and checks what each click leaves behind: monnum, the mondai,
''' monst and mkota texts, the slots it fills, the ink in PictureBox1, and the copies Form62 to
''' Form65 take of those slots. The same App.Forms default instances serve every test, so each test
''' closes the forms it opened. The theory recomputes each kind's answer from the integers found in
''' its question text and reads the answer with Atai. The last test calls mon1 to mon12 by name on a
''' new Form61 that is never shown.
''' </summary>
Public Class SQ2Tests
    <Fact>
    Public Sub MenuButtonOpensForm61()
        App.Forms.Form1.Show()
        App.Forms.Form1.Button6.PerformClick()
        Assert.True(App.Forms.Form61.Visible)
        App.Forms.Form61.Close()
        App.Forms.Form1.Close()
    End Sub

    <Fact>
    Public Sub ProblemButtonDrawsAProblemAndAnswerDrawsItsSteps()
        Dim f = App.Forms.Form61
        f.Show()
        f.Button3.PerformClick()
        ' DarkPixels counts pixels whose red is below 128, on every other row from the given row
        ' down and every other column from x 0 to 800; from row 0 it finds the question, but from
        ' row 90 it finds nothing until Button13 draws the steps.
        Assert.Equal(3, f.monnum)
        Assert.True(DarkPixels(f.PictureBox1.Image, 0) > 0)
        Assert.Equal(0, DarkPixels(f.PictureBox1.Image, 90))
        f.Button13.PerformClick()
        Assert.True(DarkPixels(f.PictureBox1.Image, 90) > 0)
        f.Close()
    End Sub

    <Fact>
    Public Sub SixOfTheShownKindFillTheirSlotsAndForm64And65LoadThem()
        Dim f = App.Forms.Form61
        f.Show()
        ' Button10 shows a kind-10 problem and Button15 fills slots 1 to 6 with that kind;
        ' Skip(1).Take(6) reads exactly those six, and they must all differ.
        f.Button10.PerformClick()
        f.Button15.PerformClick()
        Assert.Equal(6, f.mondai.Skip(1).Take(6).Distinct().Count())
        For i = 1 To 6
            Assert.StartsWith("　¶#", f.mondai(i))
            Assert.Equal(f.mondai(i), App.Forms.Form64.mondai(i))
            Assert.Equal(f.monkotas(i), App.Forms.Form65.monkotas(i))
            ' Form65 reads monstkota and moniti ten places above the question slot, at 11 to 16.
            Assert.StartsWith("#", App.Forms.Form65.monstkota(i + 10))
            Assert.Equal(f.moniti(i + 10), App.Forms.Form65.moniti(i + 10))
        Next
        App.Forms.Form64.Close()
        App.Forms.Form65.Close()
        f.Close()
    End Sub

    <Fact>
    Public Sub RunOfKindsFillsItsSlotsAndForm62And63LoadThem()
        Dim f = App.Forms.Form61
        f.Show()
        f.Button11.PerformClick()
        f.Button16.PerformClick()
        ' Slots step by ten, 1, 11, up to 51, and the phrases asserted in slots 1, 11 and 51
        ' differ, so one click fills several kinds.
        Assert.Equal(4, f.monnum)
        Assert.Contains("面積が", f.mondai(1))
        Assert.Contains("縦", f.mondai(11))
        Assert.Contains("を満たす整数n", f.mondai(51))
        For i = 1 To 6
            Assert.Equal(f.mondai(1 + (i - 1) * 10), App.Forms.Form62.mondai(1 + (i - 1) * 10))
            Assert.Equal(f.monkotas(1 + (i - 1) * 10), App.Forms.Form63.monkotas(1 + (i - 1) * 10))
            Assert.False(String.IsNullOrEmpty(App.Forms.Form63.monstkota((i - 1) * 10 + 2)))
        Next
        App.Forms.Form62.Close()
        App.Forms.Form63.Close()
        f.Close()
    End Sub

    <Fact>
    Public Sub DisplayOpensTheTilesAndATileReopensForm61OnItsKind()
        App.Forms.Form61.Show()
        App.Forms.Form61.Button14.PerformClick()
        Assert.True(App.Forms.Form66.Visible)
        ' PictureBox7_Click is private, so reflection invokes it with a null sender; that tile
        ' must bring Form61 back on kind 7.
        Dim tile = GetType(Form66).GetMethod("PictureBox7_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        tile.Invoke(App.Forms.Form66, {Nothing, EventArgs.Empty})
        Assert.True(App.Forms.Form61.Visible)
        Assert.Equal(7, App.Forms.Form61.monnum)
        Assert.Contains("小さい順", App.Forms.Form61.monst(1))
        App.Forms.Form66.Close()
        App.Forms.Form61.Close()
    End Sub

    ''' <summary>
    ''' Each kind's answer is what its question's numbers give, found anew by brute force or by
    ''' evaluating the expression, and its roots are simplified. 答え draws the steps of every
    ''' branch without a fault in their marks.
    ''' </summary>
    <Theory>
    <InlineData(1)> <InlineData(2)> <InlineData(3)> <InlineData(4)> <InlineData(5)> <InlineData(6)>
    <InlineData(7)> <InlineData(8)> <InlineData(9)> <InlineData(10)> <InlineData(11)> <InlineData(12)>
    Public Sub EachKindsAnswerFollowsFromItsNumbers(kind As Integer)
        Dim f = App.Forms.Form61
        f.Show()
        For r = 1 To 30
            CType(f.Controls("Button" & kind), Button).PerformClick()
            f.Button13.PerformClick()
            Dim q As String = f.monst(1)
            Dim a As String = f.mkota(1)
            ' n holds every run of digits in the question in order, so n(0) and n(1) are the first
            ' two numbers whatever marks lie between them.
            Dim n = System.Text.RegularExpressions.Regex.Matches(q, "\d+").Cast(Of System.Text.RegularExpressions.Match).Select(Function(m) CInt(m.Value)).ToArray()
            ' x is √a ± b in kinds 1 and 3, and x = √a + √b, y = √a - √b in kind 2.
            Dim x, y As Double
            If kind <= 3 Then
                ' For example, with n(0) = 5 and n(1) = 2 and "&-" in the question, kind 1 gives x
                ' = √5 - 2 ≈ 0.236.
                x = Math.Sqrt(n(0)) + If(kind = 2, Math.Sqrt(n(1)), If(q.Contains("&-"), -n(1), n(1)))
                y = Math.Sqrt(n(0)) - Math.Sqrt(n(1))
            End If
            Dim hit As IEnumerable(Of Integer) = Nothing
            Select Case kind
                Case 1
                    ' The sign of the linear term comes from "x^+", and Atai's value of the answer
                    ' must match to 9 decimal places.
                    Assert.Equal(x * x + If(q.Contains("x^+"), 1, -1) * n(2) * x + n(3), Atai(a), 9)
                Case 2
                    Assert.Equal(x * x + y * y + If(q.Contains("xy"), If(q.Contains("-xy"), -1, 1), 0) * x * y, Atai(a), 9)
                Case 3
                    ' Kind 3 requires a = b² + 1, so (√a - b)(√a + b) = 1; for example, n = {10,
                    ' 3} passes because 3*3 + 1 = 10.
                    Assert.Equal(n(0), n(1) * n(1) + 1)
                    Dim e = If(q.Contains("x^+"), x * x + 1 / (x * x), x + If(q.Contains("x-#"), -1, 1) / x)
                    Assert.Equal(e, Atai(a), 9)
                Case 4
                    hit = Enumerable.Range(1, 20).Where(Function(k) n(0) < k * k And k * k < n(1))
                Case 5
                    ' d is the fractional part of √n(0); for n(0) = 7 it is √7 - 2.
                    Dim d = Math.Sqrt(n(0)) - Int(Math.Sqrt(n(0)))
                    Assert.Equal(d * d + n(1) * d, Atai(a), 9)
                Case 6, 7
                    ' The terms run from the second character up to the first と or を and are split
                    ' on the full-width comma; kind 6 adds the term between と and の大小.
                    Dim terms = q.Substring(1, q.IndexOfAny({"と"c, "を"c}) - 1).Split("，"c).ToList()
                    If kind = 6 Then terms.Add(q.Substring(q.IndexOf("と") + 1, q.IndexOf("の大小") - q.IndexOf("と") - 1))
                    Dim parts = a.Split("<"c, ">"c)
                    Assert.Equal(terms.OrderBy(Function(t) t), parts.OrderBy(Function(t) t))
                    ' When the answer uses ">", its parts are reversed, so in either case the
                    ' values must rise strictly from left to right.
                    Dim v = If(a.Contains(">"), parts.Reverse(), parts).Select(Function(t) Atai(t)).ToArray()
                    For i = 1 To v.Length - 1
                        Assert.True(v(i - 1) < v(i), a)
                    Next
                Case 8
                    ' For example, n = {2, 3} counts k from 5 to 8 when strict, giving "4個", and
                    ' from 4 to 9 with ≦, giving "6個".
                    Dim c = If(q.Contains("≦"), Enumerable.Range(1, 99).Count(Function(k) n(0) <= Math.Sqrt(k) And Math.Sqrt(k) <= n(1)), Enumerable.Range(1, 99).Count(Function(k) n(0) < Math.Sqrt(k) And Math.Sqrt(k) < n(1)))
                    Assert.Equal(c & "個", a)
                Case 9
                    ' For example, with n(0) = 10, n(0) - k is a perfect square for k = 1, 6 and
                    ' 9.
                    hit = Enumerable.Range(1, n(0) - 1).Where(Function(k) Int(Math.Sqrt(n(0) - k)) ^ 2 = n(0) - k)
                Case 10
                    ' For example, n(0) = 12 keeps divisors 3 and 12, since 12 \ 3 = 4 and 12 \ 12
                    ' = 1 are squares.
                    hit = Enumerable.Range(1, n(0)).Where(Function(k) n(0) Mod k = 0 AndAlso Int(Math.Sqrt(n(0) \ k)) ^ 2 = n(0) \ k)
                Case 11
                    Assert.Equal(n(0), Atai(a) ^ 2, 9)
                Case 12
                    Dim m = System.Text.RegularExpressions.Regex.Match(q, "縦(.*)ｃｍ，横(.*)ｃｍ")
                    Assert.Equal(Atai(m.Groups(1).Value) * Atai(m.Groups(2).Value), Atai(a), 9)
            End Select
            If hit IsNot Nothing Then Assert.Equal("n=" & String.Join("，", hit), a)
            ' Each c&b& root in the answer must be simplified: b is divisible by no k² for k from
            ' 2 to 30.
            For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(a, "&(\d+)&")
                Assert.DoesNotContain(Enumerable.Range(2, 30), Function(k) m.Groups(1).Value Mod (k * k) = 0)
            Next
        Next
        f.Close()
    End Sub

    ''' <summary>
    ''' Form71 and Form91 call the kinds on a Form61 never shown and draw again until the text is
    ''' new, so every kind must work there and give many texts.
    ''' </summary>
    <Fact>
    Public Sub EachKindOnAFormNeverShownGivesManyTexts()
        ' The form is created directly and never shown; CallByName reaches mon1 to mon12, and at
        ' least 12 distinct monst(1) texts must come from 40 draws of each kind.
        Using f As New Form61()
            For kind = 1 To 12
                Dim texts As New HashSet(Of String)
                For r = 1 To 40
                    CallByName(f, "mon" & kind, CallType.Method)
                    texts.Add(f.monst(1))
                Next
                Assert.True(texts.Count >= 12, "kind " & kind & ": " & texts.Count)
            Next
        End Using
    End Sub
End Class
