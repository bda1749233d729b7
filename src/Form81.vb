Imports System.IO
''' <summary>
''' Collects three question numbers. Each question's text arrays are loaded into the combined arrays
''' below and its figure into one of three bitmaps. Form82 and Form83 are then opened. The three
''' numbers can also be saved to a comma-separated file and loaded back.
''' </summary>
Public Class Form81
    ''' <summary>
    ''' Holds question 1's figure at 600×600; g4can2 and g4can3 hold questions 2 and 3. Each
    ''' Graphics object draws into its own bitmap for the life of the form.
    ''' </summary>
    Public g4can1 As New Bitmap(600, 600)
    ''' <summary>
    ''' Field initializers run in the order they are written, so g4can1 already exists when
    ''' FromImage is called here. Moving this line above the bitmap's declaration would pass Nothing
    ''' and fail while the form is being constructed.
    ''' </summary>
    Private g4c1 As Graphics = Graphics.FromImage(g4can1)
    Public g4can2 As New Bitmap(600, 600)
    ''' <summary>
    ''' g4c2 is drawn into only after box 2 has loaded, when it copies whatever pic refers to at
    ''' that moment into g4can2.
    ''' </summary>
    Private g4c2 As Graphics = Graphics.FromImage(g4can2)
    Public g4can3 As New Bitmap(600, 600)
    ''' <summary>
    ''' g4c3 gets its single DrawImage only on the path where all three boxes pass, just before the
    ''' print screens open.
    ''' </summary>
    Private g4c3 As Graphics = Graphics.FromImage(g4can3)
    ''' <summary>
    ''' These are the combined arrays for the three questions. Slots 1–20 hold question 1, 21–40
    ''' question 2 and 41–60 question 3. Index 0 is not written by this form.
    ''' </summary>
    Public moniti(100) As Integer
    ''' <summary>
    ''' VB array bounds are upper limits, so each of these arrays has 101 elements, indexes 0 to
    ''' 100. Slots 61 to 100 are never written here, so the String arrays keep Nothing there and
    ''' moniti keeps 0.
    ''' </summary>
    Public monkotas(100), mondai(100), monstkota(100) As String
    ''' <summary>
    ''' These hold one question at a time and are overwritten by each load. Only indexes 1–20 are
    ''' filled.
    ''' </summary>
    Public mkota(20), monst(20), stkota(20) As String
    ''' <summary>
    ''' With an upper bound of 20 this array has 21 elements. Like the three string arrays above it,
    ''' index 0 is never filled, so it stays 0 while the strings at index 0 stay Nothing.
    ''' </summary>
    Public miti(20) As Integer
    ''' <summary>
    ''' pic starts as a blank 600×600 bitmap. pg stays bound to this first bitmap even after pic is
    ''' pointed at a question screen's bitmap.
    ''' </summary>
    Public pic As New Bitmap(600, 600)
    ' A Graphics does not keep its bitmap alive under Mono, so pg's bitmap is held here too.
    Dim pgimg As Bitmap = pic
    ''' <summary>
    ''' This depends on pgimg being initialised first, and the declaration order guarantees that.
    ''' Every white fill in Button1_Click goes through pg, so it always paints this starting bitmap
    ''' and never the bitmap a question screen owns.
    ''' </summary>
    Dim pg As Graphics = Graphics.FromImage(pgimg)

    ''' <summary>
    ''' Because one handler serves all three boxes, any change to the allowed keys applies to boxes
    ''' 1, 2 and 3 alike. Arrow keys do not raise KeyPress, so this filter never sees them and they
    ''' still reach the KeyDown handlers below.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress, TextBox2.KeyPress, TextBox1.KeyPress
        ' Only the digits 0–9 and Backspace get through. Every other typed character is marked
        ' handled and never reaches the box. Text set from code, such as a loaded file, is not
        ' filtered here.
        If (e.KeyChar < "0"c OrElse "9"c < e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back Then

            ' 上記に該当するキー入力の時には、処理済とする
            e.Handled = True
        Else
        End If
    End Sub

    ''' <summary>
    ''' Right moves focus to box 2 whatever the caret position.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        ' Only Right has a Case, so Left in box 1 moves the caret as usual and focus does not wrap
        ' round to box 3. The key is not marked handled.
        Select Case e.KeyCode
            Case Keys.Right
                Me.TextBox2.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Left moves focus to box 1 and Right to box 3, whatever the caret position.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown

        ' Box 2 sits in the middle of the chain, so it is the only box that answers both arrows.
        ' Together the three handlers give the focus order 1, 2, 3 in both directions.
        Select Case e.KeyCode
            Case Keys.Left
                Me.TextBox1.Focus()
            Case Keys.Right
                Me.TextBox3.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Left moves focus back to box 2.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown

        ' Right has no Case here, so it keeps its normal caret meaning and focus stays in box 3
        ' rather than wrapping to box 1.
        Select Case e.KeyCode
            Case Keys.Left
                Me.TextBox2.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Only the three boxes are cleared. The combined arrays and the three figure bitmaps keep the
    ''' last loaded questions.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Button1_Click and Button3_Click test each box against an empty string, so boxes cleared
        ' here count as empty there. Button1_Click then shows its message, and Button3_Click does
        ' nothing.
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
    End Sub

    ''' <summary>
    ''' Fills boxes 2 and 3 from box 1, so three consecutive questions of one set can be chosen with
    ''' a single entry. Boxes 2 and 3 are overwritten without asking, whatever they held.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim num As Integer
        ' v starts at 0, and TryParse also sets it to 0 when the text cannot be parsed. Zero lies
        ' outside all four ranges below, so such text always reaches the message branch.
        Dim v As Integer
        ' An empty box 1 does nothing, with no message.
        If TextBox1.Text <> "" Then
            ' Only x01 to x10 are accepted, so that the number plus 2 stays within x12, the last
            ' number of the same set. Example: 110 gives 111 and 112, while 111 is refused.
            Integer.TryParse(TextBox1.Text, v)
            ' And evaluates both comparisons, which is harmless here because both are plain
            ' integer tests. The four branches run identical assignments and differ only in the
            ' range they accept.
            If v >= 101 And v <= 110 Then
                ' Example: 205 puts 206 in box 2 and 207 in box 3.
                num = Integer.Parse(TextBox1.Text) + 1
                ' ToString drops leading zeros. Example: "0105" in box 1 parses to 105, so box 2
                ' gets "106" and box 3 gets "107", while box 1 keeps its own text unchanged.
                TextBox2.Text = num.ToString
                ' Integer.Parse cannot throw here, because TryParse has already succeeded on the
                ' same text for this branch to be entered. num is simply reused for the second
                ' result.
                num = Integer.Parse(TextBox1.Text) + 2
                TextBox3.Text = num.ToString
            ElseIf v >= 201 And v <= 210 Then
                ' Set 2 behaves the same way. Example: 210 gives 211 and 212, and both are still
                ' inside the range Button1_Click accepts.
                num = Integer.Parse(TextBox1.Text) + 1
                TextBox2.Text = num.ToString
                num = Integer.Parse(TextBox1.Text) + 2
                TextBox3.Text = num.ToString
            ElseIf v >= 301 And v <= 310 Then
                ' Example: 301 gives 302 in box 2 and 303 in box 3.
                num = Integer.Parse(TextBox1.Text) + 1
                TextBox2.Text = num.ToString
                num = Integer.Parse(TextBox1.Text) + 2
                TextBox3.Text = num.ToString
            ElseIf v >= 401 And v <= 410 Then
                ' 401 to 410 is the last block accepted. A number such as 501 falls to the message
                ' below, because no fifth set is checked.
                num = Integer.Parse(TextBox1.Text) + 1
                TextBox2.Text = num.ToString
                num = Integer.Parse(TextBox1.Text) + 2
                TextBox3.Text = num.ToString
            Else
                ' The box is cleared and focused so a new number can be typed.
                MessageBox.Show("問1のテキストボックスに" & vbCr & "101～10,201～10,301～10,401～10の数字を入力して下さい。")
                ' Only box 1 is cleared here, and boxes 2 and 3 keep whatever they held before the
                ' click.
                TextBox1.Text = ""
                TextBox1.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads question 1, then 2, then 3, in that order. Each stage writes its slots and bitmap
    ''' before the next box is checked. If a later box is empty or out of range, the earlier stages
    ''' stay written and the print screens do not open.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim num As Integer
        ' v is reused for all three boxes. Each TryParse overwrites it, so once box 2 is parsed, v
        ' no longer holds question 1's number.
        Dim v As Integer
        ' An empty box 1 shows a message and nothing is loaded.
        If TextBox1.Text = "" Then
            ' Nothing has been written at this point, and boxes 2 and 3 are not examined at all
            ' when box 1 is empty.
            MessageBox.Show("数値が入力されていません。" & vbCr & "101～10,201～10,301～10,401～10の数字を入力して下さい。")
        Else
            ' The empty branches are the accepted ranges: x01 to x12 in each of the four sets, and
            ' anything else falls to Else. Text that is not a valid integer, such as non-digits or
            ' values above 2147483647, leaves v at 0 and so also falls to Else.
            Integer.TryParse(TextBox1.Text, v)
            ' This range is wider than the one in Button3_Click. Example: 112 is accepted here and
            ' loads Form11's mon12, while Button3_Click refuses 112 as a starting number because
            ' 113 and 114 would follow it.
            If v >= 101 And v <= 112 Then
            ElseIf v >= 201 And v <= 212 Then
            ElseIf v >= 301 And v <= 312 Then
            ElseIf v >= 401 And v <= 412 Then
            Else
                MessageBox.Show("101～10,201～10,301～10,401～10の数字を入力して下さい。" & vbCr & "使用できるkeyは0～9とBSです。")
                TextBox1.Text = ""
                TextBox1.Focus()

                ' Leaving before the white fill and before any load means a refused box 1 changes
                ' no array and no bitmap.
                Exit Sub
            End If
            ' pg stays bound to the starting bitmap. On a first run, before any load has
            ' reassigned pic, this fill therefore clears the bitmap pic refers to. On later runs
            ' it clears only the starting bitmap.
            pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
            ' The match is on the parsed number, so "0101" selects the same Case as 101.
            Select Case v.ToString()
                ' ZQ1 numbers 101–112 call Form11's mon1 to mon12, and the last two digits give
                ' the method number. Example: 107 calls mon7.
                Case "101"
                    Form11.mon1()
                    ' Only indexes 1–20 of the four arrays are copied, right after mon1 has run,
                    ' so this takes whatever mon1 left there. Index 0 is never copied.
                    For num = 1 To 20
                        monst(num) = Form11.monst(num)
                        stkota(num) = Form11.stkota(num)
                        miti(num) = Form11.miti(num)
                        mkota(num) = Form11.mkota(num)
                    Next
                    ' This is a reference assignment: pic now points at Form11's own bitmap object
                    ' and nothing is copied. pg stays bound to the bitmap this form created.
                    pic = Form11.pic
                ' The 48 Case labels in this Select match the 48 values the range check lets
                ' through, twelve per set. Every accepted number therefore runs exactly one
                ' branch, and none passes through without loading.
                Case "102"
                    ' mon2 runs before the copy loop. Reversing the two would copy whatever
                    ' Form11's arrays held before this call, not the text for 102.
                    Form11.mon2()
                    For num = 1 To 20
                        monst(num) = Form11.monst(num)
                        stkota(num) = Form11.stkota(num)
                        miti(num) = Form11.miti(num)
                        mkota(num) = Form11.mkota(num)
                    Next
                    ' Only the reference is stored. If Form11 later points its own pic field at a
                    ' new bitmap, this form keeps referring to the old one.
                    pic = Form11.pic
                Case "103"
                    Form11.mon3()
                    For num = 1 To 20
                        monst(num) = Form11.monst(num)
                        stkota(num) = Form11.stkota(num)
                        miti(num) = Form11.miti(num)
                        mkota(num) = Form11.mkota(num)
                    Next
                    pic = Form11.pic
                Case "104"
                    Form11.mon4()
                    For num = 1 To 20
                        monst(num) = Form11.monst(num)
                        stkota(num) = Form11.stkota(num)
                        miti(num) = Form11.miti(num)
                        mkota(num) = Form11.mkota(num)
                    Next
                    pic = Form11.pic
                Case "105"
                    Form11.mon5()
                    For num = 1 To 20
                        monst(num) = Form11.monst(num)
                        stkota(num) = Form11.stkota(num)
                        miti(num) = Form11.miti(num)
                        mkota(num) = Form11.mkota(num)
                    Next
                    pic = Form11.pic
                Case "106"
                    Form11.mon6()
                    For num = 1 To 20
                        monst(num) = Form11.monst(num)
                        stkota(num) = Form11.stkota(num)
                        miti(num) = Form11.miti(num)
                        mkota(num) = Form11.mkota(num)
                    Next
                    pic = Form11.pic
                Case "107"
                    Form11.mon7()
                    For num = 1 To 20
                        monst(num) = Form11.monst(num)
                        stkota(num) = Form11.stkota(num)
                        miti(num) = Form11.miti(num)
                        mkota(num) = Form11.mkota(num)
                    Next
                    pic = Form11.pic
                Case "108"
                    Form11.mon8()
                    For num = 1 To 20
                        monst(num) = Form11.monst(num)
                        stkota(num) = Form11.stkota(num)
                        miti(num) = Form11.miti(num)
                        mkota(num) = Form11.mkota(num)
                    Next
                    pic = Form11.pic
                Case "109"
                    Form11.mon9()
                    For num = 1 To 20
                        monst(num) = Form11.monst(num)
                        stkota(num) = Form11.stkota(num)
                        miti(num) = Form11.miti(num)
                        mkota(num) = Form11.mkota(num)
                    Next
                    pic = Form11.pic
                Case "110"
                    Form11.mon10()
                    For num = 1 To 20
                        monst(num) = Form11.monst(num)
                        stkota(num) = Form11.stkota(num)
                        miti(num) = Form11.miti(num)
                        mkota(num) = Form11.mkota(num)
                    Next
                    pic = Form11.pic
                Case "111"
                    Form11.mon11()
                    For num = 1 To 20
                        monst(num) = Form11.monst(num)
                        stkota(num) = Form11.stkota(num)
                        miti(num) = Form11.miti(num)
                        mkota(num) = Form11.mkota(num)
                    Next
                    pic = Form11.pic
                Case "112"
                    ' 112 is the last Form11 number. 113 fails the range check above and never
                    ' reaches this Select.
                    Form11.mon12()
                    For num = 1 To 20
                        monst(num) = Form11.monst(num)
                        stkota(num) = Form11.stkota(num)
                        miti(num) = Form11.miti(num)
                        mkota(num) = Form11.mkota(num)
                    Next
                    pic = Form11.pic


                ' ZQ2 numbers 201–212 call Form21's mon1 to mon12.
                Case "201"
                    ' Same pattern as the Form11 branches: the call runs first, then slots 1 to 20
                    ' of the working arrays and the picture reference are taken from Form21.
                    Form21.mon1()
                    For num = 1 To 20
                        monst(num) = Form21.monst(num)
                        stkota(num) = Form21.stkota(num)
                        miti(num) = Form21.miti(num)
                        mkota(num) = Form21.mkota(num)
                    Next
                    ' pic now refers to Form21's bitmap, so the g4c1.DrawImage after this Select
                    ' copies whatever that bitmap holds after mon1 into g4can1.
                    pic = Form21.pic
                Case "202"
                    Form21.mon2()
                    For num = 1 To 20
                        monst(num) = Form21.monst(num)
                        stkota(num) = Form21.stkota(num)
                        miti(num) = Form21.miti(num)
                        mkota(num) = Form21.mkota(num)
                    Next
                    pic = Form21.pic
                Case "203"
                    Form21.mon3()
                    For num = 1 To 20
                        monst(num) = Form21.monst(num)
                        stkota(num) = Form21.stkota(num)
                        miti(num) = Form21.miti(num)
                        mkota(num) = Form21.mkota(num)
                    Next
                    pic = Form21.pic
                Case "204"
                    Form21.mon4()
                    For num = 1 To 20
                        monst(num) = Form21.monst(num)
                        stkota(num) = Form21.stkota(num)
                        miti(num) = Form21.miti(num)
                        mkota(num) = Form21.mkota(num)
                    Next
                    pic = Form21.pic
                Case "205"
                    Form21.mon5()
                    For num = 1 To 20
                        monst(num) = Form21.monst(num)
                        stkota(num) = Form21.stkota(num)
                        miti(num) = Form21.miti(num)
                        mkota(num) = Form21.mkota(num)
                    Next
                    pic = Form21.pic
                Case "206"
                    Form21.mon6()
                    For num = 1 To 20
                        monst(num) = Form21.monst(num)
                        stkota(num) = Form21.stkota(num)
                        miti(num) = Form21.miti(num)
                        mkota(num) = Form21.mkota(num)
                    Next
                    pic = Form21.pic
                Case "207"
                    ' Example: 207 reaches this branch, because its last two digits, 07, select
                    ' mon7.
                    Form21.mon7()
                    For num = 1 To 20
                        monst(num) = Form21.monst(num)
                        stkota(num) = Form21.stkota(num)
                        miti(num) = Form21.miti(num)
                        mkota(num) = Form21.mkota(num)
                    Next
                    pic = Form21.pic
                Case "208"
                    Form21.mon8()
                    For num = 1 To 20
                        monst(num) = Form21.monst(num)
                        stkota(num) = Form21.stkota(num)
                        miti(num) = Form21.miti(num)
                        mkota(num) = Form21.mkota(num)
                    Next
                    pic = Form21.pic
                Case "209"
                    Form21.mon9()
                    For num = 1 To 20
                        monst(num) = Form21.monst(num)
                        stkota(num) = Form21.stkota(num)
                        miti(num) = Form21.miti(num)
                        mkota(num) = Form21.mkota(num)
                    Next
                    pic = Form21.pic
                Case "210"
                    Form21.mon10()
                    For num = 1 To 20
                        monst(num) = Form21.monst(num)
                        stkota(num) = Form21.stkota(num)
                        miti(num) = Form21.miti(num)
                        mkota(num) = Form21.mkota(num)
                    Next
                    pic = Form21.pic
                Case "211"
                    Form21.mon11()
                    For num = 1 To 20
                        monst(num) = Form21.monst(num)
                        stkota(num) = Form21.stkota(num)
                        miti(num) = Form21.miti(num)
                        mkota(num) = Form21.mkota(num)
                    Next
                    pic = Form21.pic
                Case "212"
                    Form21.mon12()
                    For num = 1 To 20
                        monst(num) = Form21.monst(num)
                        stkota(num) = Form21.stkota(num)
                        miti(num) = Form21.miti(num)
                        mkota(num) = Form21.mkota(num)
                    Next
                    pic = Form21.pic

                ' ZQ3 numbers 301–312 call form41's mon1 to mon12.
                Case "301"
                    ' VB names are not case-sensitive, so form41 written in lower case refers to
                    ' the same form41 as any capitalised spelling.
                    form41.mon1()
                    For num = 1 To 20
                        monst(num) = form41.monst(num)
                        stkota(num) = form41.stkota(num)
                        miti(num) = form41.miti(num)
                        mkota(num) = form41.mkota(num)
                    Next
                    ' As in the other sets, the copy loop reads form41's arrays only after the
                    ' call, and pic takes form41's bitmap reference.
                    pic = form41.pic
                Case "302"
                    form41.mon2()
                    For num = 1 To 20
                        monst(num) = form41.monst(num)
                        stkota(num) = form41.stkota(num)
                        miti(num) = form41.miti(num)
                        mkota(num) = form41.mkota(num)
                    Next
                    pic = form41.pic
                Case "303"
                    form41.mon3()
                    For num = 1 To 20
                        monst(num) = form41.monst(num)
                        stkota(num) = form41.stkota(num)
                        miti(num) = form41.miti(num)
                        mkota(num) = form41.mkota(num)
                    Next
                    pic = form41.pic
                Case "304"
                    form41.mon4()
                    For num = 1 To 20
                        monst(num) = form41.monst(num)
                        stkota(num) = form41.stkota(num)
                        miti(num) = form41.miti(num)
                        mkota(num) = form41.mkota(num)
                    Next
                    pic = form41.pic
                Case "305"
                    form41.mon5()
                    For num = 1 To 20
                        monst(num) = form41.monst(num)
                        stkota(num) = form41.stkota(num)
                        miti(num) = form41.miti(num)
                        mkota(num) = form41.mkota(num)
                    Next
                    pic = form41.pic
                Case "306"
                    form41.mon6()
                    For num = 1 To 20
                        monst(num) = form41.monst(num)
                        stkota(num) = form41.stkota(num)
                        miti(num) = form41.miti(num)
                        mkota(num) = form41.mkota(num)
                    Next
                    pic = form41.pic
                Case "307"
                    form41.mon7()
                    For num = 1 To 20
                        monst(num) = form41.monst(num)
                        stkota(num) = form41.stkota(num)
                        miti(num) = form41.miti(num)
                        mkota(num) = form41.mkota(num)
                    Next
                    pic = form41.pic
                Case "308"
                    form41.mon8()
                    For num = 1 To 20
                        monst(num) = form41.monst(num)
                        stkota(num) = form41.stkota(num)
                        miti(num) = form41.miti(num)
                        mkota(num) = form41.mkota(num)
                    Next
                    pic = form41.pic
                Case "309"
                    form41.mon9()
                    For num = 1 To 20
                        monst(num) = form41.monst(num)
                        stkota(num) = form41.stkota(num)
                        miti(num) = form41.miti(num)
                        mkota(num) = form41.mkota(num)
                    Next
                    pic = form41.pic
                Case "310"
                    form41.mon10()
                    For num = 1 To 20
                        monst(num) = form41.monst(num)
                        stkota(num) = form41.stkota(num)
                        miti(num) = form41.miti(num)
                        mkota(num) = form41.mkota(num)
                    Next
                    pic = form41.pic
                Case "311"
                    form41.mon11()
                    For num = 1 To 20
                        monst(num) = form41.monst(num)
                        stkota(num) = form41.stkota(num)
                        miti(num) = form41.miti(num)
                        mkota(num) = form41.mkota(num)
                    Next
                    pic = form41.pic
                Case "312"
                    ' 312 is the highest number that reaches form41. 313 is refused by the range
                    ' check before this Select.
                    form41.mon12()
                    For num = 1 To 20
                        monst(num) = form41.monst(num)
                        stkota(num) = form41.stkota(num)
                        miti(num) = form41.miti(num)
                        mkota(num) = form41.mkota(num)
                    Next
                    pic = form41.pic
                ' ZQ4 numbers 401–412 call Form51's mon1 to mon12.
                Case "401"

                    ' The fourth set, 401 to 412, goes to Form51. Example: 404 calls Form51's
                    ' mon4.
                    Form51.mon1()
                    For num = 1 To 20
                        monst(num) = Form51.monst(num)
                        stkota(num) = Form51.stkota(num)
                        miti(num) = Form51.miti(num)
                        mkota(num) = Form51.mkota(num)
                    Next
                    pic = Form51.pic
                Case "402"
                    Form51.mon2()
                    For num = 1 To 20
                        monst(num) = Form51.monst(num)
                        stkota(num) = Form51.stkota(num)
                        miti(num) = Form51.miti(num)
                        mkota(num) = Form51.mkota(num)
                    Next
                    pic = Form51.pic
                Case "403"
                    Form51.mon3()
                    For num = 1 To 20
                        monst(num) = Form51.monst(num)
                        stkota(num) = Form51.stkota(num)
                        miti(num) = Form51.miti(num)
                        mkota(num) = Form51.mkota(num)
                    Next
                    pic = Form51.pic
                Case "404"
                    Form51.mon4()
                    For num = 1 To 20
                        monst(num) = Form51.monst(num)
                        stkota(num) = Form51.stkota(num)
                        miti(num) = Form51.miti(num)
                        mkota(num) = Form51.mkota(num)
                    Next
                    pic = Form51.pic
                Case "405"
                    Form51.mon5()
                    For num = 1 To 20
                        monst(num) = Form51.monst(num)
                        stkota(num) = Form51.stkota(num)
                        miti(num) = Form51.miti(num)
                        mkota(num) = Form51.mkota(num)
                    Next
                    pic = Form51.pic
                Case "406"
                    Form51.mon6()
                    For num = 1 To 20
                        monst(num) = Form51.monst(num)
                        stkota(num) = Form51.stkota(num)
                        miti(num) = Form51.miti(num)
                        mkota(num) = Form51.mkota(num)
                    Next
                    pic = Form51.pic
                Case "407"
                    Form51.mon7()
                    For num = 1 To 20
                        monst(num) = Form51.monst(num)
                        stkota(num) = Form51.stkota(num)
                        miti(num) = Form51.miti(num)
                        mkota(num) = Form51.mkota(num)
                    Next
                    pic = Form51.pic
                Case "408"
                    Form51.mon8()
                    For num = 1 To 20
                        monst(num) = Form51.monst(num)
                        stkota(num) = Form51.stkota(num)
                        miti(num) = Form51.miti(num)
                        mkota(num) = Form51.mkota(num)
                    Next
                    pic = Form51.pic
                Case "409"
                    Form51.mon9()
                    For num = 1 To 20
                        monst(num) = Form51.monst(num)
                        stkota(num) = Form51.stkota(num)
                        miti(num) = Form51.miti(num)
                        mkota(num) = Form51.mkota(num)
                    Next
                    pic = Form51.pic
                Case "410"
                    Form51.mon10()
                    For num = 1 To 20
                        monst(num) = Form51.monst(num)
                        stkota(num) = Form51.stkota(num)
                        miti(num) = Form51.miti(num)
                        mkota(num) = Form51.mkota(num)
                    Next
                    pic = Form51.pic
                Case "411"
                    Form51.mon11()
                    For num = 1 To 20
                        monst(num) = Form51.monst(num)
                        stkota(num) = Form51.stkota(num)
                        miti(num) = Form51.miti(num)
                        mkota(num) = Form51.mkota(num)
                    Next
                    pic = Form51.pic
                Case "412"
                    ' 412 is the largest number any box accepts, so Form51's mon12 ends the whole
                    ' mapping.
                    Form51.mon12()
                    For num = 1 To 20
                        monst(num) = Form51.monst(num)
                        stkota(num) = Form51.stkota(num)
                        miti(num) = Form51.miti(num)
                        mkota(num) = Form51.mkota(num)
                    Next
                    ' After any branch, monst, stkota, miti, mkota and pic all come from the same
                    ' screen, so the text and figure stored next belong to one question.
                    pic = Form51.pic

            End Select
            ' Question 1 fills slots 1–20 of the combined arrays. Question 2 uses 21–40 and
            ' question 3 uses 41–60.
            For num = 1 To 20
                ' Each element is assigned afresh. When the next load overwrites monst and the
                ' other working arrays, these slots keep question 1's values, because reassigning
                ' an element of one array never changes an element of another.
                mondai(num) = monst(num)
                monkotas(num) = mkota(num)
                monstkota(num) = stkota(num)
                ' miti is the only Integer array of the four, and it goes to moniti.
                moniti(num) = miti(num)
            Next

            ' Drawing into g4can1 keeps question 1's figure. pic is reassigned by the next load
            ' and will then refer to another screen's bitmap.
            g4c1.DrawImage(pic, 0, 0)
            ' The copy into g4can1 was made just before, so this fill cannot affect it. Like every
            ' fill in this method, it paints only the starting bitmap held by pgimg.
            pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
            ' An empty box 2 shows a message only. Question 1's slots and g4can1 are already
            ' overwritten, and nothing is rolled back.
            If TextBox2.Text = "" Then
                ' v still holds question 1's number when this message shows, and box 3 is not
                ' examined.
                MessageBox.Show("数値が入力されていません。" & vbCr & "101～10,201～10,301～10,401～10の数字を入力して下さい。")
            Else
                ' Text loaded by Button9_Click can contain anything, because it bypasses the key
                ' filter. In that case TryParse leaves v at 0 and the Else below refuses it.
                Integer.TryParse(TextBox2.Text, v)
                ' Nothing compares box 2 with box 1, so a repeat is accepted. Example: 105 in both
                ' boxes runs Form11's mon5 twice and copies each result, once into slots 1 to 20
                ' and again into 21 to 40.
                If v >= 101 And v <= 112 Then
                ElseIf v >= 201 And v <= 212 Then
                ElseIf v >= 301 And v <= 312 Then
                ElseIf v >= 401 And v <= 412 Then
                Else
                    MessageBox.Show("101～10,201～10,301～10,401～10の数字を入力して下さい。" & vbCr & "使用できるkeyは0～9とBSです。")
                    TextBox2.Text = ""
                    ' Focus goes to box 2 so the user can retype only that number, and box 1 keeps
                    ' its text.
                    TextBox2.Focus()

                    ' Leaving here keeps slots 1–20 and g4can1 holding the new question 1. Slots
                    ' 21–40 and g4can2 still hold the previous run.
                    Exit Sub
                End If
                ' Uses the same number-to-screen mapping as question 1: 1xx goes to Form11, 2xx to
                ' Form21, 3xx to form41, 4xx to Form51.
                Select Case v.ToString()
                    Case "101"
                        ' When question 1 was also a Form11 number, this call works on the same
                        ' Form11 arrays again. Question 1 is unaffected, because its values and
                        ' figure were copied out before this point.
                        Form11.mon1()
                        For num = 1 To 20
                            monst(num) = Form11.monst(num)
                            stkota(num) = Form11.stkota(num)
                            miti(num) = Form11.miti(num)
                            mkota(num) = Form11.mkota(num)
                        Next
                        ' pic is taken from Form11 again, so the g4c2.DrawImage after this Select
                        ' copies this screen's bitmap, as it stands after the call, into g4can2.
                        pic = Form11.pic
                    Case "102"
                        Form11.mon2()
                        For num = 1 To 20
                            monst(num) = Form11.monst(num)
                            stkota(num) = Form11.stkota(num)
                            miti(num) = Form11.miti(num)
                            mkota(num) = Form11.mkota(num)
                        Next
                        pic = Form11.pic
                    Case "103"
                        Form11.mon3()
                        For num = 1 To 20
                            monst(num) = Form11.monst(num)
                            stkota(num) = Form11.stkota(num)
                            miti(num) = Form11.miti(num)
                            mkota(num) = Form11.mkota(num)
                        Next
                        pic = Form11.pic
                    Case "104"
                        Form11.mon4()
                        For num = 1 To 20
                            monst(num) = Form11.monst(num)
                            stkota(num) = Form11.stkota(num)
                            miti(num) = Form11.miti(num)
                            mkota(num) = Form11.mkota(num)
                        Next
                        pic = Form11.pic
                    Case "105"
                        Form11.mon5()
                        For num = 1 To 20
                            monst(num) = Form11.monst(num)
                            stkota(num) = Form11.stkota(num)
                            miti(num) = Form11.miti(num)
                            mkota(num) = Form11.mkota(num)
                        Next
                        pic = Form11.pic
                    Case "106"
                        Form11.mon6()
                        For num = 1 To 20
                            monst(num) = Form11.monst(num)
                            stkota(num) = Form11.stkota(num)
                            miti(num) = Form11.miti(num)
                            mkota(num) = Form11.mkota(num)
                        Next
                        pic = Form11.pic
                    Case "107"
                        ' Example: 107 in box 2 reaches this branch. After the copy loop further
                        ' down, its twenty items land at indexes 21 to 40.
                        Form11.mon7()
                        For num = 1 To 20
                            monst(num) = Form11.monst(num)
                            stkota(num) = Form11.stkota(num)
                            miti(num) = Form11.miti(num)
                            mkota(num) = Form11.mkota(num)
                        Next
                        pic = Form11.pic
                    Case "108"
                        Form11.mon8()
                        For num = 1 To 20
                            monst(num) = Form11.monst(num)
                            stkota(num) = Form11.stkota(num)
                            miti(num) = Form11.miti(num)
                            mkota(num) = Form11.mkota(num)
                        Next
                        pic = Form11.pic
                    Case "109"
                        Form11.mon9()
                        For num = 1 To 20
                            monst(num) = Form11.monst(num)
                            stkota(num) = Form11.stkota(num)
                            miti(num) = Form11.miti(num)
                            mkota(num) = Form11.mkota(num)
                        Next
                        pic = Form11.pic
                    Case "110"
                        Form11.mon10()
                        For num = 1 To 20
                            monst(num) = Form11.monst(num)
                            stkota(num) = Form11.stkota(num)
                            miti(num) = Form11.miti(num)
                            mkota(num) = Form11.mkota(num)
                        Next
                        pic = Form11.pic
                    Case "111"
                        Form11.mon11()
                        For num = 1 To 20
                            monst(num) = Form11.monst(num)
                            stkota(num) = Form11.stkota(num)
                            miti(num) = Form11.miti(num)
                            mkota(num) = Form11.mkota(num)
                        Next
                        pic = Form11.pic
                    Case "112"
                        Form11.mon12()
                        For num = 1 To 20
                            monst(num) = Form11.monst(num)
                            stkota(num) = Form11.stkota(num)
                            miti(num) = Form11.miti(num)
                            mkota(num) = Form11.mkota(num)
                        Next
                        pic = Form11.pic


                    Case "201"
                        ' 2xx numbers in box 2 go to Form21 just as they do in box 1. The mapping
                        ' does not depend on which box the number came from.
                        Form21.mon1()
                        For num = 1 To 20
                            monst(num) = Form21.monst(num)
                            stkota(num) = Form21.stkota(num)
                            miti(num) = Form21.miti(num)
                            mkota(num) = Form21.mkota(num)
                        Next
                        pic = Form21.pic
                    Case "202"
                        Form21.mon2()
                        For num = 1 To 20
                            monst(num) = Form21.monst(num)
                            stkota(num) = Form21.stkota(num)
                            miti(num) = Form21.miti(num)
                            mkota(num) = Form21.mkota(num)
                        Next
                        pic = Form21.pic
                    Case "203"
                        Form21.mon3()
                        For num = 1 To 20
                            monst(num) = Form21.monst(num)
                            stkota(num) = Form21.stkota(num)
                            miti(num) = Form21.miti(num)
                            mkota(num) = Form21.mkota(num)
                        Next
                        pic = Form21.pic
                    Case "204"
                        Form21.mon4()
                        For num = 1 To 20
                            monst(num) = Form21.monst(num)
                            stkota(num) = Form21.stkota(num)
                            miti(num) = Form21.miti(num)
                            mkota(num) = Form21.mkota(num)
                        Next
                        pic = Form21.pic
                    Case "205"
                        Form21.mon5()
                        For num = 1 To 20
                            monst(num) = Form21.monst(num)
                            stkota(num) = Form21.stkota(num)
                            miti(num) = Form21.miti(num)
                            mkota(num) = Form21.mkota(num)
                        Next
                        pic = Form21.pic
                    Case "206"
                        Form21.mon6()
                        For num = 1 To 20
                            monst(num) = Form21.monst(num)
                            stkota(num) = Form21.stkota(num)
                            miti(num) = Form21.miti(num)
                            mkota(num) = Form21.mkota(num)
                        Next
                        pic = Form21.pic
                    Case "207"
                        Form21.mon7()
                        For num = 1 To 20
                            monst(num) = Form21.monst(num)
                            stkota(num) = Form21.stkota(num)
                            miti(num) = Form21.miti(num)
                            mkota(num) = Form21.mkota(num)
                        Next
                        pic = Form21.pic
                    Case "208"
                        Form21.mon8()
                        For num = 1 To 20
                            monst(num) = Form21.monst(num)
                            stkota(num) = Form21.stkota(num)
                            miti(num) = Form21.miti(num)
                            mkota(num) = Form21.mkota(num)
                        Next
                        pic = Form21.pic
                    Case "209"
                        Form21.mon9()
                        For num = 1 To 20
                            monst(num) = Form21.monst(num)
                            stkota(num) = Form21.stkota(num)
                            miti(num) = Form21.miti(num)
                            mkota(num) = Form21.mkota(num)
                        Next
                        pic = Form21.pic
                    Case "210"
                        Form21.mon10()
                        For num = 1 To 20
                            monst(num) = Form21.monst(num)
                            stkota(num) = Form21.stkota(num)
                            miti(num) = Form21.miti(num)
                            mkota(num) = Form21.mkota(num)
                        Next
                        pic = Form21.pic
                    Case "211"
                        Form21.mon11()
                        For num = 1 To 20
                            monst(num) = Form21.monst(num)
                            stkota(num) = Form21.stkota(num)
                            miti(num) = Form21.miti(num)
                            mkota(num) = Form21.mkota(num)
                        Next
                        pic = Form21.pic
                    Case "212"
                        Form21.mon12()
                        For num = 1 To 20
                            monst(num) = Form21.monst(num)
                            stkota(num) = Form21.stkota(num)
                            miti(num) = Form21.miti(num)
                            mkota(num) = Form21.mkota(num)
                        Next
                        pic = Form21.pic

                    Case "301"
                        ' Example: 301 in box 2 calls form41's mon1, and its twenty items are
                        ' later moved to slots 21 to 40.
                        form41.mon1()
                        For num = 1 To 20
                            monst(num) = form41.monst(num)
                            stkota(num) = form41.stkota(num)
                            miti(num) = form41.miti(num)
                            mkota(num) = form41.mkota(num)
                        Next
                        pic = form41.pic
                    Case "302"
                        form41.mon2()
                        For num = 1 To 20
                            monst(num) = form41.monst(num)
                            stkota(num) = form41.stkota(num)
                            miti(num) = form41.miti(num)
                            mkota(num) = form41.mkota(num)
                        Next
                        pic = form41.pic
                    Case "303"
                        form41.mon3()
                        For num = 1 To 20
                            monst(num) = form41.monst(num)
                            stkota(num) = form41.stkota(num)
                            miti(num) = form41.miti(num)
                            mkota(num) = form41.mkota(num)
                        Next
                        pic = form41.pic
                    Case "304"
                        form41.mon4()
                        For num = 1 To 20
                            monst(num) = form41.monst(num)
                            stkota(num) = form41.stkota(num)
                            miti(num) = form41.miti(num)
                            mkota(num) = form41.mkota(num)
                        Next
                        pic = form41.pic
                    Case "305"
                        form41.mon5()
                        For num = 1 To 20
                            monst(num) = form41.monst(num)
                            stkota(num) = form41.stkota(num)
                            miti(num) = form41.miti(num)
                            mkota(num) = form41.mkota(num)
                        Next
                        pic = form41.pic
                    Case "306"
                        form41.mon6()
                        For num = 1 To 20
                            monst(num) = form41.monst(num)
                            stkota(num) = form41.stkota(num)
                            miti(num) = form41.miti(num)
                            mkota(num) = form41.mkota(num)
                        Next
                        pic = form41.pic
                    Case "307"
                        form41.mon7()
                        For num = 1 To 20
                            monst(num) = form41.monst(num)
                            stkota(num) = form41.stkota(num)
                            miti(num) = form41.miti(num)
                            mkota(num) = form41.mkota(num)
                        Next
                        pic = form41.pic
                    Case "308"
                        form41.mon8()
                        For num = 1 To 20
                            monst(num) = form41.monst(num)
                            stkota(num) = form41.stkota(num)
                            miti(num) = form41.miti(num)
                            mkota(num) = form41.mkota(num)
                        Next
                        pic = form41.pic
                    Case "309"
                        form41.mon9()
                        For num = 1 To 20
                            monst(num) = form41.monst(num)
                            stkota(num) = form41.stkota(num)
                            miti(num) = form41.miti(num)
                            mkota(num) = form41.mkota(num)
                        Next
                        pic = form41.pic
                    Case "310"
                        form41.mon10()
                        For num = 1 To 20
                            monst(num) = form41.monst(num)
                            stkota(num) = form41.stkota(num)
                            miti(num) = form41.miti(num)
                            mkota(num) = form41.mkota(num)
                        Next
                        pic = form41.pic
                    Case "311"
                        form41.mon11()
                        For num = 1 To 20
                            monst(num) = form41.monst(num)
                            stkota(num) = form41.stkota(num)
                            miti(num) = form41.miti(num)
                            mkota(num) = form41.mkota(num)
                        Next
                        pic = form41.pic
                    Case "312"
                        form41.mon12()
                        For num = 1 To 20
                            monst(num) = form41.monst(num)
                            stkota(num) = form41.stkota(num)
                            miti(num) = form41.miti(num)
                            mkota(num) = form41.mkota(num)
                        Next
                        pic = form41.pic
                    Case "401"
                        ' Example: 401 in box 2 calls Form51's mon1, and pic then refers to
                        ' Form51's bitmap.
                        Form51.mon1()
                        For num = 1 To 20
                            monst(num) = Form51.monst(num)
                            stkota(num) = Form51.stkota(num)
                            miti(num) = Form51.miti(num)
                            mkota(num) = Form51.mkota(num)
                        Next
                        pic = Form51.pic
                    Case "402"
                        Form51.mon2()
                        For num = 1 To 20
                            monst(num) = Form51.monst(num)
                            stkota(num) = Form51.stkota(num)
                            miti(num) = Form51.miti(num)
                            mkota(num) = Form51.mkota(num)
                        Next
                        pic = Form51.pic
                    Case "403"
                        Form51.mon3()
                        For num = 1 To 20
                            monst(num) = Form51.monst(num)
                            stkota(num) = Form51.stkota(num)
                            miti(num) = Form51.miti(num)
                            mkota(num) = Form51.mkota(num)
                        Next
                        pic = Form51.pic
                    Case "404"
                        Form51.mon4()
                        For num = 1 To 20
                            monst(num) = Form51.monst(num)
                            stkota(num) = Form51.stkota(num)
                            miti(num) = Form51.miti(num)
                            mkota(num) = Form51.mkota(num)
                        Next
                        pic = Form51.pic
                    Case "405"
                        Form51.mon5()
                        For num = 1 To 20
                            monst(num) = Form51.monst(num)
                            stkota(num) = Form51.stkota(num)
                            miti(num) = Form51.miti(num)
                            mkota(num) = Form51.mkota(num)
                        Next
                        pic = Form51.pic
                    Case "406"
                        Form51.mon6()
                        For num = 1 To 20
                            monst(num) = Form51.monst(num)
                            stkota(num) = Form51.stkota(num)
                            miti(num) = Form51.miti(num)
                            mkota(num) = Form51.mkota(num)
                        Next
                        pic = Form51.pic
                    Case "407"
                        Form51.mon7()
                        For num = 1 To 20
                            monst(num) = Form51.monst(num)
                            stkota(num) = Form51.stkota(num)
                            miti(num) = Form51.miti(num)
                            mkota(num) = Form51.mkota(num)
                        Next
                        pic = Form51.pic
                    Case "408"
                        Form51.mon8()
                        For num = 1 To 20
                            monst(num) = Form51.monst(num)
                            stkota(num) = Form51.stkota(num)
                            miti(num) = Form51.miti(num)
                            mkota(num) = Form51.mkota(num)
                        Next
                        pic = Form51.pic
                    Case "409"
                        Form51.mon9()
                        For num = 1 To 20
                            monst(num) = Form51.monst(num)
                            stkota(num) = Form51.stkota(num)
                            miti(num) = Form51.miti(num)
                            mkota(num) = Form51.mkota(num)
                        Next
                        pic = Form51.pic
                    Case "410"
                        Form51.mon10()
                        For num = 1 To 20
                            monst(num) = Form51.monst(num)
                            stkota(num) = Form51.stkota(num)
                            miti(num) = Form51.miti(num)
                            mkota(num) = Form51.mkota(num)
                        Next
                        pic = Form51.pic
                    Case "411"
                        Form51.mon11()
                        For num = 1 To 20
                            monst(num) = Form51.monst(num)
                            stkota(num) = Form51.stkota(num)
                            miti(num) = Form51.miti(num)
                            mkota(num) = Form51.mkota(num)
                        Next
                        pic = Form51.pic
                    Case "412"
                        Form51.mon12()
                        For num = 1 To 20
                            monst(num) = Form51.monst(num)
                            stkota(num) = Form51.stkota(num)
                            miti(num) = Form51.miti(num)
                            mkota(num) = Form51.mkota(num)
                        Next
                        ' As with question 1, this Select sets only the four working arrays and
                        ' pic. The combined arrays are written in the loop that follows.
                        pic = Form51.pic

                End Select
                ' num runs from 1 to 20, so the writes cover 21 to 40 exactly, directly after
                ' question 1's slots with no gap and no overlap.
                For num = 1 To 20
                    ' Offset by 20. Example: item 5 of question 2 lands at index 25.
                    mondai(num + 20) = monst(num)
                    monkotas(num + 20) = mkota(num)
                    monstkota(num + 20) = stkota(num)
                    ' Example: miti(20) goes to moniti(40), the last slot of question 2.
                    moniti(num + 20) = miti(num)
                Next
                ' Keeps question 2's figure in g4can2 before pic is reassigned for question 3.
                g4c2.DrawImage(pic, 0, 0)
                ' Again only the starting bitmap is painted, and g4can2 has already taken its
                ' copy.
                pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
                ' Questions 1 and 2 are already stored at this point, but no print screen is
                ' opened.
                If TextBox3.Text = "" Then
                    ' Both earlier questions stay stored. This form opens the print screens only
                    ' on a later run in which box 3 is also valid.
                    MessageBox.Show("数値が入力されていません。" & vbCr & "101～10,201～10,301～10,401～10の数字を入力して下さい。")
                Else
                    ' v now takes box 3's number and replaces question 2's.
                    Integer.TryParse(TextBox3.Text, v)
                    ' The accepted ranges are the same as for boxes 1 and 2: x01 to x12 in each of
                    ' the four sets.
                    If v >= 101 And v <= 112 Then
                    ElseIf v >= 201 And v <= 212 Then
                    ElseIf v >= 301 And v <= 312 Then
                    ElseIf v >= 401 And v <= 412 Then
                    Else
                        MessageBox.Show("101～10,201～10,301～10,401～10の数字を入力して下さい。" & vbCr & "使用できるkeyは0～9とBSです。")
                        TextBox3.Text = ""
                        ' Only box 3 is cleared and focused. Boxes 1 and 2 keep their text, so
                        ' pressing the button again reloads questions 1 and 2 from the start
                        ' before box 3 is checked.
                        TextBox3.Focus()

                        ' Leaving here keeps the new questions 1 and 2, while slots 41–60 and
                        ' g4can3 still hold the previous run.
                        Exit Sub
                    End If
                    ' Uses the same mapping as for questions 1 and 2.
                    Select Case v.ToString()
                        Case "101"
                            ' Example: 101 in box 3 runs Form11's mon1, and its items later land
                            ' in slots 41 to 60.
                            Form11.mon1()
                            For num = 1 To 20
                                monst(num) = Form11.monst(num)
                                stkota(num) = Form11.stkota(num)
                                miti(num) = Form11.miti(num)
                                mkota(num) = Form11.mkota(num)
                            Next
                            pic = Form11.pic
                        Case "102"
                            Form11.mon2()
                            For num = 1 To 20
                                monst(num) = Form11.monst(num)
                                stkota(num) = Form11.stkota(num)
                                miti(num) = Form11.miti(num)
                                mkota(num) = Form11.mkota(num)
                            Next
                            pic = Form11.pic
                        Case "103"
                            Form11.mon3()
                            For num = 1 To 20
                                monst(num) = Form11.monst(num)
                                stkota(num) = Form11.stkota(num)
                                miti(num) = Form11.miti(num)
                                mkota(num) = Form11.mkota(num)
                            Next
                            pic = Form11.pic
                        Case "104"
                            Form11.mon4()
                            For num = 1 To 20
                                monst(num) = Form11.monst(num)
                                stkota(num) = Form11.stkota(num)
                                miti(num) = Form11.miti(num)
                                mkota(num) = Form11.mkota(num)
                            Next
                            pic = Form11.pic
                        Case "105"
                            Form11.mon5()
                            For num = 1 To 20
                                monst(num) = Form11.monst(num)
                                stkota(num) = Form11.stkota(num)
                                miti(num) = Form11.miti(num)
                                mkota(num) = Form11.mkota(num)
                            Next
                            pic = Form11.pic
                        Case "106"
                            Form11.mon6()
                            For num = 1 To 20
                                monst(num) = Form11.monst(num)
                                stkota(num) = Form11.stkota(num)
                                miti(num) = Form11.miti(num)
                                mkota(num) = Form11.mkota(num)
                            Next
                            pic = Form11.pic
                        Case "107"
                            Form11.mon7()
                            For num = 1 To 20
                                monst(num) = Form11.monst(num)
                                stkota(num) = Form11.stkota(num)
                                miti(num) = Form11.miti(num)
                                mkota(num) = Form11.mkota(num)
                            Next
                            pic = Form11.pic
                        Case "108"
                            Form11.mon8()
                            For num = 1 To 20
                                monst(num) = Form11.monst(num)
                                stkota(num) = Form11.stkota(num)
                                miti(num) = Form11.miti(num)
                                mkota(num) = Form11.mkota(num)
                            Next
                            pic = Form11.pic
                        Case "109"
                            Form11.mon9()
                            For num = 1 To 20
                                monst(num) = Form11.monst(num)
                                stkota(num) = Form11.stkota(num)
                                miti(num) = Form11.miti(num)
                                mkota(num) = Form11.mkota(num)
                            Next
                            pic = Form11.pic
                        Case "110"
                            Form11.mon10()
                            For num = 1 To 20
                                monst(num) = Form11.monst(num)
                                stkota(num) = Form11.stkota(num)
                                miti(num) = Form11.miti(num)
                                mkota(num) = Form11.mkota(num)
                            Next
                            pic = Form11.pic
                        Case "111"
                            Form11.mon11()
                            For num = 1 To 20
                                monst(num) = Form11.monst(num)
                                stkota(num) = Form11.stkota(num)
                                miti(num) = Form11.miti(num)
                                mkota(num) = Form11.mkota(num)
                            Next
                            pic = Form11.pic
                        Case "112"
                            Form11.mon12()
                            For num = 1 To 20
                                monst(num) = Form11.monst(num)
                                stkota(num) = Form11.stkota(num)
                                miti(num) = Form11.miti(num)
                                mkota(num) = Form11.mkota(num)
                            Next
                            pic = Form11.pic


                        Case "201"
                            Form21.mon1()
                            For num = 1 To 20
                                monst(num) = Form21.monst(num)
                                stkota(num) = Form21.stkota(num)
                                miti(num) = Form21.miti(num)
                                mkota(num) = Form21.mkota(num)
                            Next
                            pic = Form21.pic
                        Case "202"
                            Form21.mon2()
                            For num = 1 To 20
                                monst(num) = Form21.monst(num)
                                stkota(num) = Form21.stkota(num)
                                miti(num) = Form21.miti(num)
                                mkota(num) = Form21.mkota(num)
                            Next
                            pic = Form21.pic
                        Case "203"
                            ' Example: with 201, 202 and 203 in the three boxes, this branch
                            ' serves box 3, so all three questions come from Form21 in turn.
                            Form21.mon3()
                            For num = 1 To 20
                                monst(num) = Form21.monst(num)
                                stkota(num) = Form21.stkota(num)
                                miti(num) = Form21.miti(num)
                                mkota(num) = Form21.mkota(num)
                            Next
                            pic = Form21.pic
                        Case "204"
                            Form21.mon4()
                            For num = 1 To 20
                                monst(num) = Form21.monst(num)
                                stkota(num) = Form21.stkota(num)
                                miti(num) = Form21.miti(num)
                                mkota(num) = Form21.mkota(num)
                            Next
                            pic = Form21.pic
                        Case "205"
                            Form21.mon5()
                            For num = 1 To 20
                                monst(num) = Form21.monst(num)
                                stkota(num) = Form21.stkota(num)
                                miti(num) = Form21.miti(num)
                                mkota(num) = Form21.mkota(num)
                            Next
                            pic = Form21.pic
                        Case "206"
                            Form21.mon6()
                            For num = 1 To 20
                                monst(num) = Form21.monst(num)
                                stkota(num) = Form21.stkota(num)
                                miti(num) = Form21.miti(num)
                                mkota(num) = Form21.mkota(num)
                            Next
                            pic = Form21.pic
                        Case "207"
                            Form21.mon7()
                            For num = 1 To 20
                                monst(num) = Form21.monst(num)
                                stkota(num) = Form21.stkota(num)
                                miti(num) = Form21.miti(num)
                                mkota(num) = Form21.mkota(num)
                            Next
                            pic = Form21.pic
                        Case "208"
                            Form21.mon8()
                            For num = 1 To 20
                                monst(num) = Form21.monst(num)
                                stkota(num) = Form21.stkota(num)
                                miti(num) = Form21.miti(num)
                                mkota(num) = Form21.mkota(num)
                            Next
                            pic = Form21.pic
                        Case "209"
                            Form21.mon9()
                            For num = 1 To 20
                                monst(num) = Form21.monst(num)
                                stkota(num) = Form21.stkota(num)
                                miti(num) = Form21.miti(num)
                                mkota(num) = Form21.mkota(num)
                            Next
                            pic = Form21.pic
                        Case "210"
                            Form21.mon10()
                            For num = 1 To 20
                                monst(num) = Form21.monst(num)
                                stkota(num) = Form21.stkota(num)
                                miti(num) = Form21.miti(num)
                                mkota(num) = Form21.mkota(num)
                            Next
                            pic = Form21.pic
                        Case "211"
                            Form21.mon11()
                            For num = 1 To 20
                                monst(num) = Form21.monst(num)
                                stkota(num) = Form21.stkota(num)
                                miti(num) = Form21.miti(num)
                                mkota(num) = Form21.mkota(num)
                            Next
                            pic = Form21.pic
                        Case "212"
                            Form21.mon12()
                            For num = 1 To 20
                                monst(num) = Form21.monst(num)
                                stkota(num) = Form21.stkota(num)
                                miti(num) = Form21.miti(num)
                                mkota(num) = Form21.mkota(num)
                            Next
                            pic = Form21.pic

                        Case "301"
                            ' Example: 301 in box 3 calls form41's mon1, and its figure ends up in
                            ' g4can3.
                            form41.mon1()
                            For num = 1 To 20
                                monst(num) = form41.monst(num)
                                stkota(num) = form41.stkota(num)
                                miti(num) = form41.miti(num)
                                mkota(num) = form41.mkota(num)
                            Next
                            pic = form41.pic
                        Case "302"
                            form41.mon2()
                            For num = 1 To 20
                                monst(num) = form41.monst(num)
                                stkota(num) = form41.stkota(num)
                                miti(num) = form41.miti(num)
                                mkota(num) = form41.mkota(num)
                            Next
                            pic = form41.pic
                        Case "303"
                            form41.mon3()
                            For num = 1 To 20
                                monst(num) = form41.monst(num)
                                stkota(num) = form41.stkota(num)
                                miti(num) = form41.miti(num)
                                mkota(num) = form41.mkota(num)
                            Next
                            pic = form41.pic
                        Case "304"
                            form41.mon4()
                            For num = 1 To 20
                                monst(num) = form41.monst(num)
                                stkota(num) = form41.stkota(num)
                                miti(num) = form41.miti(num)
                                mkota(num) = form41.mkota(num)
                            Next
                            pic = form41.pic
                        Case "305"
                            form41.mon5()
                            For num = 1 To 20
                                monst(num) = form41.monst(num)
                                stkota(num) = form41.stkota(num)
                                miti(num) = form41.miti(num)
                                mkota(num) = form41.mkota(num)
                            Next
                            pic = form41.pic
                        Case "306"
                            form41.mon6()
                            For num = 1 To 20
                                monst(num) = form41.monst(num)
                                stkota(num) = form41.stkota(num)
                                miti(num) = form41.miti(num)
                                mkota(num) = form41.mkota(num)
                            Next
                            pic = form41.pic
                        Case "307"
                            form41.mon7()
                            For num = 1 To 20
                                monst(num) = form41.monst(num)
                                stkota(num) = form41.stkota(num)
                                miti(num) = form41.miti(num)
                                mkota(num) = form41.mkota(num)
                            Next
                            pic = form41.pic
                        Case "308"
                            form41.mon8()
                            For num = 1 To 20
                                monst(num) = form41.monst(num)
                                stkota(num) = form41.stkota(num)
                                miti(num) = form41.miti(num)
                                mkota(num) = form41.mkota(num)
                            Next
                            pic = form41.pic
                        Case "309"
                            form41.mon9()
                            For num = 1 To 20
                                monst(num) = form41.monst(num)
                                stkota(num) = form41.stkota(num)
                                miti(num) = form41.miti(num)
                                mkota(num) = form41.mkota(num)
                            Next
                            pic = form41.pic
                        Case "310"
                            form41.mon10()
                            For num = 1 To 20
                                monst(num) = form41.monst(num)
                                stkota(num) = form41.stkota(num)
                                miti(num) = form41.miti(num)
                                mkota(num) = form41.mkota(num)
                            Next
                            pic = form41.pic
                        Case "311"
                            form41.mon11()
                            For num = 1 To 20
                                monst(num) = form41.monst(num)
                                stkota(num) = form41.stkota(num)
                                miti(num) = form41.miti(num)
                                mkota(num) = form41.mkota(num)
                            Next
                            pic = form41.pic
                        Case "312"
                            form41.mon12()
                            For num = 1 To 20
                                monst(num) = form41.monst(num)
                                stkota(num) = form41.stkota(num)
                                miti(num) = form41.miti(num)
                                mkota(num) = form41.mkota(num)
                            Next
                            pic = form41.pic
                        Case "401"
                            ' Example: 401 in box 3 calls Form51's mon1.
                            Form51.mon1()
                            For num = 1 To 20
                                monst(num) = Form51.monst(num)
                                stkota(num) = Form51.stkota(num)
                                miti(num) = Form51.miti(num)
                                mkota(num) = Form51.mkota(num)
                            Next
                            pic = Form51.pic
                        Case "402"
                            Form51.mon2()
                            For num = 1 To 20
                                monst(num) = Form51.monst(num)
                                stkota(num) = Form51.stkota(num)
                                miti(num) = Form51.miti(num)
                                mkota(num) = Form51.mkota(num)
                            Next
                            pic = Form51.pic
                        Case "403"
                            Form51.mon3()
                            For num = 1 To 20
                                monst(num) = Form51.monst(num)
                                stkota(num) = Form51.stkota(num)
                                miti(num) = Form51.miti(num)
                                mkota(num) = Form51.mkota(num)
                            Next
                            pic = Form51.pic
                        Case "404"
                            Form51.mon4()
                            For num = 1 To 20
                                monst(num) = Form51.monst(num)
                                stkota(num) = Form51.stkota(num)
                                miti(num) = Form51.miti(num)
                                mkota(num) = Form51.mkota(num)
                            Next
                            pic = Form51.pic
                        Case "405"
                            Form51.mon5()
                            For num = 1 To 20
                                monst(num) = Form51.monst(num)
                                stkota(num) = Form51.stkota(num)
                                miti(num) = Form51.miti(num)
                                mkota(num) = Form51.mkota(num)
                            Next
                            pic = Form51.pic
                        Case "406"
                            Form51.mon6()
                            For num = 1 To 20
                                monst(num) = Form51.monst(num)
                                stkota(num) = Form51.stkota(num)
                                miti(num) = Form51.miti(num)
                                mkota(num) = Form51.mkota(num)
                            Next
                            pic = Form51.pic
                        Case "407"
                            Form51.mon7()
                            For num = 1 To 20
                                monst(num) = Form51.monst(num)
                                stkota(num) = Form51.stkota(num)
                                miti(num) = Form51.miti(num)
                                mkota(num) = Form51.mkota(num)
                            Next
                            pic = Form51.pic
                        Case "408"
                            Form51.mon8()
                            For num = 1 To 20
                                monst(num) = Form51.monst(num)
                                stkota(num) = Form51.stkota(num)
                                miti(num) = Form51.miti(num)
                                mkota(num) = Form51.mkota(num)
                            Next
                            pic = Form51.pic
                        Case "409"
                            Form51.mon9()
                            For num = 1 To 20
                                monst(num) = Form51.monst(num)
                                stkota(num) = Form51.stkota(num)
                                miti(num) = Form51.miti(num)
                                mkota(num) = Form51.mkota(num)
                            Next
                            pic = Form51.pic
                        Case "410"
                            Form51.mon10()
                            For num = 1 To 20
                                monst(num) = Form51.monst(num)
                                stkota(num) = Form51.stkota(num)
                                miti(num) = Form51.miti(num)
                                mkota(num) = Form51.mkota(num)
                            Next
                            pic = Form51.pic
                        Case "411"
                            Form51.mon11()
                            For num = 1 To 20
                                monst(num) = Form51.monst(num)
                                stkota(num) = Form51.stkota(num)
                                miti(num) = Form51.miti(num)
                                mkota(num) = Form51.mkota(num)
                            Next
                            pic = Form51.pic
                        Case "412"
                            Form51.mon12()
                            For num = 1 To 20
                                monst(num) = Form51.monst(num)
                                stkota(num) = Form51.stkota(num)
                                miti(num) = Form51.miti(num)
                                mkota(num) = Form51.mkota(num)
                            Next
                            ' After this Select, pic refers to the bitmap of the screen chosen by
                            ' box 3, and that is the bitmap g4c3 copies below.
                            pic = Form51.pic
                    End Select
                    ' The loop covers 41 to 60, the third block of twenty after question 1 at 1 to
                    ' 20 and question 2 at 21 to 40.
                    For num = 1 To 20
                        ' Offset by 40. Example: item 5 of question 3 lands at index 45. Indexes
                        ' above 60 are not written here.
                        mondai(num + 40) = monst(num)
                        monkotas(num + 40) = mkota(num)
                        monstkota(num + 40) = stkota(num)
                        ' Example: miti(1) goes to moniti(41), and miti(20) goes to moniti(60).
                        moniti(num + 40) = miti(num)
                    Next
                    ' Keeps question 3's figure in g4can3.
                    g4c3.DrawImage(pic, 0, 0)
                    ' This last fill leaves the starting bitmap white. By now the three g4can
                    ' bitmaps already hold their figures.
                    pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
                    ' Close on the default form instance disposes a shown Form82, and the next
                    ' reference creates a new instance. So each print run shows a fresh screen,
                    ' not the earlier one. This is reached only when all three boxes hold valid
                    ' numbers.
                    Form82.Close()
                    ' Show returns without waiting, so Button1_Click ends at once and this form
                    ' stays usable while both screens are open. Clicking again repeats all three
                    ' loads and reopens both screens.
                    Form82.Show()
                    Form83.Close()
                    ' Form83 is closed and shown after Form82, so it is the later of the two to
                    ' open.
                    Form83.Show()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the text of the three boxes to a file in the data folder, named by ComboBox37, in the
    ''' format Button9_Click reads back.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' Starting at Nothing lets the Finally block tell whether the writer was ever created.
        Dim sw As StreamWriter = Nothing
        ' GetFullPath resolves the relative path against the current working directory, which need
        ' not be the program's folder.
        Dim path As String = System.IO.Path.GetFullPath(".\data\3ASZQ\")
        ' folder and path hold the same string. One is used for the existence check, and the other
        ' for creating the folder and building the file name.
        Dim folder As String = path

        ' If the folder is missing, it is created before saving.
        If Not IO.Directory.Exists(folder) Then
            ' The message shows the full resolved path, so the user can see where the working
            ' directory led.
            MessageBox.Show("フォルダー[" & folder & "]は存在しませんので，作成します。")
            ' CreateDirectory also creates any missing parent folder, so a missing data folder is
            ' made along with 3ASZQ.
            IO.Directory.CreateDirectory(path)
        End If
        ' The folder check runs before this test, so the folder is created even when no file name
        ' has been given.
        If ComboBox37.Text = "" Then
            MessageBox.Show("ファイル名がありません。")
        Else
            Try
                ' The combo text is used as the file name as typed, with no extension added, and
                ' False overwrites an existing file. Example: boxes 101, 202 and 303 write
                ' "101,202,303," in Shift_JIS, with a trailing comma and no line break. Empty
                ' boxes are still written, giving ",,,".
                sw = New StreamWriter(path & ComboBox37.Text, False, System.Text.Encoding.GetEncoding("shift_jis"))
                ' If the writer cannot be created, for example when the name holds characters a
                ' file name cannot contain, the constructor throws and none of these writes runs.
                sw.Write(TextBox1.Text & ",")
                sw.Write(TextBox2.Text & ",")
                sw.Write(TextBox3.Text & ",")
            Catch ex As Exception
                ' Errors from opening or writing are reported here. The Finally block closes the
                ' writer either way.
                MessageBox.Show(ex.Message, "保存できませんでした。")
            Finally
                ' sw is still Nothing when the constructor threw, and then Close is skipped.
                If sw IsNot Nothing Then
                    ' 後処理
                    sw.Close()
                    ' Close has already flushed the buffered text to the file and released it, and
                    ' Dispose after Close has no further effect.
                    sw.Dispose()
                End If
            End Try

        End If


    End Sub

    ''' <summary>
    ''' Reads a file written by Button8_Click back into the three boxes. Only the text is restored,
    ''' and no question is loaded until Button1_Click runs.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' As in the save handler, Nothing lets Finally know whether the reader was opened.
        Dim sr As StreamReader = Nothing
        ' Unlike saving, loading does not create the folder. If the folder or the file is missing,
        ' the StreamReader constructor throws and the Catch shows the message.
        Dim path As String = System.IO.Path.GetFullPath(".\data\3ASZQ\")
        If ComboBox38.Text = "" Then
            ' Nothing is read, and the boxes keep their current text.
            MessageBox.Show("ファイル名が選択されていません。")
        Else
            ' The file name is the combo text, whether selected from the list or typed.
            path = path & ComboBox38.Text
            Try
                Dim buf As String
                ' Using the same Shift_JIS encoding as the save keeps the text unchanged on a
                ' round trip.
                sr = New StreamReader(path, System.Text.Encoding.GetEncoding("shift_jis"))
                ' Only the first line is read. An empty file gives Nothing here, so the Split
                ' below throws, and the Catch shows it as a message.
                buf = sr.ReadLine
                Dim dat() As String
                ' The trailing comma written on save produces a fourth, empty element, which is
                ' ignored. With fewer than three fields, an IndexOutOfRangeException is thrown
                ' after the earlier boxes have already been set.
                dat = buf.Split(","c)
                ' Loaded values bypass the KeyPress filter. Values that are not valid numbers are
                ' refused with the range message when printing.
                TextBox1.Text = dat(0)
                ' Example: a file holding "101,202," splits into three elements, the last one
                ' empty, so box 3 is set to an empty string and Button1_Click later stops at box
                ' 3.
                TextBox2.Text = dat(1)
                ' Fields after the third are ignored, so extra values in the file change nothing.
                TextBox3.Text = dat(2)
            Catch ex As Exception
                ' Exceptions from opening, reading, splitting or indexing all arrive here, each
                ' with its own message text under one title.
                MessageBox.Show(ex.Message, "呼込できませんでした。")
            Finally
                If sr IsNot Nothing Then
                    ' The reader is closed whether or not reading succeeded.
                    sr.Close()
                    ' Dispose after Close repeats the release and has no further effect.
                    sr.Dispose()

                End If
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Runs on every mouse move over the combo and rereads the folder each time. Both lists are
    ''' rebuilt, not only this one.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBox37.MouseMove
        Dim sr As StreamReader = Nothing
        ' This is the same relative path as in the save and load handlers, so all of them resolve
        ' it against the working directory current at the moment they run.
        Dim path As String = System.IO.Path.GetFullPath(".\data\3ASZQ\")
        Dim folder As String = path

        ' The folder is created on the first move if it is missing, so this message appears only
        ' once.
        If Not IO.Directory.Exists(folder) Then
            MessageBox.Show("フォルダー[" & folder & "]は存在しませんので，作成します。")
            ' On later moves the folder exists, so this branch is skipped.
            IO.Directory.CreateDirectory(path)
        End If

        ' Clearing both lists first keeps a file from being listed twice across moves.
        With ComboBox37
            ' The typed file name, not the list, is what Button8_Click uses, so clearing the items
            ' here does not change where a save goes.
            .Items.Clear()
        End With
        With ComboBox38
            ' ComboBox38 is rebuilt from here as well, so hovering over the save combo also
            ' refreshes the load list.
            .Items.Clear()
        End With
        Dim fn As String

        ' Lists files by name only, in the order Directory.GetFiles returns them, which is not
        ' guaranteed to be sorted.
        For Each fn In System.IO.Directory.GetFiles(path)
            ' Only files directly in the folder are listed. Subfolders and their files are not,
            ' because GetFiles is called without a search option.
            ComboBox37.Items.Add(System.IO.Path.GetFileName(fn))
        Next

        'パス内のファイルを取得する

        For Each fname As String In System.IO.Directory.GetFiles(path)
            ' A second GetFiles call fills ComboBox38, so a file created between the two calls can
            ' appear in one list and not the other.
            ComboBox38.Items.Add(System.IO.Path.GetFileName(fname))
        Next

    End Sub

    ''' <summary>
    ''' Does the same refresh as ComboBox37_MouseMove, so hovering over either combo refreshes both
    ''' lists.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBox38.MouseMove
        Dim sr As StreamReader = Nothing
        Dim path As String = System.IO.Path.GetFullPath(".\data\3ASZQ\")
        ' folder and path are the same string here, just as in ComboBox37_MouseMove.
        Dim folder As String = path

        ' Whichever combo is hovered first creates a missing folder, and the other handler then
        ' finds it present.
        If Not IO.Directory.Exists(folder) Then
            MessageBox.Show("フォルダー[" & folder & "]は存在しませんので，作成します。")
            IO.Directory.CreateDirectory(path)
        End If

        With ComboBox37
            ' ComboBox37 is cleared from here too, so its list is rebuilt while the mouse moves
            ' over ComboBox38.
            .Items.Clear()
        End With
        With ComboBox38
            .Items.Clear()
        End With
        Dim fn As String

        For Each fn In System.IO.Directory.GetFiles(path)
            ' Example: a file saved as "set1" by Button8_Click appears as "set1" in both lists on
            ' the next mouse move over either combo.
            ComboBox37.Items.Add(System.IO.Path.GetFileName(fn))
        Next

        'パス内のファイルを取得する

        For Each fname As String In System.IO.Directory.GetFiles(path)
            ' Each mouse move repeats both folder reads, so the lists follow files added or
            ' removed outside the program as soon as the mouse moves again.
            ComboBox38.Items.Add(System.IO.Path.GetFileName(fname))
        Next

    End Sub
End Class
