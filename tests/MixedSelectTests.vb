''' <summary>Form91 takes four SQ numbers and one ZQ number and opens Form92 and Form93.</summary>
Public Class MixedSelectTests
    Implements IDisposable

    ''' <summary>
    ''' Select5 opens Form1 and clicks its Button9 to reach Form91. It fills the five boxes in order
    ''' and returns that shared default instance, so every test works on the same form that Dispose
    ''' closes afterwards.
    ''' </summary>
    Private Shared Function Select5(a As String, b As String, c As String, d As String, e As String) As Form91
        App.Forms.Form1.Show()
        App.Forms.Form1.Button9.PerformClick()
        Dim f = App.Forms.Form91
        f.TextBox1.Text = a
        f.TextBox2.Text = b
        f.TextBox3.Text = c
        f.TextBox4.Text = d
        f.TextBox5.Text = e
        Return f
    End Function

    ''' <summary>
    ''' Boxes reads the texts in the same order Select5 writes them, so an expected array lines up
    ''' box for box.
    ''' </summary>
    Private Shared Function Boxes(f As Form91) As String()
        Return {f.TextBox1.Text, f.TextBox2.Text, f.TextBox3.Text, f.TextBox4.Text, f.TextBox5.Text}
    End Function

    <Fact>
    Public Sub FourSQNumbersAndOneZQNumberFillTheirSlotsAndBothSheets()
        Dim f = Select5("201", "202", "112", "203", "412")
        f.Button1.PerformClick()
        ' The third box ("112") lands at index 21 and the fourth ("203") at 31, so box k's SQ
        ' question starts at 10*(k-1)+1, with its steps in the nine slots after it. The ZQ
        ' number's twenty slots start at 61.
        Assert.Equal(App.Forms.form31.monst(1), f.mondai(21))
        Assert.Equal(App.Forms.form31.mkota(1), f.monkotas(21))
        Assert.Equal(App.Forms.Form61.monst(1), f.mondai(31))
        For i = 1 To 9
            Assert.Equal(App.Forms.form31.stkota(i), f.monstkota(i + 20))
            Assert.Equal(App.Forms.Form61.miti(i), f.moniti(i + 30))
        Next
        ' 412 \ 100 is 4, so Form51 (the fourth ZQ form) answers it, and 412 Mod 100 is 12, so
        ' mon12 is called. This refills Form51's arrays before they are compared with slots 61 to
        ' 80.
        App.Forms.Form51.mon12()
        For i = 1 To 20
            Assert.Equal(App.Forms.Form51.monst(i), f.mondai(i + 60))
            Assert.Equal(App.Forms.Form51.stkota(i), f.monstkota(i + 60))
        Next
        Assert.True(Ink(f.pic) > 0)
        ' fillIn keeps Form92's ink from the first run. Once RadioButton39 is checked, a second
        ' run must draw less on that box but still draw something.
        Dim fillIn = Ink(App.Forms.Form92, "PictureBox1")
        Assert.True(Ink(App.Forms.Form93, "PictureBox1") > 0)
        Assert.True(Ink(PrintedPage(App.Forms.Form92)) > 0)
        f.RadioButton39.Checked = True
        f.Button1.PerformClick()
        Assert.True(fillIn > Ink(App.Forms.Form92, "PictureBox1"))
        Assert.True(Ink(App.Forms.Form92, "PictureBox1") > 0)
    End Sub

    <Theory, InlineData("101", "101"), InlineData("112", "212"), InlineData("201", "301"), InlineData("212", "412")>
    Public Sub EachSetsFirstAndLastNumberLoadFromThatSetWithFourDifferentTexts(sq As String, zq As String)
        Dim f = Select5(sq, sq, sq, sq, zq)
        f.Button1.PerformClick()
        ' The hundreds digit picks the form. For example, sq "201" gives 201 \ 100 - 1 = 1, which
        ' is Form61, and zq "412" gives 3, which is Form51 with method "mon12".
        Dim sqMain As Object = {App.Forms.form31, App.Forms.Form61}(CInt(sq) \ 100 - 1)
        Assert.Equal(sqMain.monst(1), f.mondai(31))
        ' The same number in all four SQ boxes must still give four different question texts.
        Assert.Equal(4, {f.mondai(1), f.mondai(11), f.mondai(21), f.mondai(31)}.Distinct().Count())
        Dim zqMain As Object = {App.Forms.Form11, App.Forms.Form21, App.Forms.form41, App.Forms.Form51}(CInt(zq) \ 100 - 1)
        CallByName(zqMain, "mon" & CInt(zq) Mod 100, CallType.Method)
        Assert.Equal(zqMain.stkota(1), f.monstkota(61))
    End Sub

    <Fact>
    Public Sub NumbersWithALeadingZeroLoadThoseNumbers()
        ' CInt drops the leading zero, so "0112" goes to form31 and "0412" to Form51's mon12.
        Dim f = Select5("0112", "201", "202", "203", "0412")
        f.Button1.PerformClick()
        Assert.False(String.IsNullOrEmpty(f.mondai(1)))
        Assert.Equal(App.Forms.form31.monst(1), f.mondai(1))
        App.Forms.Form51.mon12()
        Assert.Equal(App.Forms.Form51.stkota(1), f.monstkota(61))
    End Sub

    <Theory, InlineData(1, "113"), InlineData(2, "200"), InlineData(3, ""), InlineData(4, "301"), InlineData(5, "413"), InlineData(5, ""), InlineData(2, "99999999999")>
    Public Sub AnEmptyOrOutOfRangeBoxGivesAMessageAndNoSheet(box As Integer, number As String)
        Dim f = Select5("101", "102", "103", "201", "202")
        Dim t = CType(Ctl(f, "TextBox" & box), TextBox)
        t.Text = number
        Assert.Equal(1, Messages(Sub() f.Button1.PerformClick()))
        Assert.Equal("", t.Text)
        Assert.False(Application.OpenForms.OfType(Of Form92)().Any())
    End Sub

    <Fact>
    Public Sub OneOnFillsTheNextThreeNumbersAndClearEmptiesAllFive()
        ' Button3 counts on from box 1 into boxes 2 to 4 and leaves box 5 alone. For example, 107
        ' gives 108, 109 and 110. A start of 108 after a clear is refused with one message, and
        ' box 1 ends empty as well.
        Dim f = Select5("107", "", "", "", "303")
        f.Button3.PerformClick()
        Assert.Equal({"107", "108", "109", "110", "303"}, Boxes(f))
        f.TextBox1.Text = "205"
        f.Button3.PerformClick()
        Assert.Equal({"205", "206", "207", "208", "303"}, Boxes(f))
        f.Button2.PerformClick()
        Assert.Equal({"", "", "", "", ""}, Boxes(f))
        f.TextBox1.Text = "108"
        Assert.Equal(1, Messages(Sub() f.Button3.PerformClick()))
        Assert.Equal({"", "", "", "", ""}, Boxes(f))
    End Sub

    <Fact>
    Public Sub ASavedListLoadsBackAndTheListsRefresh()
        ' Button8 saves under the name in ComboBox37 into data/3ASQZ, so the folder must exist
        ' first. OnMouseMove is protected, so reflection raises it to refill ComboBox38 before the
        ' saved name is chosen and loaded with Button9.
        IO.Directory.CreateDirectory("data/3ASQZ")
        Dim f = Select5("104", "211", "109", "202", "305")
        f.ComboBox37.Text = "sqzqtest"
        f.Button8.PerformClick()
        f.Button2.PerformClick()
        GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.ComboBox38, {New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0)})
        Assert.Contains("sqzqtest", f.ComboBox38.Items.Cast(Of String)())
        f.ComboBox38.Text = "sqzqtest"
        f.Button9.PerformClick()
        Assert.Equal({"104", "211", "109", "202", "305"}, Boxes(f))
    End Sub

    ''' <summary>
    ''' xUnit disposes each test-class instance after its test, so CloseAll runs between tests.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub
End Class
