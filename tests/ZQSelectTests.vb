''' <summary>Form81 takes three numbers from ZQ1–ZQ4 and opens Form82 and Form83.</summary>
Public Class ZQSelectTests
    Implements IDisposable

    ''' <summary>
    ''' Select3 shows Form81 and fills its three number boxes but clicks nothing, so each test
    ''' chooses the button to run; a number such as "412" means set 4, problem 12, as traced in the
    ''' theory below.
    ''' </summary>
    Private Shared Function Select3(a As String, b As String, c As String) As Form81
        Dim f = App.Forms.Form81
        f.Show()
        f.TextBox1.Text = a
        f.TextBox2.Text = b
        f.TextBox3.Text = c
        Return f
    End Function

    <Fact>
    Public Sub ThreeNumbersFromDifferentSetsFillTheSlotsFiguresAndSheets()
        ' The three numbers come from sets 1, 3 and 4, and their data lands in slots 1–20, 21–40
        ' and 41–60 of Form81's arrays in box order.
        Dim f = Select3("112", "303", "412")
        f.Button1.PerformClick()
        ' Rerunning mon12 and mon3 reloads the source problems so the source arrays can be
        ' compared with the copies.
        App.Forms.Form11.mon12()
        App.Forms.form41.mon3()
        For i = 1 To 20
            Assert.Equal(App.Forms.Form11.monst(i), f.mondai(i))
            Assert.Equal(App.Forms.form41.mkota(i), f.monkotas(i + 20))
            Assert.Equal(App.Forms.Form51.stkota(i), f.monstkota(i + 40))
        Next
        Assert.Equal(0, Ink(f.g4can1))
        Assert.True(Ink(f.g4can3) > 0)
        ' fillIn records Form82's ink under the default options, for comparison after
        ' RadioButton39 is checked and the print is repeated.
        Dim fillIn = Ink(App.Forms.Form82, "PictureBox1")
        Assert.True(Ink(App.Forms.Form83, "PictureBox1") > 0)
        f.RadioButton39.Checked = True
        f.Button1.PerformClick()
        Assert.True(fillIn > Ink(App.Forms.Form82, "PictureBox1"))
        Assert.True(Ink(App.Forms.Form82, "PictureBox1") > 0)
    End Sub

    ''' <summary>
    ''' The cases are the first and last problem of each set; "0412" checks that a leading zero
    ''' parses the same as "412".
    ''' </summary>
    <Theory, InlineData("101"), InlineData("212"), InlineData("301"), InlineData("412"), InlineData("0412")>
    Public Sub EachSetsFirstAndLastNumberLoadThatProblem(number As String)
        Dim f = Select3(number, number, number)
        f.Button1.PerformClick()
        ' Worked example: "301" gives 301 \ 100 - 1 = 2, which picks form41, and 301 Mod 100 = 1,
        ' which calls mon1.
        Dim main As Object = {App.Forms.Form11, App.Forms.Form21, App.Forms.form41, App.Forms.Form51}(CInt(number) \ 100 - 1)
        CallByName(main, "mon" & CInt(number) Mod 100, CallType.Method)
        Assert.Equal(main.stkota(1), f.monstkota(41))
    End Sub

    <Fact>
    Public Sub OneOnFillsTheNextNumbersAndClearEmptiesTheBoxes()
        ' Button3 fills the next two numbers after the first box: "310" gives "311" and "312".
        Dim f = Select3("310", "", "")
        f.Button3.PerformClick()
        Assert.Equal({"310", "311", "312"}, {f.TextBox1.Text, f.TextBox2.Text, f.TextBox3.Text})
        f.Button2.PerformClick()
        Assert.Equal({"", "", ""}, {f.TextBox1.Text, f.TextBox2.Text, f.TextBox3.Text})
        ' With "311", the next numbers would run to 313, past problem 12; one message is expected
        ' and the second box stays empty.
        f.TextBox1.Text = "311"
        Assert.Equal(1, Messages(Sub() f.Button3.PerformClick()))
        Assert.Equal("", f.TextBox2.Text)
    End Sub

    <Fact>
    Public Sub ASavedListLoadsBackAndTheListsRefresh()
        ' Button8 saves the three numbers under the name in ComboBox37 into this folder, so the
        ' folder must exist before the click.
        IO.Directory.CreateDirectory("data/3ASZQ")
        Dim f = Select3("104", "208", "411")
        f.ComboBox37.Text = "zqtest"
        f.Button8.PerformClick()
        ' The boxes are cleared first so the values checked at the end can only come from the
        ' saved list.
        f.Button2.PerformClick()
        ' OnMouseMove is protected, so reflection calls it to refresh ComboBox38's items as a real
        ' mouse move would.
        GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.ComboBox38, {New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0)})
        Assert.Contains("zqtest", f.ComboBox38.Items.Cast(Of String)())
        f.ComboBox38.Text = "zqtest"
        f.Button9.PerformClick()
        Assert.Equal({"104", "208", "411"}, {f.TextBox1.Text, f.TextBox2.Text, f.TextBox3.Text})
    End Sub

    <Fact>
    Public Sub ASecondPrintAfterACollectionReopensTheSheets()
        Dim f = Select3("112", "303", "412")
        f.Button1.PerformClick()
        ' A forced collection with finalizers run between two prints checks that the second print
        ' still reopens and draws Form82.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        f.Button1.PerformClick()
        Assert.True(Ink(App.Forms.Form82, "PictureBox1") > 0)
    End Sub

    <Fact>
    Public Sub AnEmptyOrOutOfRangeBoxGivesAMessage()
        Dim f = Select3("", "202", "303")
        Assert.Equal(1, Messages(Sub() f.Button1.PerformClick()))
        ' "113" is past problem 12, and "99999999999" is larger than Integer can hold; each gives
        ' one message and empties the box.
        For Each bad In {"113", "99999999999"}
            f.TextBox1.Text = bad
            Assert.Equal(1, Messages(Sub() f.Button1.PerformClick()))
            Assert.Equal("", f.TextBox1.Text)
        Next
    End Sub

    ''' <summary>
    ''' CloseAll runs after every test so forms left open do not carry into the next one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub
End Class
