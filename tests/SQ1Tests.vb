''' <summary>
''' Exercises form31 end to end: drawing a problem and then its answer steps, filling the slots that
''' Form34/Form35 and Form32/Form33 load, reopening it from a Form36 tile, and the twelve question
''' kinds mon1 to mon12. Each test that shows a form uses the shared App.Forms instances and closes
''' them before it ends, because the class has no Dispose. The kind tests call monN directly and
''' check the answer in mkota(1) against a value recomputed from the digits in monst(1).
''' </summary>
Public Class SQ1Tests
    <Fact>
    Public Sub ProblemButtonDrawsAProblemAndAnswerDrawsItsSteps()
        Dim f = App.Forms.form31
        f.Show()
        f.Button4.PerformClick()
        Assert.Equal(4, f.monnum)
        ' Before Button13 the image has dark pixels at 0 but none at 90. Dark pixels at 90 after
        ' the click show that the steps were drawn.
        Assert.True(DarkPixels(f.PictureBox1.Image, 0) > 0)
        Assert.Equal(0, DarkPixels(f.PictureBox1.Image, 90))
        f.Button13.PerformClick()
        Assert.True(DarkPixels(f.PictureBox1.Image, 90) > 0)
        f.Close()
    End Sub

    <Fact>
    Public Sub AnswerBeforeAnyProblemLeavesForm31AndForm61Open()
        ' Fresh instances are used here, and Button13 with no problem drawn must leave each form
        ' visible.
        For Each f As Form In {New form31, New Form61}
            f.Show()
            Click(f, "Button13")
            Assert.True(f.Visible)
            f.Close()
        Next
    End Sub

    <Fact>
    Public Sub SixOfTheShownKindFillTheirSlotsAndForm34And35LoadThem()
        Dim f = App.Forms.form31
        f.Show()
        f.Button9.PerformClick()
        f.Button15.PerformClick()
        ' Slots 1 to 6 must hold six different "展開" questions. Their step strings sit at slots 11
        ' to 16 and must reach Form35 starting with "=(&".
        Assert.Equal(6, f.mondai.Skip(1).Take(6).Distinct().Count())
        For i = 1 To 6
            Assert.Contains("展開", f.mondai(i))
            Assert.Equal(f.mondai(i), App.Forms.Form34.mondai(i))
            Assert.Equal(f.monkotas(i), App.Forms.Form35.monkotas(i))
            Assert.StartsWith("=(&", App.Forms.Form35.monstkota(i + 10))
            Assert.Equal(f.monstkota(i + 10), App.Forms.Form35.monstkota(i + 10))
        Next
        App.Forms.Form34.Close()
        App.Forms.Form35.Close()
        f.Close()
    End Sub

    <Fact>
    Public Sub RunOfKindsFillsItsSlotsAndForm32And33LoadThem()
        Dim f = App.Forms.form31
        f.Show()
        f.Button11.PerformClick()
        f.Button16.PerformClick()
        Assert.Equal(4, f.monnum)
        Assert.Contains("整数部分", f.mondai(1))
        Assert.Contains("平方根", f.mondai(21))
        For i = 1 To 6
            ' The run stores a kind every ten slots (1, 11, …, 51), with steps at 2, 12, …, 52.
            ' Slot 1 and slot 21 therefore hold different kinds.
            Assert.Equal(f.mondai(1 + (i - 1) * 10), App.Forms.Form32.mondai(1 + (i - 1) * 10))
            Assert.Equal(f.monkotas(1 + (i - 1) * 10), App.Forms.Form33.monkotas(1 + (i - 1) * 10))
            Assert.False(String.IsNullOrEmpty(App.Forms.Form33.monstkota((i - 1) * 10 + 2)))
        Next
        App.Forms.Form32.Close()
        App.Forms.Form33.Close()
        f.Close()
    End Sub

    <Fact>
    Public Sub DisplayOpensTheTilesAndATileReopensForm31OnItsKind()
        App.Forms.form31.Show()
        App.Forms.form31.Button14.PerformClick()
        Assert.True(App.Forms.Form36.Visible)
        ' PictureBox7_Click is private, so reflection calls it with no sender. Tile 7 must reopen
        ' form31 with monnum 7.
        Dim tile = GetType(Form36).GetMethod("PictureBox7_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        tile.Invoke(App.Forms.Form36, {Nothing, EventArgs.Empty})
        Assert.True(App.Forms.form31.Visible)
        Assert.Equal(7, App.Forms.form31.monnum)
        Assert.Contains("有理化", App.Forms.form31.monst(1))
        App.Forms.Form36.Close()
        App.Forms.form31.Close()
    End Sub

    ''' <summary>
    ''' Each kind's answer has the value its question's numbers give, and its roots are simplified
    ''' (kind 3 asks for one root and kind 11 keeps √n as it is), with no zero term. Kind 8 gives a
    ''' zero term about once in 40 draws, so it is drawn more often.
    ''' </summary>
    <Theory>
    <InlineData(1)> <InlineData(2)> <InlineData(3)> <InlineData(4)> <InlineData(5)> <InlineData(6)>
    <InlineData(7)> <InlineData(8)> <InlineData(9)> <InlineData(10)> <InlineData(11)> <InlineData(12)>
    Public Sub EachKindsAnswerFollowsFromItsNumbers(kind As Integer)
        Dim f = App.Forms.form31
        ' Kind 8 gets 400 draws and the others 20. n holds each digit run of the question as a
        ' Double, in order.
        For r = 1 To If(kind = 8, 400, 20)
            CallByName(f, "mon" & kind, CallType.Method)
            Dim q As String = f.monst(1)
            Dim a As String = f.mkota(1)
            Dim n = System.Text.RegularExpressions.Regex.Matches(q, "\d+").Cast(Of System.Text.RegularExpressions.Match).Select(Function(m) CDbl(m.Value)).ToArray()
            Dim e As Double
            Select Case kind
                Case 1
                    Assert.StartsWith("Æ", a)
                    ' One number gives √n0, and two give √(n0/n1).
                    e = Math.Sqrt(n(0) / If(n.Length > 1, n(1), 1))
                Case 2
                    e = Math.Sqrt(n(0))
                Case 3
                    Assert.Matches("^&\d+&$", a)
                    e = n(0) * Math.Sqrt(n(1))
                Case 4
                    e = Math.Sqrt(n(0) * n(1))
                Case 5
                    e = Math.Sqrt(n(0) / n(1))
                Case 6
                    e = Math.Sqrt(n(0)) + Math.Sqrt(n(1)) - Math.Sqrt(n(2))
                Case 7
                    ' With more than two numbers the middle one divides as well, otherwise it is
                    ' n0/√last.
                    e = n(0) / If(n.Length > 2, n(1), 1) / Math.Sqrt(n.Last())
                Case 8
                    e = (Math.Sqrt(n(0)) + n(1)) * (Math.Sqrt(n(2)) - n(3))
                Case 9
                    ' The sign between the roots is read from "&-&" in the question.
                    e = (Math.Sqrt(n(0)) + If(q.Contains("&-&"), -1, 1) * Math.Sqrt(n(1))) ^ 2
                Case 10
                    e = (Math.Sqrt(n(0)) + n(1)) ^ 2 - (Math.Sqrt(n(2)) - n(3)) ^ 2
                Case 11
                    ' Only the b part is checked. For example, n0 = 10 gives k = 3, "a=3，b=", and
                    ' b ≈ 0.1623.
                    Dim k = Int(Math.Sqrt(n(0)))
                    Assert.StartsWith("a=" & k & "，b=", a)
                    a = a.Substring(a.IndexOf("b="))
                    e = Math.Sqrt(n(0)) - k
                Case 12
                    ' e is the smallest multiplier m up to 100 that makes n0*m a perfect square.
                    ' For example, 12 gives 3, since 36 = 6².
                    e = Enumerable.Range(1, 100).First(Function(m) Math.Sqrt(n(0) * m) = Int(Math.Sqrt(n(0) * m)))
            End Select
            ' Atai's value of the answer must match to 9 decimal places.
            Assert.Equal(e, Atai(a), 9)
            Assert.DoesNotMatch("^0[+-]", a)
            If kind <> 3 And kind <> 11 Then
                ' Every number after & or √ must have no factor k² for k from 2 to 30, so 12 would
                ' fail at k = 2.
                For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(a, "[&√](\d+)")
                    Assert.DoesNotContain(Enumerable.Range(2, 30), Function(k) m.Groups(1).Value Mod (k * k) = 0)
                Next
            End If
        Next
    End Sub

    <Fact>
    Public Sub EachKindRedrawnGivesManyTexts()
        Dim f = App.Forms.form31
        For kind = 1 To 12
            Dim texts As New HashSet(Of String)
            ' Forty draws per kind must give at least 12 distinct question texts, and a failure
            ' reports the kind and its count.
            For r = 1 To 40
                CallByName(f, "mon" & kind, CallType.Method)
                texts.Add(f.monst(1))
            Next
            Assert.True(texts.Count >= 12, "kind " & kind & ": " & texts.Count)
        Next
    End Sub
End Class
