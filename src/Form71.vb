''' <summary>
''' Form that takes six question numbers from two sets, draws one question per number without
''' repeats, and reopens Form72 and Form73. The slot arrays are Public, and Button1 fills them
''' before those forms are reopened.
''' </summary>
Public Class Form71
    ''' <summary>
    ''' Slot arrays. Box k (1 to 6) is stored at offset (k−1)×10. mondai and monkotas use only the
    ''' first index of the slot. monstkota and moniti use the nine indexes from offset+1 to
    ''' offset+9. Example: box 3 gives mondai(21), monkotas(21), monstkota(21..29) and
    ''' moniti(21..29). Indexes 0, 10, 20, 30, 40, 50 and 60 to 100 are never written here. The
    ''' stride of 10 must stay larger than the nine kept entries, or slots would overlap.
    ''' </summary>
    Public moniti(100) As Integer
    ''' <summary>
    ''' monkotas keeps, for each box, the mkota(1) value of the draw that was kept. It is written
    ''' right after the matching mondai entry at index 1, 11, 21, 31, 41 or 51, so a question and
    ''' its value always come from the same call.
    ''' </summary>
    Public monkotas(100) As String
    ''' <summary>
    ''' mondai keeps each box's question text, taken from monst(1). It is also the list each redraw
    ''' loop searches: box n is tested against the entries of boxes 1 to n−1. Because the box is
    ''' stored before the next box is read, that list grows by one entry per box.
    ''' </summary>
    Public mondai(100) As String
    ''' <summary>
    ''' monstkota is filled in step with moniti by the same nine-pass loop, so index offset+i of
    ''' both arrays comes from entry i of one and the same draw.
    ''' </summary>
    Public monstkota(100) As String

    ''' <summary>
    ''' Staging arrays. Each draw fills them from form31 or Form61, and the slot arrays keep each
    ''' box's result. The redraw loops compare the newest monst(1) with the kept texts in mondai.
    ''' </summary>
    Public mkota(20) As String
    ''' <summary>
    ''' monst(1) is the staging entry this class reads: the redraw loops test it and mondai stores
    ''' it. The whole array is replaced on every draw, so it never mixes entries from two calls.
    ''' </summary>
    Public monst(20) As String
    ''' <summary>
    ''' stkota entries 1 to 9 move into monstkota at the box's offset. Example: for box 4, stkota(3)
    ''' lands in monstkota(33).
    ''' </summary>
    Public stkota(20) As String
    ''' <summary>
    ''' miti is the only Integer staging array. Its entries 1 to 9 go to moniti at the box's offset,
    ''' so assigning them copies the numbers themselves.
    ''' </summary>
    Public miti(20) As Integer
    ''' <summary>
    ''' Only typed digits 0 to 9 and backspace reach the box; every other character, including a
    ''' minus sign or a space, is dropped. Text set by Button3, Button9 or other code does not pass
    ''' through this handler; Button1_Click and Button3_Click refuse text that is not a valid integer.
    ''' </summary>
    Private Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress, TextBox3.KeyPress, TextBox4.KeyPress, TextBox5.KeyPress, TextBox6.KeyPress
        ' 0～9と、バックスペースキー以外の場合は、イベントをキャンセルする
        If (e.KeyChar < "0"c OrElse "9"c < e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back Then
            ' Marking the key handled keeps the character out of the box.
            e.Handled = True
        End If
    End Sub

    'キー操作で移動
    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        '↑↓←→で移動する
        Select Case e.KeyCode
            ' The boxes form two rows of three, 1 2 3 over 4 5 6, as the panels are placed. An
            ' arrow with no neighbour in that direction does nothing, so focus never wraps round.
            ' Box 1 has no box above or to its left, so only Down and Right move from it.
            Case Keys.Down
                ' Down from box 1 lands on box 4, directly below it in the two-row layout. Focus
                ' returns a Boolean that is not checked; if box 4 cannot take focus, box 1 keeps
                ' it.
                TextBox4.Focus()
            Case Keys.Right
                ' Right always leaves box 1 at once. For that reason the Right arrow cannot walk
                ' the caret through box 1's own text, though Home, End and the mouse still can.
                TextBox2.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Box 2 is in the top middle, so Up has no target.
    ''' </summary>
    Private Sub TextBox2_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox2.KeyDown
        '↑↓←→で移動する
        Select Case e.KeyCode
            ' Left from box 2 returns to box 1. It is the reverse of Right in box 1, so the top
            ' row can be walked both ways.
            Case Keys.Left
                TextBox1.Focus()
            ' Down from box 2 keeps the middle column and lands on box 5.
            Case Keys.Down
                TextBox5.Focus()
            ' Right from box 2 goes on to box 3, the end of the top row.
            Case Keys.Right
                TextBox3.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Box 3 is at the top right, so only Down and Left move from it.
    ''' </summary>
    Private Sub TextBox3_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox3.KeyDown
        '↑↓←→で移動する
        Select Case e.KeyCode
            ' Down from box 3 lands on box 6. There is no Right case here, so focus does not run
            ' on to box 4.
            Case Keys.Down
                TextBox6.Focus()
            ' Left from box 3 steps back to box 2, so two presses of Left from box 3 end on box 1.
            Case Keys.Left
                TextBox2.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Box 4 is at the bottom left, so only Up and Right move from it.
    ''' </summary>
    Private Sub TextBox4_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox4.KeyDown
        '↑↓←→で移動する
        Select Case e.KeyCode
            ' Up from box 4 returns to box 1. Each vertical move has its reverse in the other row:
            ' box 1 Down goes to 4, and box 4 Up goes back to 1.
            Case Keys.Up
                TextBox1.Focus()
            ' Right from box 4 goes to box 5 along the bottom row.
            Case Keys.Right
                TextBox5.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Box 5 is in the bottom middle, so Down has no target.
    ''' </summary>
    Private Sub TextBox5_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox5.KeyDown
        '↑↓←→で移動する
        Select Case e.KeyCode
            ' Left from box 5 goes to box 4.
            Case Keys.Left
                TextBox4.Focus()
            ' Up from box 5 goes to box 2, the reverse of Down in box 2.
            Case Keys.Up
                TextBox2.Focus()
            ' Right from box 5 goes to box 6, the last box.
            Case Keys.Right
                TextBox6.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Box 6 is at the bottom right, so only Up and Left move from it.
    ''' </summary>
    Private Sub TextBox6_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox6.KeyDown
        '↑↓←→で移動する
        Select Case e.KeyCode

            ' Up from box 6 goes to box 3, the reverse of Down in box 3.
            Case Keys.Up
                TextBox3.Focus()
            ' Left from box 6 goes to box 5. With Up and Left only, box 6 is a corner, like box 1
            ' with Down and Right only.
            Case Keys.Left
                TextBox5.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Clears the six boxes only. The slot arrays and any open print form keep their contents until
    ''' the next print.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Setting Text from code does not raise KeyPress, so the digit filter plays no part here.
        ' After this, a Button1 click stops at box 1 with the empty-box message until box 1 is
        ' filled again.
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        ' Box 6 is cleared last. This handler does not move focus, so no box is selected for
        ' typing afterwards.
        TextBox6.Text = ""
    End Sub

    ''' <summary>
    ''' Fills boxes 2 to 6 with the five numbers that follow box 1. The start must leave room for
    ''' five more numbers in the same set, so only 101 to 107 or 201 to 207 are allowed. Example:
    ''' 105 gives 106, 107, 108, 109, 110, while 108 is refused because it would reach 113. Earlier
    ''' contents of boxes 2 to 6 are overwritten without a check.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' v only decides which range applies. The texts written to boxes 2 to 6 are built by
        ' parsing box 1 again, not from v.
        Dim v As Integer
        ' Empty text is caught first. Text that is not a valid integer leaves v at 0 and is refused.
        If TextBox1.Text <> "" Then
            ' The Boolean result of TryParse is not used; only v is read below. Surrounding spaces
            ' would be accepted by TryParse, but typed keys cannot add them.
            Integer.TryParse(TextBox1.Text, v)
            ' Boundary check: 101 is the lowest start and gives 101 to 106 across the six boxes;
            ' 107 is the highest and gives 107 to 112, the top value Button1 accepts in this set.
            If v >= 101 And v <= 107 Then
                ' Integer.Parse reads the same text that TryParse just accepted, so it gives the
                ' same number as v. Box 2 gets the start plus 1, and each later box adds one more.
                TextBox2.Text = (Integer.Parse(TextBox1.Text) + 1).ToString
                TextBox3.Text = (Integer.Parse(TextBox1.Text) + 2).ToString
                TextBox4.Text = (Integer.Parse(TextBox1.Text) + 3).ToString
                TextBox5.Text = (Integer.Parse(TextBox1.Text) + 4).ToString
                ' Box 6 gets the start plus 5, the last of the run. With a start of 107 this is
                ' 112, exactly the upper bound Button1 checks.
                TextBox6.Text = (Integer.Parse(TextBox1.Text) + 5).ToString
            Else
                ' The second set follows the same rule. Example: 207 gives 208 to 212.
                If v >= 201 And v <= 207 Then
                    ' Second set: 201 gives 202 here. A start of 207 makes the run end at 212,
                    ' matching the 201 to 212 range that Button1 accepts.
                    TextBox2.Text = (Integer.Parse(TextBox1.Text) + 1).ToString
                    TextBox3.Text = (Integer.Parse(TextBox1.Text) + 2).ToString
                    TextBox4.Text = (Integer.Parse(TextBox1.Text) + 3).ToString
                    TextBox5.Text = (Integer.Parse(TextBox1.Text) + 4).ToString
                    ' Box 6 gets the start plus 5 in the second set too. Example: 203 gives 208.
                    TextBox6.Text = (Integer.Parse(TextBox1.Text) + 5).ToString
                Else
                    'ボタンの戻り値を取得する
                    Dim msgbox当サブルーチン As DialogResult =
                    MessageBox.Show("問1のテキストボックスに" & vbCr & "101～7 or 201～7の数字を入力して下さい。")
                    ' On refusal, box 1 is cleared and focused, and boxes 2 to 6 are left as they
                    ' were.
                    TextBox1.Text = ""
                    ' Focus puts the caret back in box 1 so a new start can be typed at once. The
                    ' message box has already closed by this point, because Show waits for it.
                    TextBox1.Focus()
                End If
            End If
        Else
            'ボタンの戻り値を取得する
            Dim msgbox当サブルーチン As DialogResult =
            MessageBox.Show("問1のテキストボックスに" & vbCr & "101～7 or 201～7の数字を入力して下さい。")
            ' The same refusal applies to an empty box 1. Clearing an already empty box changes
            ' nothing, and boxes 2 to 6 keep their text.
            TextBox1.Text = ""
            ' Focus returns to box 1, the only box this handler reads.
            TextBox1.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Each box is checked, drawn and stored in turn, from box 1 to box 6. An empty box shows a
    ''' message and skips every later box. An out-of-range box is cleared and focused, and the
    ''' handler exits. In both cases the slots of earlier boxes are already overwritten, while later
    ''' slots keep their values from the last print.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' One variable serves all six boxes. Each box's TryParse overwrites v before that box's
        ' Select Case reads it, so a number never carries over from one box into the next.
        Dim v As Integer
        ' An empty box 1 shows the message and nothing else runs. No slot is touched and no form
        ' is reopened.
        If TextBox1.Text = "" Then
            'ボタンの戻り値を取得する
            Dim msgbox当サブルーチン As DialogResult =
            MessageBox.Show("数値が入力されていません。" & vbCr & "101～112 or 201～212の数字を入力して下さい。")
        Else
            ' Accepted values are 101 to 112 and 201 to 212. The empty Then branch is the pass
            ' case. Text that is not a valid integer leaves v at 0 and so falls to Else.
            Integer.TryParse(TextBox1.Text, v)
            ' Boundary values: 101 and 112 pass here. 100 and 113 fall through to the second test
            ' and then fail it as well.
            If v >= 101 And v <= 112 Then
            Else
                ' 201 to 212 is the second set. 200, 213 and the 0 left by a failed parse all
                ' reach the refusal branch.
                If v >= 201 And v <= 212 Then
                Else
                    'ボタンの戻り値を取得する
                    Dim msgbox当サブルーチン As DialogResult =
                    MessageBox.Show("101～112 or 201～212の数字を入力して下さい。" & vbCr & "使用できるkeyは0～9とBSです。")
                    ' Box 1 is refused before any draw is made, so this path leaves every slot and
                    ' both print forms unchanged.
                    TextBox1.Text = ""
                    TextBox1.Focus()
                    ' Exit Sub ends the whole handler. Every later box and the form reopen are
                    ' skipped.
                    Exit Sub
                End If
            End If
            ' Box 1 needs no redraw loop, since no slot has been filled yet in this click. Numbers
            ' 101 to 112 call form31.mon1 to mon12, and 201 to 212 call Form61.mon1 to mon12; the
            ' last two digits pick the routine. Example: 107 calls form31.mon7 and 210 calls
            ' Form61.mon10. The match is on the parsed value v, so leading zeros are ignored.
            Select Case v.ToString()
                ' The range check leaves v as exactly one of these 24 strings, so exactly one Case
                ' runs. Matching on v.ToString instead of the box text makes "0101" select the
                ' same case as "101".
                Case "101"
                    ' The routine must run before the copy, because the copy reads the monst,
                    ' stkota, miti and mkota arrays that it leaves filled.
                    form31.mon1()
                    ' Indexes 1 to 20 are copied on every draw, and index 0 is never read. The
                    ' staging arrays are overwritten each time, so they hold only the latest draw.
                    For i As Integer = 1 To 20
                        ' monst holds strings, so each element points at the same string as the
                        ' source element. Strings cannot be changed in place, so later writes on
                        ' form31 replace its element and leave this one as it is.
                        monst(i) = form31.monst(i)
                        stkota(i) = form31.stkota(i)
                        ' miti holds Integers, so these assignments copy the numbers themselves.
                        miti(i) = form31.miti(i)
                        mkota(i) = form31.mkota(i)
                    Next
                ' Each Case differs only in the routine it calls and the form it copies from. The
                ' copy loop is the same text in all 24 cases.
                Case "102"
                    ' 102 calls mon2, in line with the rule that the last two digits pick the
                    ' routine.
                    form31.mon2()
                    For i As Integer = 1 To 20
                        monst(i) = form31.monst(i)
                        stkota(i) = form31.stkota(i)
                        miti(i) = form31.miti(i)
                        mkota(i) = form31.mkota(i)
                    Next
                Case "103"
                    form31.mon3()
                    For i As Integer = 1 To 20
                        monst(i) = form31.monst(i)
                        stkota(i) = form31.stkota(i)
                        miti(i) = form31.miti(i)
                        mkota(i) = form31.mkota(i)
                    Next
                Case "104"
                    form31.mon4()
                    For i As Integer = 1 To 20
                        monst(i) = form31.monst(i)
                        stkota(i) = form31.stkota(i)
                        miti(i) = form31.miti(i)
                        mkota(i) = form31.mkota(i)
                    Next
                Case "105"
                    form31.mon5()
                    For i As Integer = 1 To 20
                        monst(i) = form31.monst(i)
                        stkota(i) = form31.stkota(i)
                        miti(i) = form31.miti(i)
                        mkota(i) = form31.mkota(i)
                    Next
                ' 106 selects mon6. The form31 cases run in order from 101 to 112.
                Case "106"
                    form31.mon6()
                    For i As Integer = 1 To 20
                        monst(i) = form31.monst(i)
                        stkota(i) = form31.stkota(i)
                        miti(i) = form31.miti(i)
                        mkota(i) = form31.mkota(i)
                    Next
                Case "107"
                    form31.mon7()
                    For i As Integer = 1 To 20
                        monst(i) = form31.monst(i)
                        stkota(i) = form31.stkota(i)
                        miti(i) = form31.miti(i)
                        mkota(i) = form31.mkota(i)
                    Next
                Case "108"
                    form31.mon8()
                    For i As Integer = 1 To 20
                        monst(i) = form31.monst(i)
                        stkota(i) = form31.stkota(i)
                        miti(i) = form31.miti(i)
                        mkota(i) = form31.mkota(i)
                    Next
                Case "109"
                    form31.mon9()
                    For i As Integer = 1 To 20
                        monst(i) = form31.monst(i)
                        stkota(i) = form31.stkota(i)
                        miti(i) = form31.miti(i)
                        mkota(i) = form31.mkota(i)
                    Next
                ' 110 selects mon10, so two-digit routine numbers come from the last two digits as
                ' well, not from the last digit alone.
                Case "110"
                    form31.mon10()
                    For i As Integer = 1 To 20
                        monst(i) = form31.monst(i)
                        stkota(i) = form31.stkota(i)
                        miti(i) = form31.miti(i)
                        mkota(i) = form31.mkota(i)
                    Next
                Case "111"
                    form31.mon11()
                    For i As Integer = 1 To 20
                        monst(i) = form31.monst(i)
                        stkota(i) = form31.stkota(i)
                        miti(i) = form31.miti(i)
                        mkota(i) = form31.mkota(i)
                    Next
                ' 112 is the highest accepted number of the first set and calls mon12, the last
                ' form31 routine this handler uses.
                Case "112"
                    form31.mon12()
                    For i As Integer = 1 To 20
                        monst(i) = form31.monst(i)
                        stkota(i) = form31.stkota(i)
                        miti(i) = form31.miti(i)
                        mkota(i) = form31.mkota(i)
                    Next
                ' From 201 on, the same pattern reads from Form61 instead of form31, copying the
                ' same four arrays under the same indexes.
                Case "201"
                    ' 201 maps to Form61.mon1: the hundreds digit picks the form, and the last two
                    ' digits pick the routine.
                    Form61.mon1()
                    For i As Integer = 1 To 20
                        ' The copy reads Form61's arrays under the same four names and the same
                        ' indexes 1 to 20 that the form31 cases use.
                        monst(i) = Form61.monst(i)
                        stkota(i) = Form61.stkota(i)
                        miti(i) = Form61.miti(i)
                        mkota(i) = Form61.mkota(i)
                    Next
                Case "202"
                    Form61.mon2()
                    For i As Integer = 1 To 20
                        monst(i) = Form61.monst(i)
                        stkota(i) = Form61.stkota(i)
                        miti(i) = Form61.miti(i)
                        mkota(i) = Form61.mkota(i)
                    Next
                Case "203"
                    Form61.mon3()
                    For i As Integer = 1 To 20
                        monst(i) = Form61.monst(i)
                        stkota(i) = Form61.stkota(i)
                        miti(i) = Form61.miti(i)
                        mkota(i) = Form61.mkota(i)
                    Next
                Case "204"
                    Form61.mon4()
                    For i As Integer = 1 To 20
                        monst(i) = Form61.monst(i)
                        stkota(i) = Form61.stkota(i)
                        miti(i) = Form61.miti(i)
                        mkota(i) = Form61.mkota(i)
                    Next
                Case "205"
                    Form61.mon5()
                    For i As Integer = 1 To 20
                        monst(i) = Form61.monst(i)
                        stkota(i) = Form61.stkota(i)
                        miti(i) = Form61.miti(i)
                        mkota(i) = Form61.mkota(i)
                    Next
                Case "206"
                    Form61.mon6()
                    For i As Integer = 1 To 20
                        monst(i) = Form61.monst(i)
                        stkota(i) = Form61.stkota(i)
                        miti(i) = Form61.miti(i)
                        mkota(i) = Form61.mkota(i)
                    Next
                Case "207"
                    Form61.mon7()
                    For i As Integer = 1 To 20
                        monst(i) = Form61.monst(i)
                        stkota(i) = Form61.stkota(i)
                        miti(i) = Form61.miti(i)
                        mkota(i) = Form61.mkota(i)
                    Next
                Case "208"
                    Form61.mon8()
                    For i As Integer = 1 To 20
                        monst(i) = Form61.monst(i)
                        stkota(i) = Form61.stkota(i)
                        miti(i) = Form61.miti(i)
                        mkota(i) = Form61.mkota(i)
                    Next
                Case "209"
                    Form61.mon9()
                    For i As Integer = 1 To 20
                        monst(i) = Form61.monst(i)
                        stkota(i) = Form61.stkota(i)
                        miti(i) = Form61.miti(i)
                        mkota(i) = Form61.mkota(i)
                    Next
                Case "210"
                    Form61.mon10()
                    For i As Integer = 1 To 20
                        monst(i) = Form61.monst(i)
                        stkota(i) = Form61.stkota(i)
                        miti(i) = Form61.miti(i)
                        mkota(i) = Form61.mkota(i)
                    Next
                Case "211"
                    Form61.mon11()
                    For i As Integer = 1 To 20
                        monst(i) = Form61.monst(i)
                        stkota(i) = Form61.stkota(i)
                        miti(i) = Form61.miti(i)
                        mkota(i) = Form61.mkota(i)
                    Next
                ' 212 is the top of the second set and the last case, calling Form61.mon12.
                Case "212"
                    Form61.mon12()
                    For i As Integer = 1 To 20
                        monst(i) = Form61.monst(i)
                        stkota(i) = Form61.stkota(i)
                        miti(i) = Form61.miti(i)
                        mkota(i) = Form61.mkota(i)
                    Next
            End Select
            ' Box 1 goes to slot 1. The question text and mkota(1) go to index 1, and the first
            ' nine stkota and miti entries go to indexes 1 to 9.
            mondai(1) = monst(1)                           '問題
            ' monkotas shares index 1 with mondai, so a question and its mkota(1) value are read
            ' from the same index.
            monkotas(1) = mkota(1)                         '問題の得点
            ' Only entries 1 to 9 of stkota and miti are kept. Entries 10 to 20 are copied into
            ' staging but not into a slot.
            For i As Integer = 1 To 9                      '3種のkota
                ' Box 1 uses offset 0, so i goes straight to indexes 1 to 9. Boxes 2 to 6 run the
                ' same loop with i + 10 up to i + 50.
                monstkota(i) = stkota(i)
                ' moniti receives miti entries by the same index as monstkota receives stkota,
                ' keeping the two arrays aligned.
                moniti(i) = miti(i)
            Next
        ' The check for box 2 sits inside the Else of box 1, box 3 inside box 2, and so on. The
        ' run of End If lines at the close of the handler closes these nested checks from box 6
        ' back to box 1.
        If TextBox2.Text = "" Then
            'ボタンの戻り値を取得する
            Dim msgbox当サブルーチン As DialogResult =
            MessageBox.Show("数値が入力されていません。" & vbCr & "101～112 or 201～212の数字を入力して下さい。")

        Else
            ' Box 2 is checked against the same two ranges. It may be in a different set from box
            ' 1.
            Integer.TryParse(TextBox2.Text, v)
            ' Example: 212 passes through the second test, while 2120 fails both tests and is
            ' refused.
            If v >= 101 And v <= 112 Then
            Else
                ' The second-set test for box 2 has the same bounds as for box 1.
                If v >= 201 And v <= 212 Then
                Else
                    'ボタンの戻り値を取得する
                    Dim msgbox当サブルーチン As DialogResult =
                    MessageBox.Show("101～112 or 201～212の数字を入力して下さい。" & vbCr & "使用できるkeyは0～9とBSです。")
                    ' Clearing and focusing box 2 points the user at the field that was refused.
                    ' Slot 1 is already written by this time.
                    TextBox2.Text = ""
                    TextBox2.Focus()
                    ' Exit Sub skips the run of closing End If lines, all later boxes and the form
                    ' reopen.
                    Exit Sub
                End If
            End If
            ' The draw is repeated until the question text in monst(1) differs from the one kept
            ' for box 1. This lets the same number go in more than one box and still give
            ' different questions. Repeats are judged on monst(1) alone; two draws with the same
            ' text but different stkota or miti values count as a repeat. The loop ends only when
            ' a call to the chosen mon routine leaves a monst(1) that is not yet kept.
            Do
                ' v now holds box 2's number. The Select Case is evaluated on every pass of the Do
                ' loop, so the same routine is called each time until the test passes.
                Select Case v.ToString()
                    ' The cases inside the loop match the ones used for box 1, so one number picks
                    ' the same routine for every box.
                    Case "101"
                        form31.mon1()
                        For i As Integer = 1 To 20
                            monst(i) = form31.monst(i)
                            stkota(i) = form31.stkota(i)
                            miti(i) = form31.miti(i)
                            mkota(i) = form31.mkota(i)
                        Next
                    Case "102"
                        form31.mon2()
                        For i As Integer = 1 To 20
                            monst(i) = form31.monst(i)
                            stkota(i) = form31.stkota(i)
                            miti(i) = form31.miti(i)
                            mkota(i) = form31.mkota(i)
                        Next
                    Case "103"
                        form31.mon3()
                        For i As Integer = 1 To 20
                            monst(i) = form31.monst(i)
                            stkota(i) = form31.stkota(i)
                            miti(i) = form31.miti(i)
                            mkota(i) = form31.mkota(i)
                        Next
                    Case "104"
                        form31.mon4()
                        For i As Integer = 1 To 20
                            monst(i) = form31.monst(i)
                            stkota(i) = form31.stkota(i)
                            miti(i) = form31.miti(i)
                            mkota(i) = form31.mkota(i)
                        Next
                    Case "105"
                        form31.mon5()
                        For i As Integer = 1 To 20
                            monst(i) = form31.monst(i)
                            stkota(i) = form31.stkota(i)
                            miti(i) = form31.miti(i)
                            mkota(i) = form31.mkota(i)
                        Next
                    Case "106"
                        form31.mon6()
                        For i As Integer = 1 To 20
                            monst(i) = form31.monst(i)
                            stkota(i) = form31.stkota(i)
                            miti(i) = form31.miti(i)
                            mkota(i) = form31.mkota(i)
                        Next
                    Case "107"
                        form31.mon7()
                        For i As Integer = 1 To 20
                            monst(i) = form31.monst(i)
                            stkota(i) = form31.stkota(i)
                            miti(i) = form31.miti(i)
                            mkota(i) = form31.mkota(i)
                        Next
                    Case "108"
                        form31.mon8()
                        For i As Integer = 1 To 20
                            monst(i) = form31.monst(i)
                            stkota(i) = form31.stkota(i)
                            miti(i) = form31.miti(i)
                            mkota(i) = form31.mkota(i)
                        Next
                    Case "109"
                        form31.mon9()
                        For i As Integer = 1 To 20
                            monst(i) = form31.monst(i)
                            stkota(i) = form31.stkota(i)
                            miti(i) = form31.miti(i)
                            mkota(i) = form31.mkota(i)
                        Next
                    Case "110"
                        form31.mon10()
                        For i As Integer = 1 To 20
                            monst(i) = form31.monst(i)
                            stkota(i) = form31.stkota(i)
                            miti(i) = form31.miti(i)
                            mkota(i) = form31.mkota(i)
                        Next
                    Case "111"
                        form31.mon11()
                        For i As Integer = 1 To 20
                            monst(i) = form31.monst(i)
                            stkota(i) = form31.stkota(i)
                            miti(i) = form31.miti(i)
                            mkota(i) = form31.mkota(i)
                        Next
                    Case "112"
                        form31.mon12()
                        For i As Integer = 1 To 20
                            monst(i) = form31.monst(i)
                            stkota(i) = form31.stkota(i)
                            miti(i) = form31.miti(i)
                            mkota(i) = form31.mkota(i)
                        Next
                    ' From here the loop's cases draw from Form61, just as in box 1's Select Case.
                    Case "201"
                        Form61.mon1()
                        For i As Integer = 1 To 20
                            monst(i) = Form61.monst(i)
                            stkota(i) = Form61.stkota(i)
                            miti(i) = Form61.miti(i)
                            mkota(i) = Form61.mkota(i)
                        Next
                    Case "202"
                        Form61.mon2()
                        For i As Integer = 1 To 20
                            monst(i) = Form61.monst(i)
                            stkota(i) = Form61.stkota(i)
                            miti(i) = Form61.miti(i)
                            mkota(i) = Form61.mkota(i)
                        Next
                    Case "203"
                        Form61.mon3()
                        For i As Integer = 1 To 20
                            monst(i) = Form61.monst(i)
                            stkota(i) = Form61.stkota(i)
                            miti(i) = Form61.miti(i)
                            mkota(i) = Form61.mkota(i)
                        Next
                    Case "204"
                        Form61.mon4()
                        For i As Integer = 1 To 20
                            monst(i) = Form61.monst(i)
                            stkota(i) = Form61.stkota(i)
                            miti(i) = Form61.miti(i)
                            mkota(i) = Form61.mkota(i)
                        Next
                    Case "205"
                        Form61.mon5()
                        For i As Integer = 1 To 20
                            monst(i) = Form61.monst(i)
                            stkota(i) = Form61.stkota(i)
                            miti(i) = Form61.miti(i)
                            mkota(i) = Form61.mkota(i)
                        Next
                    Case "206"
                        Form61.mon6()
                        For i As Integer = 1 To 20
                            monst(i) = Form61.monst(i)
                            stkota(i) = Form61.stkota(i)
                            miti(i) = Form61.miti(i)
                            mkota(i) = Form61.mkota(i)
                        Next
                    Case "207"
                        Form61.mon7()
                        For i As Integer = 1 To 20
                            monst(i) = Form61.monst(i)
                            stkota(i) = Form61.stkota(i)
                            miti(i) = Form61.miti(i)
                            mkota(i) = Form61.mkota(i)
                        Next
                    Case "208"
                        Form61.mon8()
                        For i As Integer = 1 To 20
                            monst(i) = Form61.monst(i)
                            stkota(i) = Form61.stkota(i)
                            miti(i) = Form61.miti(i)
                            mkota(i) = Form61.mkota(i)
                        Next
                    Case "209"
                        Form61.mon9()
                        For i As Integer = 1 To 20
                            monst(i) = Form61.monst(i)
                            stkota(i) = Form61.stkota(i)
                            miti(i) = Form61.miti(i)
                            mkota(i) = Form61.mkota(i)
                        Next
                    Case "210"
                        Form61.mon10()
                        For i As Integer = 1 To 20
                            monst(i) = Form61.monst(i)
                            stkota(i) = Form61.stkota(i)
                            miti(i) = Form61.miti(i)
                            mkota(i) = Form61.mkota(i)
                        Next
                    Case "211"
                        Form61.mon11()
                        For i As Integer = 1 To 20
                            monst(i) = Form61.monst(i)
                            stkota(i) = Form61.stkota(i)
                            miti(i) = Form61.miti(i)
                            mkota(i) = Form61.mkota(i)
                        Next
                    Case "212"
                        Form61.mon12()
                        For i As Integer = 1 To 20
                            monst(i) = Form61.monst(i)
                            stkota(i) = Form61.stkota(i)
                            miti(i) = Form61.miti(i)
                            mkota(i) = Form61.mkota(i)
                        Next
                End Select
            Loop While mondai(1) = monst(1)
            ' Box 2 uses offset 10: mondai(11), monkotas(11), and monstkota and moniti 11 to 19.
            mondai(11) = monst(1)                           '問題
            ' Example: box 1 kept text A, and box 2 drew A, so the loop ran again and drew B. B
            ' and its mkota(1) are stored at index 11.
            monkotas(11) = mkota(1)                         '問題の得点
            ' Offset 10 maps i = 1 to 9 onto indexes 11 to 19. Indexes 10 and 20 stay untouched
            ' and separate the slots.
            For i As Integer = 1 To 9                      '3種のkota
                ' stkota(i) goes to monstkota(i + 10). Example: i = 9 writes index 19, the last
                ' index of box 2's slot.
                monstkota(i + 10) = stkota(i)
                ' moniti takes miti under the same shifted index, so index 15 of both arrays comes
                ' from entry 5 of the final draw.
                moniti(i + 10) = miti(i)
            Next
            ' An empty box 3 stops here after boxes 1 and 2 are stored. The message leaves the box
            ' as it is and does not focus it.
            If TextBox3.Text = "" Then
                'ボタンの戻り値を取得する
                Dim msgbox当サブルーチン As DialogResult =
                MessageBox.Show("数値が入力されていません。" & vbCr & "101～112 or 201～212の数字を入力して下さい。")
            Else
                ' Box 3 is parsed only after box 2 is stored, into the same v, so box 2's number
                ' is gone from v by now.
                Integer.TryParse(TextBox3.Text, v)
                ' The range test for box 3 is the same as for boxes 1 and 2.
                If v >= 101 And v <= 112 Then
                Else
                    If v >= 201 And v <= 212 Then
                    Else
                        'ボタンの戻り値を取得する
                        Dim msgbox当サブルーチン As DialogResult =
                        MessageBox.Show("101～112 or 201～212の数字を入力して下さい。" & vbCr & "使用できるkeyは0～9とBSです。")
                        ' Slots 1 and 2 hold this click's draws when box 3 is refused, and slots 3
                        ' to 6 keep their older contents.
                        TextBox3.Text = ""
                        TextBox3.Focus()
                        ' Leaving here skips the form reopen, so an open print form keeps showing
                        ' what it showed before.
                        Exit Sub
                    End If
                End If
                ' Same redraw as for box 2, now checked against the texts in slots 1 and 11. Only
                ' slots written during this click are compared, because each box is stored before
                ' the next box is read. A box from the other set is compared by text in the same
                ' way.
                Do
                    ' Each pass calls the chosen routine again and recopies all four staging
                    ' arrays, so every value stored after the loop comes from the final call.
                    Select Case v.ToString()
                        ' The case list is the same as in the earlier boxes; only the slot it
                        ' leads to differs.
                        Case "101"
                            form31.mon1()
                            For i As Integer = 1 To 20
                                monst(i) = form31.monst(i)
                                stkota(i) = form31.stkota(i)
                                miti(i) = form31.miti(i)
                                mkota(i) = form31.mkota(i)
                            Next
                        Case "102"
                            form31.mon2()
                            For i As Integer = 1 To 20
                                monst(i) = form31.monst(i)
                                stkota(i) = form31.stkota(i)
                                miti(i) = form31.miti(i)
                                mkota(i) = form31.mkota(i)
                            Next
                        Case "103"
                            form31.mon3()
                            For i As Integer = 1 To 20
                                monst(i) = form31.monst(i)
                                stkota(i) = form31.stkota(i)
                                miti(i) = form31.miti(i)
                                mkota(i) = form31.mkota(i)
                            Next
                        Case "104"
                            form31.mon4()
                            For i As Integer = 1 To 20
                                monst(i) = form31.monst(i)
                                stkota(i) = form31.stkota(i)
                                miti(i) = form31.miti(i)
                                mkota(i) = form31.mkota(i)
                            Next
                        Case "105"
                            form31.mon5()
                            For i As Integer = 1 To 20
                                monst(i) = form31.monst(i)
                                stkota(i) = form31.stkota(i)
                                miti(i) = form31.miti(i)
                                mkota(i) = form31.mkota(i)
                            Next
                        Case "106"
                            form31.mon6()
                            For i As Integer = 1 To 20
                                monst(i) = form31.monst(i)
                                stkota(i) = form31.stkota(i)
                                miti(i) = form31.miti(i)
                                mkota(i) = form31.mkota(i)
                            Next
                        Case "107"
                            form31.mon7()
                            For i As Integer = 1 To 20
                                monst(i) = form31.monst(i)
                                stkota(i) = form31.stkota(i)
                                miti(i) = form31.miti(i)
                                mkota(i) = form31.mkota(i)
                            Next
                        Case "108"
                            form31.mon8()
                            For i As Integer = 1 To 20
                                monst(i) = form31.monst(i)
                                stkota(i) = form31.stkota(i)
                                miti(i) = form31.miti(i)
                                mkota(i) = form31.mkota(i)
                            Next
                        Case "109"
                            form31.mon9()
                            For i As Integer = 1 To 20
                                monst(i) = form31.monst(i)
                                stkota(i) = form31.stkota(i)
                                miti(i) = form31.miti(i)
                                mkota(i) = form31.mkota(i)
                            Next
                        Case "110"
                            form31.mon10()
                            For i As Integer = 1 To 20
                                monst(i) = form31.monst(i)
                                stkota(i) = form31.stkota(i)
                                miti(i) = form31.miti(i)
                                mkota(i) = form31.mkota(i)
                            Next
                        Case "111"
                            form31.mon11()
                            For i As Integer = 1 To 20
                                monst(i) = form31.monst(i)
                                stkota(i) = form31.stkota(i)
                                miti(i) = form31.miti(i)
                                mkota(i) = form31.mkota(i)
                            Next
                        Case "112"
                            form31.mon12()
                            For i As Integer = 1 To 20
                                monst(i) = form31.monst(i)
                                stkota(i) = form31.stkota(i)
                                miti(i) = form31.miti(i)
                                mkota(i) = form31.mkota(i)
                            Next
                        Case "201"
                            Form61.mon1()
                            For i As Integer = 1 To 20
                                monst(i) = Form61.monst(i)
                                stkota(i) = Form61.stkota(i)
                                miti(i) = Form61.miti(i)
                                mkota(i) = Form61.mkota(i)
                            Next
                        Case "202"
                            Form61.mon2()
                            For i As Integer = 1 To 20
                                monst(i) = Form61.monst(i)
                                stkota(i) = Form61.stkota(i)
                                miti(i) = Form61.miti(i)
                                mkota(i) = Form61.mkota(i)
                            Next
                        Case "203"
                            Form61.mon3()
                            For i As Integer = 1 To 20
                                monst(i) = Form61.monst(i)
                                stkota(i) = Form61.stkota(i)
                                miti(i) = Form61.miti(i)
                                mkota(i) = Form61.mkota(i)
                            Next
                        Case "204"
                            Form61.mon4()
                            For i As Integer = 1 To 20
                                monst(i) = Form61.monst(i)
                                stkota(i) = Form61.stkota(i)
                                miti(i) = Form61.miti(i)
                                mkota(i) = Form61.mkota(i)
                            Next
                        Case "205"
                            Form61.mon5()
                            For i As Integer = 1 To 20
                                monst(i) = Form61.monst(i)
                                stkota(i) = Form61.stkota(i)
                                miti(i) = Form61.miti(i)
                                mkota(i) = Form61.mkota(i)
                            Next
                        Case "206"
                            Form61.mon6()
                            For i As Integer = 1 To 20
                                monst(i) = Form61.monst(i)
                                stkota(i) = Form61.stkota(i)
                                miti(i) = Form61.miti(i)
                                mkota(i) = Form61.mkota(i)
                            Next
                        Case "207"
                            Form61.mon7()
                            For i As Integer = 1 To 20
                                monst(i) = Form61.monst(i)
                                stkota(i) = Form61.stkota(i)
                                miti(i) = Form61.miti(i)
                                mkota(i) = Form61.mkota(i)
                            Next
                        Case "208"
                            Form61.mon8()
                            For i As Integer = 1 To 20
                                monst(i) = Form61.monst(i)
                                stkota(i) = Form61.stkota(i)
                                miti(i) = Form61.miti(i)
                                mkota(i) = Form61.mkota(i)
                            Next
                        Case "209"
                            Form61.mon9()
                            For i As Integer = 1 To 20
                                monst(i) = Form61.monst(i)
                                stkota(i) = Form61.stkota(i)
                                miti(i) = Form61.miti(i)
                                mkota(i) = Form61.mkota(i)
                            Next
                        Case "210"
                            Form61.mon10()
                            For i As Integer = 1 To 20
                                monst(i) = Form61.monst(i)
                                stkota(i) = Form61.stkota(i)
                                miti(i) = Form61.miti(i)
                                mkota(i) = Form61.mkota(i)
                            Next
                        Case "211"
                            Form61.mon11()
                            For i As Integer = 1 To 20
                                monst(i) = Form61.monst(i)
                                stkota(i) = Form61.stkota(i)
                                miti(i) = Form61.miti(i)
                                mkota(i) = Form61.mkota(i)
                            Next
                        Case "212"
                            Form61.mon12()
                            For i As Integer = 1 To 20
                                monst(i) = Form61.monst(i)
                                stkota(i) = Form61.stkota(i)
                                miti(i) = Form61.miti(i)
                                mkota(i) = Form61.mkota(i)
                            Next
                    End Select
                Loop Until mondai(1) <> monst(1) And mondai(11) <> monst(1)
                ' Box 3 uses offset 20: mondai(21), monkotas(21), and monstkota and moniti 21 to
                ' 29.
                mondai(21) = monst(1)                           '問題
                ' monkotas(21) is paired with mondai(21), and both come from the last pass of the
                ' loop.
                monkotas(21) = mkota(1)                         '問題の得点
                ' Offset 20 maps i = 1 to 9 onto indexes 21 to 29.
                For i As Integer = 1 To 9                      '3種のkota
                    ' Example: stkota(1) becomes monstkota(21), the first kept entry of box 3.
                    monstkota(i + 20) = stkota(i)
                    ' moniti(21) to moniti(29) receive miti(1) to miti(9) from the same draw.
                    moniti(i + 20) = miti(i)
                Next
                ' An empty box 4 stops here with slots 1 to 3 already stored.
                If TextBox4.Text = "" Then
                    'ボタンの戻り値を取得する
                    Dim msgbox当サブルーチン As DialogResult =
                    MessageBox.Show("数値が入力されていません。" & vbCr & "101～112 or 201～212の数字を入力して下さい。")
                Else
                    ' Box 4's number replaces box 3's in v.
                    Integer.TryParse(TextBox4.Text, v)
                    ' The range check is the same as for the earlier boxes. Example: 108 passes,
                    ' 013 parses to 13 and fails.
                    If v >= 101 And v <= 112 Then
                    Else
                        If v >= 201 And v <= 212 Then
                        Else
                            'ボタンの戻り値を取得する
                            Dim msgbox当サブルーチン As DialogResult =
                            MessageBox.Show("101～112 or 201～212の数字を入力して下さい。" & vbCr & "使用できるkeyは0～9とBSです。")

                            ' A refusal here leaves slots 1 to 3 new from this click.
                            TextBox4.Text = ""
                            TextBox4.Focus()
                            ' The handler stops without reopening Form72 or Form73.
                            Exit Sub
                        End If
                    End If
                    ' Redraw until the text differs from slots 1, 11 and 21. Example: with 101 in
                    ' boxes 1 to 4, the fourth draw must differ from the three texts already drawn
                    ' for 101.
                    Do
                        ' v is box 4's number. The loop repeats this Select Case until the text
                        ' differs from all three texts already kept.
                        Select Case v.ToString()
                            ' The 101 case for box 4 calls the same form31.mon1 as in every other
                            ' box.
                            Case "101"
                                form31.mon1()
                                For i As Integer = 1 To 20
                                    monst(i) = form31.monst(i)
                                    stkota(i) = form31.stkota(i)
                                    miti(i) = form31.miti(i)
                                    mkota(i) = form31.mkota(i)
                                Next
                            Case "102"
                                form31.mon2()
                                For i As Integer = 1 To 20
                                    monst(i) = form31.monst(i)
                                    stkota(i) = form31.stkota(i)
                                    miti(i) = form31.miti(i)
                                    mkota(i) = form31.mkota(i)
                                Next
                            Case "103"
                                form31.mon3()
                                For i As Integer = 1 To 20
                                    monst(i) = form31.monst(i)
                                    stkota(i) = form31.stkota(i)
                                    miti(i) = form31.miti(i)
                                    mkota(i) = form31.mkota(i)
                                Next
                            Case "104"
                                form31.mon4()
                                For i As Integer = 1 To 20
                                    monst(i) = form31.monst(i)
                                    stkota(i) = form31.stkota(i)
                                    miti(i) = form31.miti(i)
                                    mkota(i) = form31.mkota(i)
                                Next
                            Case "105"
                                form31.mon5()
                                For i As Integer = 1 To 20
                                    monst(i) = form31.monst(i)
                                    stkota(i) = form31.stkota(i)
                                    miti(i) = form31.miti(i)
                                    mkota(i) = form31.mkota(i)
                                Next
                            Case "106"
                                form31.mon6()
                                For i As Integer = 1 To 20
                                    monst(i) = form31.monst(i)
                                    stkota(i) = form31.stkota(i)
                                    miti(i) = form31.miti(i)
                                    mkota(i) = form31.mkota(i)
                                Next
                            Case "107"
                                form31.mon7()
                                For i As Integer = 1 To 20
                                    monst(i) = form31.monst(i)
                                    stkota(i) = form31.stkota(i)
                                    miti(i) = form31.miti(i)
                                    mkota(i) = form31.mkota(i)
                                Next
                            Case "108"
                                form31.mon8()
                                For i As Integer = 1 To 20
                                    monst(i) = form31.monst(i)
                                    stkota(i) = form31.stkota(i)
                                    miti(i) = form31.miti(i)
                                    mkota(i) = form31.mkota(i)
                                Next
                            Case "109"
                                form31.mon9()
                                For i As Integer = 1 To 20
                                    monst(i) = form31.monst(i)
                                    stkota(i) = form31.stkota(i)
                                    miti(i) = form31.miti(i)
                                    mkota(i) = form31.mkota(i)
                                Next
                            Case "110"
                                form31.mon10()
                                For i As Integer = 1 To 20
                                    monst(i) = form31.monst(i)
                                    stkota(i) = form31.stkota(i)
                                    miti(i) = form31.miti(i)
                                    mkota(i) = form31.mkota(i)
                                Next
                            Case "111"
                                form31.mon11()
                                For i As Integer = 1 To 20
                                    monst(i) = form31.monst(i)
                                    stkota(i) = form31.stkota(i)
                                    miti(i) = form31.miti(i)
                                    mkota(i) = form31.mkota(i)
                                Next
                            Case "112"
                                form31.mon12()
                                For i As Integer = 1 To 20
                                    monst(i) = form31.monst(i)
                                    stkota(i) = form31.stkota(i)
                                    miti(i) = form31.miti(i)
                                    mkota(i) = form31.mkota(i)
                                Next
                            Case "201"
                                Form61.mon1()
                                For i As Integer = 1 To 20
                                    monst(i) = Form61.monst(i)
                                    stkota(i) = Form61.stkota(i)
                                    miti(i) = Form61.miti(i)
                                    mkota(i) = Form61.mkota(i)
                                Next
                            Case "202"
                                Form61.mon2()
                                For i As Integer = 1 To 20
                                    monst(i) = Form61.monst(i)
                                    stkota(i) = Form61.stkota(i)
                                    miti(i) = Form61.miti(i)
                                    mkota(i) = Form61.mkota(i)
                                Next
                            Case "203"
                                Form61.mon3()
                                For i As Integer = 1 To 20
                                    monst(i) = Form61.monst(i)
                                    stkota(i) = Form61.stkota(i)
                                    miti(i) = Form61.miti(i)
                                    mkota(i) = Form61.mkota(i)
                                Next
                            Case "204"
                                Form61.mon4()
                                For i As Integer = 1 To 20
                                    monst(i) = Form61.monst(i)
                                    stkota(i) = Form61.stkota(i)
                                    miti(i) = Form61.miti(i)
                                    mkota(i) = Form61.mkota(i)
                                Next
                            Case "205"
                                Form61.mon5()
                                For i As Integer = 1 To 20
                                    monst(i) = Form61.monst(i)
                                    stkota(i) = Form61.stkota(i)
                                    miti(i) = Form61.miti(i)
                                    mkota(i) = Form61.mkota(i)
                                Next
                            Case "206"
                                Form61.mon6()
                                For i As Integer = 1 To 20
                                    monst(i) = Form61.monst(i)
                                    stkota(i) = Form61.stkota(i)
                                    miti(i) = Form61.miti(i)
                                    mkota(i) = Form61.mkota(i)
                                Next
                            Case "207"
                                Form61.mon7()
                                For i As Integer = 1 To 20
                                    monst(i) = Form61.monst(i)
                                    stkota(i) = Form61.stkota(i)
                                    miti(i) = Form61.miti(i)
                                    mkota(i) = Form61.mkota(i)
                                Next
                            Case "208"
                                Form61.mon8()
                                For i As Integer = 1 To 20
                                    monst(i) = Form61.monst(i)
                                    stkota(i) = Form61.stkota(i)
                                    miti(i) = Form61.miti(i)
                                    mkota(i) = Form61.mkota(i)
                                Next
                            Case "209"
                                Form61.mon9()
                                For i As Integer = 1 To 20
                                    monst(i) = Form61.monst(i)
                                    stkota(i) = Form61.stkota(i)
                                    miti(i) = Form61.miti(i)
                                    mkota(i) = Form61.mkota(i)
                                Next
                            Case "210"
                                Form61.mon10()
                                For i As Integer = 1 To 20
                                    monst(i) = Form61.monst(i)
                                    stkota(i) = Form61.stkota(i)
                                    miti(i) = Form61.miti(i)
                                    mkota(i) = Form61.mkota(i)
                                Next
                            Case "211"
                                Form61.mon11()
                                For i As Integer = 1 To 20
                                    monst(i) = Form61.monst(i)
                                    stkota(i) = Form61.stkota(i)
                                    miti(i) = Form61.miti(i)
                                    mkota(i) = Form61.mkota(i)
                                Next
                            Case "212"
                                Form61.mon12()
                                For i As Integer = 1 To 20
                                    monst(i) = Form61.monst(i)
                                    stkota(i) = Form61.stkota(i)
                                    miti(i) = Form61.miti(i)
                                    mkota(i) = Form61.mkota(i)
                                Next
                        End Select
                    Loop Until mondai(1) <> monst(1) And mondai(11) <> monst(1) And mondai(21) <> monst(1)
                    ' Box 4 uses offset 30: mondai(31), monkotas(31), and monstkota and moniti 31
                    ' to 39.
                    mondai(31) = monst(1)                           '問題
                    ' monkotas(31) goes with mondai(31) from the same final draw.
                    monkotas(31) = mkota(1)                         '問題の得点
                    ' Offset 30 maps i = 1 to 9 onto 31 to 39, so box 4's slot stays clear of box
                    ' 3's slot ending at 29.
                    For i As Integer = 1 To 9                      '3種のkota
                        ' Example: stkota(4) becomes monstkota(34).
                        monstkota(i + 30) = stkota(i)
                        ' moniti(34) matches it from miti(4).
                        moniti(i + 30) = miti(i)
                    Next
                    ' An empty box 5 stops here with slots 1 to 4 already stored.
                    If TextBox5.Text = "" Then
                        'ボタンの戻り値を取得する
                        Dim msgbox当サブルーチン As DialogResult =
                        MessageBox.Show("数値が入力されていません。" & vbCr & "101～112 or 201～212の数字を入力して下さい。")

                    Else
                        ' Box 5's number replaces box 4's in v.
                        Integer.TryParse(TextBox5.Text, v)
                        ' The range check is the same as for the earlier boxes.
                        If v >= 101 And v <= 112 Then
                        Else
                            If v >= 201 And v <= 212 Then
                            Else
                                'ボタンの戻り値を取得する
                                Dim msgbox当サブルーチン As DialogResult =
                                MessageBox.Show("101～112 or 201～212の数字を入力して下さい。" & vbCr & "使用できるkeyは0～9とBSです。")
                                ' A refusal of box 5 leaves slots 1 to 4 new from this click and
                                ' slots 5 and 6 as before.
                                TextBox5.Text = ""
                                TextBox5.Focus()
                                ' The early exit also skips the form reopen.
                                Exit Sub
                            End If
                        End If
                        ' Redraw until the text differs from slots 1, 11, 21 and 31. Each added
                        ' box adds one more text that a draw must avoid.
                        Do
                            ' v is box 5's number. Each repeat of the loop calls the chosen
                            ' routine again.
                            Select Case v.ToString()
                                ' The case list is the same as before; box 5 differs only in the
                                ' longer repeat test and its offset of 40.
                                Case "101"
                                    form31.mon1()
                                    For i As Integer = 1 To 20
                                        monst(i) = form31.monst(i)
                                        stkota(i) = form31.stkota(i)
                                        miti(i) = form31.miti(i)
                                        mkota(i) = form31.mkota(i)
                                    Next
                                Case "102"
                                    form31.mon2()
                                    For i As Integer = 1 To 20
                                        monst(i) = form31.monst(i)
                                        stkota(i) = form31.stkota(i)
                                        miti(i) = form31.miti(i)
                                        mkota(i) = form31.mkota(i)
                                    Next
                                Case "103"
                                    form31.mon3()
                                    For i As Integer = 1 To 20
                                        monst(i) = form31.monst(i)
                                        stkota(i) = form31.stkota(i)
                                        miti(i) = form31.miti(i)
                                        mkota(i) = form31.mkota(i)
                                    Next
                                Case "104"
                                    form31.mon4()
                                    For i As Integer = 1 To 20
                                        monst(i) = form31.monst(i)
                                        stkota(i) = form31.stkota(i)
                                        miti(i) = form31.miti(i)
                                        mkota(i) = form31.mkota(i)
                                    Next
                                Case "105"
                                    form31.mon5()
                                    For i As Integer = 1 To 20
                                        monst(i) = form31.monst(i)
                                        stkota(i) = form31.stkota(i)
                                        miti(i) = form31.miti(i)
                                        mkota(i) = form31.mkota(i)
                                    Next
                                Case "106"
                                    form31.mon6()
                                    For i As Integer = 1 To 20
                                        monst(i) = form31.monst(i)
                                        stkota(i) = form31.stkota(i)
                                        miti(i) = form31.miti(i)
                                        mkota(i) = form31.mkota(i)
                                    Next
                                Case "107"
                                    form31.mon7()
                                    For i As Integer = 1 To 20
                                        monst(i) = form31.monst(i)
                                        stkota(i) = form31.stkota(i)
                                        miti(i) = form31.miti(i)
                                        mkota(i) = form31.mkota(i)
                                    Next
                                Case "108"
                                    form31.mon8()
                                    For i As Integer = 1 To 20
                                        monst(i) = form31.monst(i)
                                        stkota(i) = form31.stkota(i)
                                        miti(i) = form31.miti(i)
                                        mkota(i) = form31.mkota(i)
                                    Next
                                Case "109"
                                    form31.mon9()
                                    For i As Integer = 1 To 20
                                        monst(i) = form31.monst(i)
                                        stkota(i) = form31.stkota(i)
                                        miti(i) = form31.miti(i)
                                        mkota(i) = form31.mkota(i)
                                    Next
                                Case "110"
                                    form31.mon10()
                                    For i As Integer = 1 To 20
                                        monst(i) = form31.monst(i)
                                        stkota(i) = form31.stkota(i)
                                        miti(i) = form31.miti(i)
                                        mkota(i) = form31.mkota(i)
                                    Next
                                Case "111"
                                    form31.mon11()
                                    For i As Integer = 1 To 20
                                        monst(i) = form31.monst(i)
                                        stkota(i) = form31.stkota(i)
                                        miti(i) = form31.miti(i)
                                        mkota(i) = form31.mkota(i)
                                    Next
                                Case "112"
                                    form31.mon12()
                                    For i As Integer = 1 To 20
                                        monst(i) = form31.monst(i)
                                        stkota(i) = form31.stkota(i)
                                        miti(i) = form31.miti(i)
                                        mkota(i) = form31.mkota(i)
                                    Next
                                Case "201"
                                    Form61.mon1()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form61.monst(i)
                                        stkota(i) = Form61.stkota(i)
                                        miti(i) = Form61.miti(i)
                                        mkota(i) = Form61.mkota(i)
                                    Next
                                Case "202"
                                    Form61.mon2()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form61.monst(i)
                                        stkota(i) = Form61.stkota(i)
                                        miti(i) = Form61.miti(i)
                                        mkota(i) = Form61.mkota(i)
                                    Next
                                Case "203"
                                    Form61.mon3()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form61.monst(i)
                                        stkota(i) = Form61.stkota(i)
                                        miti(i) = Form61.miti(i)
                                        mkota(i) = Form61.mkota(i)
                                    Next
                                Case "204"
                                    Form61.mon4()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form61.monst(i)
                                        stkota(i) = Form61.stkota(i)
                                        miti(i) = Form61.miti(i)
                                        mkota(i) = Form61.mkota(i)
                                    Next
                                Case "205"
                                    Form61.mon5()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form61.monst(i)
                                        stkota(i) = Form61.stkota(i)
                                        miti(i) = Form61.miti(i)
                                        mkota(i) = Form61.mkota(i)
                                    Next
                                Case "206"
                                    Form61.mon6()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form61.monst(i)
                                        stkota(i) = Form61.stkota(i)
                                        miti(i) = Form61.miti(i)
                                        mkota(i) = Form61.mkota(i)
                                    Next
                                Case "207"
                                    Form61.mon7()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form61.monst(i)
                                        stkota(i) = Form61.stkota(i)
                                        miti(i) = Form61.miti(i)
                                        mkota(i) = Form61.mkota(i)
                                    Next
                                Case "208"
                                    Form61.mon8()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form61.monst(i)
                                        stkota(i) = Form61.stkota(i)
                                        miti(i) = Form61.miti(i)
                                        mkota(i) = Form61.mkota(i)
                                    Next
                                Case "209"
                                    Form61.mon9()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form61.monst(i)
                                        stkota(i) = Form61.stkota(i)
                                        miti(i) = Form61.miti(i)
                                        mkota(i) = Form61.mkota(i)
                                    Next
                                Case "210"
                                    Form61.mon10()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form61.monst(i)
                                        stkota(i) = Form61.stkota(i)
                                        miti(i) = Form61.miti(i)
                                        mkota(i) = Form61.mkota(i)
                                    Next
                                Case "211"
                                    Form61.mon11()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form61.monst(i)
                                        stkota(i) = Form61.stkota(i)
                                        miti(i) = Form61.miti(i)
                                        mkota(i) = Form61.mkota(i)
                                    Next
                                Case "212"
                                    Form61.mon12()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form61.monst(i)
                                        stkota(i) = Form61.stkota(i)
                                        miti(i) = Form61.miti(i)
                                        mkota(i) = Form61.mkota(i)
                                    Next
                            End Select
                        Loop Until mondai(1) <> monst(1) And mondai(11) <> monst(1) And mondai(21) <> monst(1) And mondai(31) <> monst(1)
                        ' Box 5 uses offset 40: mondai(41), monkotas(41), and monstkota and moniti
                        ' 41 to 49.
                        mondai(41) = monst(1)                           '問題
                        ' monkotas(41) is paired with mondai(41) from the final draw.
                        monkotas(41) = mkota(1)                         '問題の得点
                        ' Offset 40 maps i = 1 to 9 onto 41 to 49.
                        For i As Integer = 1 To 9                      '3種のkota
                            ' Example: stkota(9) becomes monstkota(49), the end of box 5's slot.
                            monstkota(i + 40) = stkota(i)
                            ' moniti(41) to moniti(49) are filled from the same draw.
                            moniti(i + 40) = miti(i)
                        Next
                        ' An empty box 6 stops here with slots 1 to 5 stored, and the print forms
                        ' are not reopened.
                        If TextBox6.Text = "" Then
                            'ボタンの戻り値を取得する
                            Dim msgbox当サブルーチン As DialogResult =
                            MessageBox.Show("数値が入力されていません。" & vbCr & "101～112 or 201～212の数字を入力して下さい。")
                        Else
                            ' Box 6 is the last box parsed into v.
                            Integer.TryParse(TextBox6.Text, v)
                            ' The range check is the same as for the earlier boxes.
                            If v >= 101 And v <= 112 Then
                            Else
                                If v >= 201 And v <= 212 Then
                                Else
                                    'ボタンの戻り値を取得する
                                    Dim msgbox当サブルーチン As DialogResult =
                                    MessageBox.Show("101～112 or 201～212の数字を入力して下さい。" & vbCr & "使用できるkeyは0～9とBSです。")
                                    ' A refusal of box 6 leaves slots 1 to 5 new from this click
                                    ' and slot 6 from an earlier click.
                                    TextBox6.Text = ""
                                    TextBox6.Focus()
                                    ' Exit Sub here means that a complete print needs all six
                                    ' boxes valid in one click.
                                    Exit Sub
                                End If
                            End If
                            ' Redraw until the text differs from all five slots already kept: 1,
                            ' 11, 21, 31 and 41.
                            Do
                                ' v is box 6's number. This loop has the longest repeat test,
                                ' against five kept texts.
                                Select Case v.ToString()
                                    ' The case list is the same as for the other five boxes.
                                    Case "101"
                                        form31.mon1()
                                        For i As Integer = 1 To 20
                                            monst(i) = form31.monst(i)
                                            stkota(i) = form31.stkota(i)
                                            miti(i) = form31.miti(i)
                                            mkota(i) = form31.mkota(i)
                                        Next
                                    Case "102"
                                        form31.mon2()
                                        For i As Integer = 1 To 20
                                            monst(i) = form31.monst(i)
                                            stkota(i) = form31.stkota(i)
                                            miti(i) = form31.miti(i)
                                            mkota(i) = form31.mkota(i)
                                        Next
                                    Case "103"
                                        form31.mon3()
                                        For i As Integer = 1 To 20
                                            monst(i) = form31.monst(i)
                                            stkota(i) = form31.stkota(i)
                                            miti(i) = form31.miti(i)
                                            mkota(i) = form31.mkota(i)
                                        Next
                                    Case "104"
                                        form31.mon4()
                                        For i As Integer = 1 To 20
                                            monst(i) = form31.monst(i)
                                            stkota(i) = form31.stkota(i)
                                            miti(i) = form31.miti(i)
                                            mkota(i) = form31.mkota(i)
                                        Next
                                    Case "105"
                                        form31.mon5()
                                        For i As Integer = 1 To 20
                                            monst(i) = form31.monst(i)
                                            stkota(i) = form31.stkota(i)
                                            miti(i) = form31.miti(i)
                                            mkota(i) = form31.mkota(i)
                                        Next
                                    Case "106"
                                        form31.mon6()
                                        For i As Integer = 1 To 20
                                            monst(i) = form31.monst(i)
                                            stkota(i) = form31.stkota(i)
                                            miti(i) = form31.miti(i)
                                            mkota(i) = form31.mkota(i)
                                        Next
                                    Case "107"
                                        form31.mon7()
                                        For i As Integer = 1 To 20
                                            monst(i) = form31.monst(i)
                                            stkota(i) = form31.stkota(i)
                                            miti(i) = form31.miti(i)
                                            mkota(i) = form31.mkota(i)
                                        Next
                                    Case "108"
                                        form31.mon8()
                                        For i As Integer = 1 To 20
                                            monst(i) = form31.monst(i)
                                            stkota(i) = form31.stkota(i)
                                            miti(i) = form31.miti(i)
                                            mkota(i) = form31.mkota(i)
                                        Next
                                    Case "109"
                                        form31.mon9()
                                        For i As Integer = 1 To 20
                                            monst(i) = form31.monst(i)
                                            stkota(i) = form31.stkota(i)
                                            miti(i) = form31.miti(i)
                                            mkota(i) = form31.mkota(i)
                                        Next
                                    Case "110"
                                        form31.mon10()
                                        For i As Integer = 1 To 20
                                            monst(i) = form31.monst(i)
                                            stkota(i) = form31.stkota(i)
                                            miti(i) = form31.miti(i)
                                            mkota(i) = form31.mkota(i)
                                        Next
                                    Case "111"
                                        form31.mon11()
                                        For i As Integer = 1 To 20
                                            monst(i) = form31.monst(i)
                                            stkota(i) = form31.stkota(i)
                                            miti(i) = form31.miti(i)
                                            mkota(i) = form31.mkota(i)
                                        Next
                                    Case "112"
                                        form31.mon12()
                                        For i As Integer = 1 To 20
                                            monst(i) = form31.monst(i)
                                            stkota(i) = form31.stkota(i)
                                            miti(i) = form31.miti(i)
                                            mkota(i) = form31.mkota(i)
                                        Next
                                    Case "201"
                                        Form61.mon1()
                                        For i As Integer = 1 To 20
                                            monst(i) = Form61.monst(i)
                                            stkota(i) = Form61.stkota(i)
                                            miti(i) = Form61.miti(i)
                                            mkota(i) = Form61.mkota(i)
                                        Next
                                    Case "202"
                                        Form61.mon2()
                                        For i As Integer = 1 To 20
                                            monst(i) = Form61.monst(i)
                                            stkota(i) = Form61.stkota(i)
                                            miti(i) = Form61.miti(i)
                                            mkota(i) = Form61.mkota(i)
                                        Next
                                    Case "203"
                                        Form61.mon3()
                                        For i As Integer = 1 To 20
                                            monst(i) = Form61.monst(i)
                                            stkota(i) = Form61.stkota(i)
                                            miti(i) = Form61.miti(i)
                                            mkota(i) = Form61.mkota(i)
                                        Next
                                    Case "204"
                                        Form61.mon4()
                                        For i As Integer = 1 To 20
                                            monst(i) = Form61.monst(i)
                                            stkota(i) = Form61.stkota(i)
                                            miti(i) = Form61.miti(i)
                                            mkota(i) = Form61.mkota(i)
                                        Next
                                    Case "205"
                                        Form61.mon5()
                                        For i As Integer = 1 To 20
                                            monst(i) = Form61.monst(i)
                                            stkota(i) = Form61.stkota(i)
                                            miti(i) = Form61.miti(i)
                                            mkota(i) = Form61.mkota(i)
                                        Next
                                    Case "206"
                                        Form61.mon6()
                                        For i As Integer = 1 To 20
                                            monst(i) = Form61.monst(i)
                                            stkota(i) = Form61.stkota(i)
                                            miti(i) = Form61.miti(i)
                                            mkota(i) = Form61.mkota(i)
                                        Next
                                    Case "207"
                                        Form61.mon7()
                                        For i As Integer = 1 To 20
                                            monst(i) = Form61.monst(i)
                                            stkota(i) = Form61.stkota(i)
                                            miti(i) = Form61.miti(i)
                                            mkota(i) = Form61.mkota(i)
                                        Next
                                    Case "208"
                                        Form61.mon8()
                                        For i As Integer = 1 To 20
                                            monst(i) = Form61.monst(i)
                                            stkota(i) = Form61.stkota(i)
                                            miti(i) = Form61.miti(i)
                                            mkota(i) = Form61.mkota(i)
                                        Next
                                    Case "209"
                                        Form61.mon9()
                                        For i As Integer = 1 To 20
                                            monst(i) = Form61.monst(i)
                                            stkota(i) = Form61.stkota(i)
                                            miti(i) = Form61.miti(i)
                                            mkota(i) = Form61.mkota(i)
                                        Next
                                    Case "210"
                                        Form61.mon10()
                                        For i As Integer = 1 To 20
                                            monst(i) = Form61.monst(i)
                                            stkota(i) = Form61.stkota(i)
                                            miti(i) = Form61.miti(i)
                                            mkota(i) = Form61.mkota(i)
                                        Next
                                    Case "211"
                                        Form61.mon11()
                                        For i As Integer = 1 To 20
                                            monst(i) = Form61.monst(i)
                                            stkota(i) = Form61.stkota(i)
                                            miti(i) = Form61.miti(i)
                                            mkota(i) = Form61.mkota(i)
                                        Next
                                    Case "212"
                                        Form61.mon12()
                                        For i As Integer = 1 To 20
                                            monst(i) = Form61.monst(i)
                                            stkota(i) = Form61.stkota(i)
                                            miti(i) = Form61.miti(i)
                                            mkota(i) = Form61.mkota(i)
                                        Next
                                End Select
                            Loop Until mondai(1) <> monst(1) And mondai(11) <> monst(1) And mondai(21) <> monst(1) And mondai(31) <> monst(1) And mondai(41) <> monst(1)
                            ' Box 6 uses offset 50 and ends at index 59, inside the 0 to 100
                            ' bounds of the slot arrays.
                            mondai(51) = monst(1)                           '問題
                            ' Each box's text differs from every text kept before it, so after a
                            ' full run the six mondai entries at 1, 11, 21, 31, 41 and 51 all
                            ' differ from one another.
                            monkotas(51) = mkota(1)                         '問題の得点
                            ' Offset 50 maps i = 1 to 9 onto 51 to 59.
                            For i As Integer = 1 To 9                      '3種のkota
                                ' Example: stkota(2) becomes monstkota(52).
                                monstkota(i + 50) = stkota(i)
                                ' moniti(51) to moniti(59) complete the last slot before the print
                                ' forms are rebuilt.
                                moniti(i + 50) = miti(i)
                            Next
                            ' Show alone would only bring an open form to the front. Closing first
                            ' makes Show build a new one that reflects the slots filled by this
                            ' click. Form72 and Form73 are reached only when all six boxes are
                            ' non-empty and in range; any earlier stop leaves both forms as they
                            ' were.
                            Form72.Close()
                            ' The new Form72 is shown right after the old one is closed, at which
                            ' point all six slots hold this click's draws.
                            Form72.Show()
                            ' Form73 goes through the same close and show, after Form72.
                            Form73.Close()
                            ' Show returns at once without waiting for the form to close, so this
                            ' handler ends while both forms stay open.
                            Form73.Show()
                        End If
                    End If
                End If
            End If
        End If
        End If
    End Sub


    ''' <summary>
    ''' Saves the six boxes as one line of shift_jis text, each value followed by a comma. Example:
    ''' 101,102,103,201,202,203, with a trailing comma. Button9 reads it back with the same
    ''' encoding. Empty boxes are saved as empty fields, so there are always six values before the
    ''' trailing comma.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' The writer is declared outside the Try and set to Nothing, so the Finally can tell
        ' whether it was ever opened.
        Dim sr As System.IO.StreamWriter = Nothing

        ' The relative path is resolved against the current working directory at the time of the
        ' click, which need not be the program's own folder. Button9 and both MouseMove handlers
        ' use the same path, so all four must change together.
        Const folder As String = ".\data\3ASQ\"            '設定ファイルのフォルダー
        ' GetFullPath only builds the absolute path text for the existence test and the message.
        ' It does not touch the disk.
        Dim folder0 As String = System.IO.Path.GetFullPath(folder)

        ' The folder is created before the file name is checked, so even a click with no name can
        ' create it.
        If Not System.IO.Directory.Exists(folder0) Then
            ' The message shows the full path, so the user can see where the folder will be made.
            MessageBox.Show("フォルダー[" & folder0 & "]は存在しませんので，作成します。")
            ' CreateDirectory on the relative path reaches the same folder as folder0 above, since
            ' both are resolved through the current directory.
            System.IO.Directory.CreateDirectory(folder)            '存在しないときは作成
        End If

        ' The name is used as typed or picked, with no extension added.
        If ComboBox37.Text = "" Then
            ' An empty name stops the save before any file is opened, so nothing on disk is
            ' changed.
            MessageBox.Show("ファイル名がありません。")
            ' The existing file, if any, is left as it was.
            Exit Sub
        Else
            ' Opening and every Write are inside one Try, so a failure at any point reaches the
            ' same Catch and Finally.
            Try
                ' Append is False, so an existing file of that name is replaced. A bad name or a
                ' locked file throws here and ends in the Catch.
                sr = New System.IO.StreamWriter(folder & ComboBox37.Text, False, System.Text.Encoding.GetEncoding("shift_jis"))
                ' The comma after each value is the separator that Button9 splits on. Box 1 is
                ' written first and becomes field 0.
                sr.Write(TextBox1.Text + ",")
                ' Box 2 becomes field 1. An empty box writes just the comma and keeps the
                ' positions of the later fields.
                sr.Write(TextBox2.Text + ",")
                sr.Write(TextBox3.Text + ",")
                sr.Write(TextBox4.Text + ",")
                ' Box 5 becomes field 4.
                sr.Write(TextBox5.Text + ",")
                ' No line end is written. ReadLine in Button9 still returns the whole text as its
                ' first line.
                sr.Write(TextBox6.Text + ",")


            Catch ex As Exception
                ' The exception text is shown with a caption. The handler then goes on to the
                ' Finally; it makes no retry.
                MessageBox.Show(ex.Message, "保存できませんでした。")
            Finally

                ' The Finally closes the writer even when a Write fails. Close also flushes the
                ' buffered text, so the values may not reach the file before this point.
                If sr IsNot Nothing Then
                    ' Close releases the file handle, so Button9 can open the same file
                    ' afterwards.
                    sr.Close()
                    ' Dispose runs after Close within the same null check.
                    sr.Dispose()
                End If
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Loads the first line of the chosen file and splits it on commas. A line saved by Button8
    ''' gives seven fields, the last one empty after the trailing comma, and only the first six are
    ''' used. Values are placed as read, without the digit filter or a range check; Button1 checks
    ''' the range at print time.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' The reader is declared outside the Try and set to Nothing, so the Finally can close it
        ' only if it was opened.
        Dim sr As System.IO.StreamReader = Nothing
        ' This is the same folder constant as in Button8, so files saved there are found here.
        Const folder As String = ".\data\3ASQ\"            '設定ファイルのフォルダー
        ' This handler neither checks nor creates the folder. A missing folder makes the reader's
        ' constructor throw into the Catch.
        Dim Filename As String = System.IO.Path.GetFullPath(folder)
        ' With no name chosen, the handler stops before any file is opened and the boxes keep
        ' their text.
        If ComboBox38.Text = "" Then
            MessageBox.Show("ファイル名が選択されていません。")
            ' Exit Sub skips the Try entirely, so no reader is created.
            Exit Sub
        Else
            ' The full folder path keeps the trailing backslash of the constant, so the name is
            ' appended with no separator added.
            Filename = Filename + ComboBox38.Text          '設定ファイル
            ' Opening, reading and filling the boxes share one Try, so any failure shows one
            ' message.
            Try
                ' A name that no longer exists throws here. sr then stays Nothing, and the Finally
                ' skips Close.
                sr = New System.IO.StreamReader(Filename, System.Text.Encoding.GetEncoding("shift_jis"))
                ' An empty file makes ReadLine return Nothing, and the Split call then fails. A
                ' line with fewer than six fields fails at the first missing index. Both cases end
                ' in the Catch, and boxes filled before the failure keep their new text. Example:
                ' "101,102" fills boxes 1 and 2, then fails on the third field.
                Dim RCD() As String = sr.ReadLine.Split(","c)
                ' Fields are assigned by position, so box n gets field n−1. Example: the first
                ' field of "105,106,107,108,109,110," goes to box 1.
                TextBox1.Text = (RCD(0))
                ' Setting Text from code bypasses the digit filter, so whatever this field holds
                ' appears in box 2 as it is.
                TextBox2.Text = (RCD(1))
                TextBox3.Text = (RCD(2))
                TextBox4.Text = (RCD(3))
                TextBox5.Text = (RCD(4))
                ' Box 6 gets field 5. A seventh field, such as the empty one after the trailing
                ' comma, is never read.
                TextBox6.Text = (RCD(5))
            Catch ex As Exception
                ' The message carries the exception text. Boxes filled before the failure are not
                ' reset.
                MessageBox.Show(ex.Message, "呼込できませんでした。")
            Finally

                ' The reader is closed whether or not the read succeeded, so the file is not left
                ' open.
                If sr IsNot Nothing Then
                    ' Close releases the file, so Button8 can overwrite it later.
                    sr.Close()
                    ' Dispose follows Close under the same null check.
                    sr.Dispose()
                End If
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds both lists on every mouse move over this box, so files added or removed since the
    ''' last move appear without a separate refresh. Every move lists the folder again.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox37.MouseMove
        Dim sr As System.IO.StreamReader = Nothing
        ' This is the same folder constant as in Button8 and Button9, so the lists show the folder
        ' that those handlers use.
        Const folder As String = ".\data\3ASQ\"
        ' The full path serves the existence test and the message; the listing below uses the
        ' relative constant.
        Dim folder0 As String = System.IO.Path.GetFullPath(folder)

        ' The folder is created here if missing, because GetFiles throws on a missing folder. The
        ' message appears only on the move that creates it.
        If Not System.IO.Directory.Exists(folder0) Then
            ' The message appears on the mouse move that finds the folder missing, before it is
            ' created.
            MessageBox.Show("フォルダー[" & folder0 & "]は存在しませんので，作成します。")
            ' After this the folder exists, so the GetFiles calls below can list it, even when it
            ' is empty.
            System.IO.Directory.CreateDirectory(folder)         '存在しないときは作成
        End If

        ' Both lists are filled from the same folder and always hold the same names. Only file
        ' names are listed, without the folder, because Button8 and Button9 add the folder
        ' themselves.
        ComboBox37.Items.Clear()
        ' Both lists are cleared before anything is added, so names do not pile up as the mouse
        ' keeps moving.
        ComboBox38.Items.Clear()
        ' GetFiles lists files only, not subfolders, and only at the top level of the folder. The
        ' code does not sort, so names appear in the order GetFiles returns them.
        Dim files As String() = System.IO.Directory.GetFiles(folder)
        ' An empty folder gives an empty array, and the list stays empty.
        For Each fileName As String In files
            ' GetFileName drops the folder part and leaves the bare name that Button8 and Button9
            ' add to their folder.
            ComboBox37.Items.Add(System.IO.Path.GetFileName(fileName))
        Next

        ' A second listing of the same folder fills ComboBox38.
        Dim files0 As String() = System.IO.Directory.GetFiles(folder)
        ' Each entry is reduced to its file name, as for ComboBox37.
        For Each fileName0 As String In files0
            ' ComboBox38 is the list that Button9 reads its file name from.
            ComboBox38.Items.Add(System.IO.Path.GetFileName(fileName0))
        Next
    End Sub

    ''' <summary>
    ''' Same as ComboBox37_MouseMove. The two handlers should stay alike, since either one refills
    ''' both lists.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox38.MouseMove
        Dim sr As System.IO.StreamReader = Nothing
        ' This is the same constant as in the other three handlers; a changed path must be changed
        ' in all four.
        Const folder As String = ".\data\3ASQ\"
        ' Only the existence test and the message use the full path.
        Dim folder0 As String = System.IO.Path.GetFullPath(folder)

        ' The folder is checked and created here as well, because a move over ComboBox38 may come
        ' before any move over ComboBox37.
        If Not System.IO.Directory.Exists(folder0) Then
            ' The message shows the absolute path that is about to be created.
            MessageBox.Show("フォルダー[" & folder0 & "]は存在しませんので，作成します。")
            ' Creation goes through the relative constant and reaches the same folder as the full
            ' path above.
            System.IO.Directory.CreateDirectory(folder)         '存在しないときは作成
        End If

        ' Clearing ComboBox37 here too keeps both lists in step, whichever box the mouse is over.
        ComboBox37.Items.Clear()
        ' ComboBox38 is cleared before its new names are added.
        ComboBox38.Items.Clear()
        ' Files only, top level only, and no sorting, exactly as in ComboBox37_MouseMove.
        Dim files As String() = System.IO.Directory.GetFiles(folder)
        For Each fileName As String In files
            ' ComboBox37 gets bare names; Button8 adds the folder when it saves.
            ComboBox37.Items.Add(System.IO.Path.GetFileName(fileName))
        Next

        ' The folder is listed a second time to fill ComboBox38.
        Dim files0 As String() = System.IO.Directory.GetFiles(folder)
        For Each fileName0 As String In files0
            ' ComboBox38 gets the same bare names, so Button9 can add its folder path in front of
            ' them.
            ComboBox38.Items.Add(System.IO.Path.GetFileName(fileName0))
        Next
    End Sub
End Class
