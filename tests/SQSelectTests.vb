''' <summary>Form71 takes six numbers from SQ1 and SQ2 and opens Form72 and Form73.</summary>
Public Class SQSelectTests
    Implements IDisposable

    ''' <summary>Opens Form71 from the menu and types the six numbers into its boxes.</summary>
    Private Shared Function Select6(ParamArray numbers As String()) As Form71
        App.Forms.Form1.Show()
        App.Forms.Form1.Button7.PerformClick()
        Dim f = App.Forms.Form71
        Dim boxes = {f.TextBox1, f.TextBox2, f.TextBox3, f.TextBox4, f.TextBox5, f.TextBox6}
        For k = 0 To 5
            boxes(k).Text = numbers(k)
        Next
        Return f
    End Function

    Private Shared Function Boxes(f As Form71) As String()
        Return {f.TextBox1.Text, f.TextBox2.Text, f.TextBox3.Text, f.TextBox4.Text, f.TextBox5.Text, f.TextBox6.Text}
    End Function

    Private Shared Function Questions(f As Form71) As String()
        Return Enumerable.Range(0, 6).Select(Function(k) f.mondai(1 + k * 10)).ToArray()
    End Function

    <Fact>
    Public Sub SixNumbersGiveSixDifferentProblemsInTheSlotsAndBothSheets()
        Dim f = Select6("101", "112", "201", "212", "105", "208")
        f.Button1.PerformClick()
        ' A second print draws again and reopens both sheets on the new slots.
        f.Button1.PerformClick()
        Assert.Equal(6, Questions(f).Distinct().Count())
        Assert.DoesNotContain(Questions(f), Function(t) String.IsNullOrEmpty(t))
        For i = 1 To 100
            Assert.Equal(f.mondai(i), App.Forms.Form72.mondai(i))
            Assert.Equal(f.monstkota(i), App.Forms.Form73.monstkota(i))
            Assert.Equal(f.moniti(i), App.Forms.Form73.moniti(i))
            Assert.Equal(f.monkotas(i), App.Forms.Form73.monkotas(i))
        Next
        Assert.True(Ink(PrintedPage(App.Forms.Form72)) > 0)
        Assert.True(Ink(PrintedPage(App.Forms.Form73)) > 0)
        Dim bold = Ink(App.Forms.Form73, "PictureBox1")
        f.RadioButton2.Checked = True
        App.Forms.Form73.Close()
        App.Forms.Form73.Show()
        Assert.True(bold > Ink(App.Forms.Form73, "PictureBox1"))
    End Sub

    ''' <summary>
    ''' The number in box k calls its own routine and fills slot k: the other five boxes hold
    ''' numbers of the other set, so the routine's arrays still hold box k's draw.
    ''' </summary>
    <Theory, InlineData("101"), InlineData("112"), InlineData("201"), InlineData("212")>
    Public Sub EachSetsFirstAndLastNumberDrawItsKindInEveryBox(number As String)
        Dim main As Object = If(number < "200", App.Forms.form31, App.Forms.Form61)
        For k = 0 To 5
            Dim numbers = Enumerable.Repeat(If(number < "200", "201", "101"), 6).ToArray()
            numbers(k) = number
            Dim f = Select6(numbers)
            f.Button1.PerformClick()
            Assert.Equal(CInt(number) Mod 100, main.monnum)
            Assert.Equal(main.monst(1), f.mondai(1 + k * 10))
            Assert.Equal(main.mkota(1), f.monkotas(1 + k * 10))
            For i = 1 To 9
                Assert.Equal(main.stkota(i), f.monstkota(k * 10 + i))
                Assert.Equal(main.miti(i), f.moniti(k * 10 + i))
            Next
        Next
    End Sub

    ''' <summary>
    ''' 104 has the fewest texts (26), so its draws repeat often. With form31's random numbers
    ''' seeded, the six slots must be the first six different texts of the same draws; seeds run
    ''' on until a draw for each box has repeated the text of each box before it, and each seed
    ''' that repeats a new pair is clicked.
    ''' </summary>
    <Fact>
    Public Sub OneNumberInAllBoxesIsRedrawnUntilTheTextsDiffer()
        Dim rnd = GetType(form31).GetField("rnd", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim sq1 = App.Forms.form31
        Dim f = Select6("104", "104", "104", "104", "104", "104")
        Dim repeated As New HashSet(Of Integer)
        Dim seed = 0
        Do While repeated.Count < 15
            seed += 1
            rnd.SetValue(sq1, New Random(seed))
            Dim before = repeated.Count
            Dim kept As New List(Of String)
            Do While kept.Count < 6
                sq1.mon4()
                Dim j = kept.IndexOf(sq1.monst(1))
                If j < 0 Then kept.Add(sq1.monst(1)) Else repeated.Add(kept.Count * 6 + j)
            Loop
            If repeated.Count > before Then
                rnd.SetValue(sq1, New Random(seed))
                f.Button1.PerformClick()
                Assert.Equal(kept, Questions(f))
            End If
        Loop
    End Sub

    <Fact>
    Public Sub ANumberWithALeadingZeroDrawsThatNumber()
        Dim f = Select6("0112", "201", "202", "203", "204", "205")
        f.Button1.PerformClick()
        Assert.False(String.IsNullOrEmpty(f.mondai(1)))
        Assert.Equal(App.Forms.form31.monst(1), f.mondai(1))
    End Sub

    <Fact>
    Public Sub OneOnFillsTheNextNumbersAndClearEmptiesTheBoxes()
        Dim f = Select6("207", "", "", "", "", "")
        f.Button3.PerformClick()
        Assert.Equal({"207", "208", "209", "210", "211", "212"}, Boxes(f))
        f.Button2.PerformClick()
        Assert.Equal({"", "", "", "", "", ""}, Boxes(f))
        f.TextBox1.Text = "107"
        f.Button3.PerformClick()
        Assert.Equal("112", f.TextBox6.Text)
        For Each refused In {"", "100", "108", "200", "208"}
            f.TextBox1.Text = refused
            f.TextBox2.Text = "111"
            Assert.Equal(1, Messages(Sub() f.Button3.PerformClick()))
            Assert.Equal({"", "111"}, {f.TextBox1.Text, f.TextBox2.Text})
        Next
    End Sub

    <Fact>
    Public Sub ASavedListLoadsBackAndTheListsRefresh()
        IO.Directory.CreateDirectory("data/3ASQ")
        Dim f = Select6("104", "111", "202", "212", "101", "207")
        f.ComboBox37.Text = "sqtest"
        f.Button8.PerformClick()
        f.Button2.PerformClick()
        GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.ComboBox38, {New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0)})
        Assert.Contains("sqtest", f.ComboBox38.Items.Cast(Of String)())
        f.ComboBox38.Text = "sqtest"
        f.Button9.PerformClick()
        Assert.Equal({"104", "111", "202", "212", "101", "207"}, Boxes(f))
    End Sub

    ''' <summary>Each box takes 101–112 and 201–212 only; an empty box stops the print too.</summary>
    <Fact>
    Public Sub AnEmptyOrOutOfRangeBoxGivesOneMessageAndNoSheet()
        For k = 0 To 5
            For Each bad In {"", "100", "113", "200", "213", "99999999999"}
                Dim numbers = {"101", "112", "201", "212", "106", "206"}
                numbers(k) = bad
                Dim f = Select6(numbers)
                Assert.Equal(1, Messages(Sub() f.Button1.PerformClick()))
                Assert.Equal("", Boxes(f)(k))
                Assert.False(App.Forms.Form72.Visible)
            Next
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub
End Class
