Imports System.Drawing.Printing
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.IO
''' <summary>
''' Form that takes five question numbers, checks each against its accepted range, and loads the
''' matching data from other forms into the public arrays below. It runs the source form's monN
''' method and copies that form's arrays straight away. The preview forms Form92 and Form93 open
''' only after all five boxes have loaded. The other buttons clear the boxes, fill 問2 to 問4 from 問1,
''' and save or load the five numbers as a comma line in .\data\3ASQZ\. The two combo boxes list the
''' files in that folder.
''' </summary>
Public Class Form91
    ''' <summary>
    ''' The picks for 問1 to 問4 are packed in blocks of ten. 問k uses base 10*(k-1). Its text goes to
    ''' mondai(base+1) and its mkota to monkotas(base+1). Its stkota and miti items 1 to 9 go to
    ''' monstkota and moniti at base+1 to base+9. Example: 問3 has base 20, so its items land at 21
    ''' to 29. 問5 fills 61 to 80 with all twenty items. Indices 0, 10, 20, 30, 40 to 60 and 81 to
    ''' 100 are never written by this form. VB bounds here run 0 to 100.
    ''' </summary>
    Public moniti(100) As Integer
    ''' <summary>
    ''' Written only at 1, 11, 21 and 31, each from mkota(1) of the pick for 問1 to 問4, and at 61 to
    ''' 80 from all twenty mkota entries of 問5. Any other slot keeps its default value of Nothing,
    ''' because this form never assigns it.
    ''' </summary>
    Public monkotas(100) As String
    ''' <summary>
    ''' Slots 1, 11 and 21 do two jobs. They store the first text of 問1 to 問3, and they are the
    ''' values the repeat tests in Button1_Click compare against. Each slot is written in the same
    ''' click before the loop that tests it, so the comparison never sees a pick left over from an
    ''' earlier click.
    ''' </summary>
    Public mondai(100) As String
    ''' <summary>
    ''' Holds nine entries per block for 問1 to 問4. stkota(10) to stkota(20) of those picks are not
    ''' kept anywhere. For 問5 the same items land at 70 to 80, because its copy loop runs to 20.
    ''' </summary>
    Public monstkota(100) As String
    ''' <summary>
    ''' Scratch arrays. Each monN call on a source form is followed at once by a copy of that form's
    ''' arrays into these, and then into the packed arrays above. Bounds are 0 to 20, and the copy
    ''' loops use 1 to 20 only.
    ''' </summary>
    Public mkota(20) As String
    ''' <summary>
    ''' For 問1 to 問4 only monst(1) is read after loading. It becomes the block's text and the value
    ''' the repeat tests check. 問5 copies all twenty entries.
    ''' </summary>
    Public monst(20) As String
    ''' <summary>
    ''' Copied slot for slot from the source form. Items 1 to 9 feed monstkota for 問1 to 問4, and
    ''' items 1 to 20 feed it for 問5.
    ''' </summary>
    Public stkota(20) As String
    ''' <summary>
    ''' Integer like moniti, so the copies into moniti need no conversion. Example: miti(4) of 問2
    ''' goes to moniti(14) unchanged.
    ''' </summary>
    Public miti(20) As Integer
    ''' <summary>
    ''' The 600 by 600 size matches the FillRectangle calls in Button1_Click. pg is created once,
    ''' from this first bitmap, when the form is constructed. It stays bound to that bitmap even
    ''' after pic is given a source form's bitmap for 問5.
    ''' </summary>
    Public pic As New Bitmap(600, 600)
    ' A Graphics does not keep its bitmap alive under Mono, so pg's bitmap is held here too.
    Dim pgimg As Bitmap = pic
    ''' <summary>
    ''' Field initializers run in declaration order, so pgimg already refers to the bitmap from pic
    ''' when FromImage runs here. If this line moved above pgimg, FromImage would receive Nothing
    ''' and construction of the form would fail.
    ''' </summary>
    Dim pg As Graphics = Graphics.FromImage(pgimg)
    ''' <summary>
    ''' Only 0 to 9 and Backspace reach the five boxes. Every other typed character, Enter included,
    ''' is dropped by setting Handled.
    ''' </summary>
    Private Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox5.KeyPress, TextBox4.KeyPress, TextBox3.KeyPress, TextBox2.KeyPress, TextBox1.KeyPress
        ' Char comparison is by code point, so "0"c to "9"c is exactly the ten digits. Example:
        ' "7" passes, while "-", "+", "a" and the full-width "７" are dropped. Backspace is
        ' character 8, which lies below "0", so it needs its own test. Text set from code in
        ' Button3_Click, Button9_Click or NormalizeNum never passes through this filter.
        If (e.KeyChar < "0"c OrElse "9"c < e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back Then
            'キーが押されたときに、キーが押された文字が数値以外か、キーが"BackSpace"でない場合は、イベントをキャンセル
            e.Handled = True
        End If
    End Sub

    'KeyDownイベントハンドラ（矢印キーの移動）
    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        ' The boxes sit in a grid. 問1 and 問2 are on the top row, 問3 and 問4 are below them, and 問5
        ' is under 問3. Arrow keys move to the neighbouring box, and a key with no neighbour in
        ' that direction does nothing here.
        If e.KeyCode = Keys.Down Then
            'Keys_Down
            TextBox3.Focus()
        ElseIf e.KeyCode = Keys.Right Then
            'Keys_Right
            TextBox2.Focus()
        End If
    End Sub
    ''' <summary>
    ''' 問2 is top right, so Left goes to 問1 and Down goes to 問4.
    ''' </summary>
    Private Sub TextBox2_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox2.KeyDown
        ' Up and Right have no branch, because 問2 has no box above it or to its right. For those
        ' keys this handler changes nothing.
        If e.KeyCode = Keys.Left Then
            'Keys_Left
            TextBox1.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            'Keys_Down
            TextBox4.Focus()
        End If
    End Sub
    ''' <summary>
    ''' 問3 is middle left. It can move down to 問5, right to 問4 or up to 問1.
    ''' </summary>
    Private Sub TextBox3_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox3.KeyDown
        ' Left has no branch, because nothing sits to the left of 問3. Up is the only way back to
        ' the top row from here.
        If e.KeyCode = Keys.Down Then
            'Keys_Down
            TextBox5.Focus()
        ElseIf e.KeyCode = Keys.Right Then
            'Keys_Right
            TextBox4.Focus()
        ElseIf e.KeyCode = Keys.Up Then
            'Keys_Up
            TextBox1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' 問4 is middle right. Down goes to 問5, whose panel spans both columns.
    ''' </summary>
    Private Sub TextBox4_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox4.KeyDown
        ' Right has no branch. Up returns to 問2, the box directly above, while Left crosses to 問3
        ' on the same row.
        If e.KeyCode = Keys.Up Then
            'Keys_Up
            TextBox2.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            'Keys_Down
            TextBox5.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            'Keys_Left
            TextBox3.Focus()
        End If
    End Sub
    ''' <summary>
    ''' 問5's panel spans both columns. Left jumps to 問1, Up goes to 問3 and Right goes to 問4.
    ''' </summary>
    Private Sub TextBox5_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox5.KeyDown
        ' Down has no branch, because 問5 is the bottom box. 問5 is reached by Down from either 問3
        ' or 問4.
        If e.KeyCode = Keys.Left Then
            'Keys_Left
            TextBox1.Focus()
        ElseIf e.KeyCode = Keys.Up Then
            'Keys_up
            TextBox3.Focus()
        ElseIf e.KeyCode = Keys.Right Then
            'Keys_Right
            TextBox4.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Clears all five boxes, 問5 included. The arrays keep whatever was loaded last.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Only the Text properties change. ComboBox37 keeps its file name, so pressing Button8
        ' straight after this writes ",,,,," over that file, one empty field per box.
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
    End Sub
    ''' <summary>
    ''' Fills 問2 to 問4 with the three numbers that follow 問1. Example: 105 gives 106, 107 and 108,
    ''' and 205 gives 206, 207 and 208. The cap of 107 or 207 keeps 問4 at or below 110 or 210. 問5 is
    ''' left as it is.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' An empty 問1 goes straight to the Else branch. Text that is not empty but is not an
        ' Integer, such as "12a" placed there by Button9_Click, becomes "0" through NormalizeNum.
        ' It then fails both range tests and gets the same message.
        If TextBox1.Text <> "" Then
            ' 問1 is parsed again for each comparison and each sum, after NormalizeNum has made it a
            ' plain number, or "0" when it is not a valid integer.
            TextBox1.Text = NormalizeNum(TextBox1.Text)
            ' And evaluates both comparisons, so the text is parsed twice here. The parse cannot
            ' throw, because NormalizeNum has just left an Integer string. Example: 104 satisfies
            ' 101 to 107, so 問2 to 問4 become 105, 106 and 107.
            If Integer.Parse(TextBox1.Text) >= 101 And Integer.Parse(TextBox1.Text) <= 107 Then
                ' ToString gives plain digits with no sign or padding, so these values match
                ' Button1_Click's Select Case labels as they stand.
                TextBox2.Text = (Integer.Parse(TextBox1.Text) + 1).ToString
                TextBox3.Text = (Integer.Parse(TextBox1.Text) + 2).ToString
                TextBox4.Text = (Integer.Parse(TextBox1.Text) + 3).ToString
            ElseIf Integer.Parse(TextBox1.Text) >= 201 And Integer.Parse(TextBox1.Text) <= 207 Then
                TextBox2.Text = (Integer.Parse(TextBox1.Text) + 1).ToString
                TextBox3.Text = (Integer.Parse(TextBox1.Text) + 2).ToString
                TextBox4.Text = (Integer.Parse(TextBox1.Text) + 3).ToString
            Else
                ' A number outside 101 to 107 and 201 to 207 is cleared, and focus returns to 問1.
                MessageBox.Show("問1のテキストボックスに" & vbCr & "101～7 or 201～7の数字を入力して下さい。")
                ' Clearing before Focus leaves 問1 empty with the caret in it. 問2 to 問4 keep
                ' whatever they held before the click.
                TextBox1.Text = ""
                TextBox1.Focus()
            End If
        Else
            ' An empty 問1 gets the same message, so the user is told the accepted range.
            MessageBox.Show("問1のテキストボックスに" & vbCr & "101～7 or 201～7の数字を入力して下さい。")
            ' 問2 to 問4 are not touched on this path either. A second click after typing a number
            ' starts from the normalize step again.
            TextBox1.Text = ""
            TextBox1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Checks and loads 問1 to 問5 in order. Each later box is handled only inside the Else branch of
    ''' the one before. An empty box shows a message and stops everything after it, but the loads
    ''' already done stay in the arrays. An out-of-range number clears that box, focuses it and
    ''' exits. The preview forms open only after all five boxes pass.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The test is only against "". A box holding a single space counts as filled, and
        ' NormalizeNum then turns " " into "0", which fails the range test below.
        If TextBox1.Text = "" Then
            ' There is no Exit Sub, because all the remaining work sits in the Else branch. After
            ' the message nothing is loaded, and the arrays keep whatever the last click stored.
            MessageBox.Show("数値が入力されていません。" & vbCr & "101～112 or 201～212の数字を入力して下さい。")

        Else
            ' The empty Then and ElseIf branches are the accepted ranges, 101 to 112 and 201 to
            ' 212. Only the Else branch acts.
            TextBox1.Text = NormalizeNum(TextBox1.Text)
            ' The normalized text is written back to the box, so what is tested is also what the
            ' Select Case sees. Example: "0105" becomes "105" and passes the first range. "113"
            ' fails both ranges and reaches the Else branch.
            If Integer.Parse(TextBox1.Text) >= 101 And Integer.Parse(TextBox1.Text) <= 112 Then
            ElseIf Integer.Parse(TextBox1.Text) >= 201 And Integer.Parse(TextBox1.Text) <= 212 Then
            Else
                ' An out-of-range 問1 is cleared and focused for re-entry, and nothing is loaded.
                MessageBox.Show("101～112 or 201～212の数字を入力して下さい。" & vbCr & "使用できるkeyは0～9とBSです。")
                TextBox1.Text = ""
                TextBox1.Focus()
                ' Exit Sub is needed here because the Select Case and the checks for the later
                ' boxes follow this If inside the same Else branch. Without it, an out-of-range 問1
                ' would go on to load nothing and then store stale scratch values.
                Exit Sub
            End If

            ' Numbers 101 to 112 load from form31 and 201 to 212 from Form61. The last two digits
            ' pick mon1 to mon12. Select Case compares the text itself, not the parsed value.
            Select Case TextBox1.Text
                ' Matching is on the normalized text, and the range test has already passed. So
                ' exactly one of the 24 labels, 101 to 112 and 201 to 212, matches, and no Case
                ' Else is needed.
                Case "101"
                    ' The copy loop below reads form31's monst, stkota, miti and mkota right after
                    ' mon1 returns. Whatever those arrays hold at that moment becomes 問1's data.
                    form31.mon1()
                    ' Index 0 of each array is never read and index 20 is the last one. The source
                    ' form's four arrays must therefore have at least 21 elements, or this loop
                    ' throws an index error.
                    For i As Integer = 1 To 20
                        ' The copy must follow the call directly, because the next monN on the
                        ' same form refills the same arrays.
                        monst(i) = form31.monst(i)
                        stkota(i) = form31.stkota(i)
                        ' Copying miti here needs no conversion, because both sides are Integer
                        ' arrays.
                        miti(i) = form31.miti(i)
                        mkota(i) = form31.mkota(i)
                    Next
                ' The method is chosen by the last two digits. Example: 102 runs mon2 and 112 runs
                ' mon12, all on form31.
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
                ' 108 to 112 are valid here for 問1. Button3_Click refuses to count up from them,
                ' so 109 in 問1 followed by Button3 shows the 101～7 message instead of filling 問2
                ' to 問4.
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

                ' From 201 on, the source switches to Form61, with the same method names and the
                ' same copy pattern.
                Case "201"
                    ' The second hundred maps to Form61 with the same method numbers. Example: 207
                    ' runs mon7 on Form61, not on form31.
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

            ' The block for 問1 has its text and mkota at index 1, and items 1 to 9 at indices 1 to
            ' 9. Items 10 to 20 are not kept for 問1 to 問4.
            mondai(1) = monst(1)
            ' Only the first mkota entry is kept per block. Example: with 問1 = 105, monkotas(1)
            ' gets mkota(1) from form31.mon5, and the other nineteen mkota entries are left in the
            ' scratch array.
            monkotas(1) = mkota(1)
            ' Example: stkota(9) goes to monstkota(9), while stkota(10) is not copied. Slot 10 of
            ' the packed arrays stays as it was before the click.
            For i As Integer = 1 To 9
                monstkota(i) = stkota(i)
                moniti(i) = miti(i)
            Next
            ' An empty 問2 shows a message and skips 問3 to 問5. The data for 問1 is already stored,
            ' but no preview opens.
            If TextBox2.Text = "" Then
                ' No Exit Sub is needed, because everything for 問2 to 問5 is inside the Else
                ' branch. The message names the number ranges because an empty box is treated like
                ' a missing number.
                MessageBox.Show("数値が入力されていません。" & vbCr & "101～112 or 201～212の数字を入力して下さい。")
            Else

                ' The normalized value replaces the box text before testing. Example: "007"
                ' becomes "7", which fails both ranges, so the box is cleared.
                TextBox2.Text = NormalizeNum(TextBox2.Text)
                ' Example: 205 fails the first test, passes the second, and goes on to the loop.
                ' And evaluates both halves each time.
                If Integer.Parse(TextBox2.Text) >= 101 And Integer.Parse(TextBox2.Text) <= 112 Then
                ElseIf Integer.Parse(TextBox2.Text) >= 201 And Integer.Parse(TextBox2.Text) <= 212 Then
                Else
                    ' An out-of-range 問2 is cleared and focused, and the method exits. 問1 has
                    ' already been loaded by then.
                    MessageBox.Show("101～112 or 201～212の数字を入力して下さい。" & vbCr & "使用できるkeyは0～9とBSです。")
                    TextBox2.Text = ""
                    TextBox2.Focus()
                    ' Exit Sub leaves before any load for 問2, so monst still holds 問1's pick.
                    ' mondai(11) and its block keep their previous values.
                    Exit Sub
                End If
                ' The Do body always runs once, so the question is loaded before the test is made.
                ' The loop ends only when the loaded first text monst(1) differs from mondai(1),
                ' the text kept for 問1. Two numbers therefore count as the same question when
                ' their first texts match, whatever their numbers are.
                Do
                    ' Each pass of the Do runs the selected monN and recopies all twenty items.
                    ' The Loop While test then reads the freshly copied monst(1).
                    Select Case TextBox2.Text
                        ' The same 24 labels as for 問1 apply, and the normalized text has already
                        ' passed the range test, so one Case always runs.
                        Case "101"
                            ' Example: 問1 = 103 and 問2 = 101 call different methods. The loop ends
                            ' after one pass if mon1 gives a first text other than the one mon3
                            ' gave.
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

                        ' 201 to 212 for 問2 come from Form61, in the same way as for 問1.
                        Case "201"
                            ' Form61 serves 201 to 212 for 問2 as it did for 問1. So 問1 = 201 and 問2
                            ' = 201 run the same Form61.mon1 call.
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

                ' The block for 問2 has base 10. Example: stkota(3) goes to monstkota(13), and the
                ' text goes to mondai(11).
                mondai(11) = monst(1)
                ' As for 問1, only mkota(1) of the pick is kept. It goes to the first slot of the
                ' block with base 10.
                monkotas(11) = mkota(1)
                For i As Integer = 1 To 9
                    ' i + 10 puts item 1 at 11 and item 9 at 19. Slot 20 is left for the next
                    ' block's base and is never written.
                    monstkota(i + 10) = stkota(i)
                    moniti(i + 10) = miti(i)
                Next
                ' An empty 問3 stops here. 問1 and 問2 stay loaded, and no preview opens.
                If TextBox3.Text = "" Then
                    ' 問3 to 問5 are skipped, and so are both fills and the preview step. Only 問1
                    ' and 問2 have been refreshed by this click.
                    MessageBox.Show("数値が入力されていません。" & vbCr & "101～112 or 201～212の数字を入力して下さい。")
                Else

                    ' As for the earlier boxes, non-numeric text becomes "0" here and is then
                    ' cleared by the range test.
                    TextBox3.Text = NormalizeNum(TextBox3.Text)
                    ' Example: 112 passes the first test. 300 fails both tests here, although the
                    ' same value is outside 問5's ranges as well.
                    If Integer.Parse(TextBox3.Text) >= 101 And Integer.Parse(TextBox3.Text) <= 112 Then
                    ElseIf Integer.Parse(TextBox3.Text) >= 201 And Integer.Parse(TextBox3.Text) <= 212 Then
                    Else
                        ' An out-of-range 問3 is cleared and focused, and the method exits. 問1 and
                        ' 問2 are already stored.
                        MessageBox.Show("101～112 or 201～212の数字を入力して下さい。" & vbCr & "使用できるkeyは0～9とBSです。")
                        TextBox3.Text = ""
                        TextBox3.Focus()
                        ' Exit Sub here keeps the blocks for 問1 and 問2 written in this click, but
                        ' none of the 問3 block.
                        Exit Sub
                    End If
                    ' Same pattern as for 問2, but the exit test needs monst(1) to differ from both
                    ' mondai(1) and mondai(11). 問3 must not repeat the first text of 問1 or 問2.
                    Do
                        ' Each pass reloads from the source form, and the Loop Until test reads
                        ' monst(1) after the copy.
                        Select Case TextBox3.Text
                            Case "101"
                                ' Example: with 問1 = 101 and 問3 = 101, this pass runs mon1 again,
                                ' and the result is checked against mondai(1) in the Loop Until.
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

                            ' 201 to 212 for 問3 come from Form61.
                            Case "201"
                                ' 201 to 212 for 問3 use the same Form61 method numbers as 問1 and
                                ' 問2, so picks from this range are compared across all three boxes
                                ' by their first text.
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

                    ' The block for 問3 has base 20, so its text is at mondai(21) and its items at
                    ' 21 to 29.
                    mondai(21) = monst(1)
                    ' mkota(1) of 問3 lands at the first slot of the base-20 block.
                    monkotas(21) = mkota(1)
                    For i As Integer = 1 To 9
                        ' Example: item 5 goes to monstkota(25) and moniti(25). Slot 30 is never
                        ' written.
                        monstkota(i + 20) = stkota(i)
                        moniti(i + 20) = miti(i)
                    Next
                    ' An empty 問4 stops here. 問1 to 問3 stay loaded, and no preview opens.
                    If TextBox4.Text = "" Then
                        ' 問4 and 問5 are skipped. The blocks for 問1 to 問3 are already refreshed,
                        ' and Form92 and Form93 are not reopened.
                        MessageBox.Show("数値が入力されていません。" & vbCr & "101～112 or 201～212の数字を入力して下さい。")
                    Else

                        ' This is the same normalization as for the other boxes. Example: "0210"
                        ' becomes "210" and passes the second range.
                        TextBox4.Text = NormalizeNum(TextBox4.Text)
                        ' The ranges match 問1 to 問3. 3xx and 4xx are refused for 問4 even though 問5
                        ' accepts them.
                        If Integer.Parse(TextBox4.Text) >= 101 And Integer.Parse(TextBox4.Text) <= 112 Then
                        ElseIf Integer.Parse(TextBox4.Text) >= 201 And Integer.Parse(TextBox4.Text) <= 212 Then
                        Else
                            ' An out-of-range 問4 is cleared and focused, and the method exits. 問1
                            ' to 問3 are already stored.
                            MessageBox.Show("101～112 or 201～212の数字を入力して下さい。" & vbCr & "使用できるkeyは0～9とBSです。")
                            TextBox4.Text = ""
                            TextBox4.Focus()
                            ' Exit Sub leaves the blocks for 問1 to 問3 in place and the 問4 block as
                            ' it was before.
                            Exit Sub
                        End If
                        ' The exit test now covers mondai(1), mondai(11) and mondai(21), so 問4 has
                        ' to differ in its first text from all three earlier picks. 問5 has no such
                        ' test.
                        Do
                            ' The three-part And in the Loop Until evaluates every comparison on
                            ' each pass.
                            Select Case TextBox4.Text
                                Case "101"
                                    ' Example: 問4 = 101 after 問1 = 102, 問2 = 103 and 問3 = 104 is
                                    ' accepted after one pass, as long as mon1's first text
                                    ' differs from all three stored texts.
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

                                ' 201 to 212 for 問4 come from Form61.
                                Case "201"
                                    ' Form61 supplies 問4's second hundred as well. The loop
                                    ' compares its first text with the three stored before it,
                                    ' whichever form they came from.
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
                        ' The block for 問4 has base 30, so its text is at mondai(31) and its items
                        ' at 31 to 39.
                        mondai(31) = monst(1)
                        monkotas(31) = mkota(1)
                        For i As Integer = 1 To 9
                            ' Example: item 9 goes to monstkota(39) and moniti(39). Indices 40 to
                            ' 60 are never written by this form.
                            monstkota(i + 30) = stkota(i)
                            moniti(i + 30) = miti(i)
                        Next
                        ' An empty 問5 stops here, so the preview forms open only when all five
                        ' boxes hold a number.
                        If TextBox5.Text = "" Then
                            ' The message differs from the other empty-box messages because it
                            ' lists 問5's four ranges. As before, nothing after this is run.
                            MessageBox.Show("数値が入力されていません。" & vbCr & "101～10,201～10,301～10,401～10の数字を入力して下さい。")
                        Else

                            ' 問5 takes a wider range than 問1 to 問4. It accepts 101 to 112, 201 to
                            ' 212, 301 to 312 and 401 to 412.
                            TextBox5.Text = NormalizeNum(TextBox5.Text)
                            ' Example: 305 fails the first two tests and passes the third. 413
                            ' fails all four tests and reaches the Else branch.
                            If Integer.Parse(TextBox5.Text) >= 101 And Integer.Parse(TextBox5.Text) <= 112 Then
                            ElseIf Integer.Parse(TextBox5.Text) >= 201 And Integer.Parse(TextBox5.Text) <= 212 Then
                            ElseIf Integer.Parse(TextBox5.Text) >= 301 And Integer.Parse(TextBox5.Text) <= 312 Then
                            ElseIf Integer.Parse(TextBox5.Text) >= 401 And Integer.Parse(TextBox5.Text) <= 412 Then
                            Else
                                ' An out-of-range 問5 is cleared and focused, and the method exits
                                ' before the bitmap fill or any load for 問5.
                                MessageBox.Show("101～10,201～10,301～10,401～10の数字を入力して下さい。" & vbCr & "使用できるkeyは0～9とBSです。")
                                TextBox5.Text = ""
                                TextBox5.Focus()
                                ' Exiting here leaves all four earlier blocks written in this
                                ' click, but the 問5 block at 61 to 80 and pic stay as they were.
                                Exit Sub
                            End If
                            ' Fills the bitmap pg draws on with white before 問5 is loaded. The
                            ' same fill runs again after loading.
                            pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
                            ' 問5 draws on four sets: 1xx from Form11, 2xx from Form21, 3xx from
                            ' form41 and 4xx from Form51. Each case also takes that form's pic
                            ' after its monN call has run.
                            Select Case TextBox5.Text
                                ' The labels cover 101 to 112, 201 to 212, 301 to 312 and 401 to
                                ' 412, which is 48 cases. Every value that passed the range test
                                ' matches exactly one of them.
                                Case "101"
                                    ' For 問5 the 1xx numbers use Form11, not the form31 that 問1 to
                                    ' 問4 use. So 問1 = 101 and 問5 = 101 read different forms.
                                    Form11.mon1()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form11.monst(i)
                                        stkota(i) = Form11.stkota(i)
                                        miti(i) = Form11.miti(i)
                                        mkota(i) = Form11.mkota(i)
                                    Next
                                    ' pic is reassigned only after monN has run on the source
                                    ' form, so it points at the bitmap that call worked on.
                                    pic = Form11.pic
                                Case "102"
                                    Form11.mon2()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form11.monst(i)
                                        stkota(i) = Form11.stkota(i)
                                        miti(i) = Form11.miti(i)
                                        mkota(i) = Form11.mkota(i)
                                    Next
                                    ' pic now refers to Form11's bitmap object. The 600 by 600
                                    ' bitmap created with this form stays reachable through pgimg.
                                    pic = Form11.pic
                                Case "103"
                                    Form11.mon3()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form11.monst(i)
                                        stkota(i) = Form11.stkota(i)
                                        miti(i) = Form11.miti(i)
                                        mkota(i) = Form11.mkota(i)
                                    Next
                                    pic = Form11.pic
                                Case "104"
                                    Form11.mon4()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form11.monst(i)
                                        stkota(i) = Form11.stkota(i)
                                        miti(i) = Form11.miti(i)
                                        mkota(i) = Form11.mkota(i)
                                    Next
                                    pic = Form11.pic
                                Case "105"
                                    Form11.mon5()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form11.monst(i)
                                        stkota(i) = Form11.stkota(i)
                                        miti(i) = Form11.miti(i)
                                        mkota(i) = Form11.mkota(i)
                                    Next
                                    pic = Form11.pic
                                Case "106"
                                    Form11.mon6()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form11.monst(i)
                                        stkota(i) = Form11.stkota(i)
                                        miti(i) = Form11.miti(i)
                                        mkota(i) = Form11.mkota(i)
                                    Next
                                    pic = Form11.pic
                                Case "107"
                                    Form11.mon7()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form11.monst(i)
                                        stkota(i) = Form11.stkota(i)
                                        miti(i) = Form11.miti(i)
                                        mkota(i) = Form11.mkota(i)
                                    Next
                                    pic = Form11.pic
                                Case "108"
                                    Form11.mon8()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form11.monst(i)
                                        stkota(i) = Form11.stkota(i)
                                        miti(i) = Form11.miti(i)
                                        mkota(i) = Form11.mkota(i)
                                    Next
                                    pic = Form11.pic
                                Case "109"
                                    Form11.mon9()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form11.monst(i)
                                        stkota(i) = Form11.stkota(i)
                                        miti(i) = Form11.miti(i)
                                        mkota(i) = Form11.mkota(i)
                                    Next
                                    pic = Form11.pic
                                Case "110"
                                    Form11.mon10()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form11.monst(i)
                                        stkota(i) = Form11.stkota(i)
                                        miti(i) = Form11.miti(i)
                                        mkota(i) = Form11.mkota(i)
                                    Next
                                    pic = Form11.pic
                                Case "111"
                                    Form11.mon11()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form11.monst(i)
                                        stkota(i) = Form11.stkota(i)
                                        miti(i) = Form11.miti(i)
                                        mkota(i) = Form11.mkota(i)
                                    Next
                                    pic = Form11.pic
                                Case "112"
                                    Form11.mon12()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form11.monst(i)
                                        stkota(i) = Form11.stkota(i)
                                        miti(i) = Form11.miti(i)
                                        mkota(i) = Form11.mkota(i)
                                    Next
                                    pic = Form11.pic
                                ' 2xx for 問5 comes from Form21 rather than Form61, and pic comes
                                ' from Form21 as well.
                                Case "201"
                                    ' This follows the same pattern as the Form11 cases, with
                                    ' Form21 supplying both the arrays and the bitmap.
                                    Form21.mon1()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form21.monst(i)
                                        stkota(i) = Form21.stkota(i)
                                        miti(i) = Form21.miti(i)
                                        mkota(i) = Form21.mkota(i)
                                    Next
                                    ' This is taken after Form21.mon1 returns, like every pic
                                    ' assignment in this Select Case.
                                    pic = Form21.pic
                                Case "202"
                                    Form21.mon2()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form21.monst(i)
                                        stkota(i) = Form21.stkota(i)
                                        miti(i) = Form21.miti(i)
                                        mkota(i) = Form21.mkota(i)
                                    Next
                                    pic = Form21.pic
                                Case "203"
                                    Form21.mon3()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form21.monst(i)
                                        stkota(i) = Form21.stkota(i)
                                        miti(i) = Form21.miti(i)
                                        mkota(i) = Form21.mkota(i)
                                    Next
                                    pic = Form21.pic
                                Case "204"
                                    Form21.mon4()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form21.monst(i)
                                        stkota(i) = Form21.stkota(i)
                                        miti(i) = Form21.miti(i)
                                        mkota(i) = Form21.mkota(i)
                                    Next
                                    pic = Form21.pic
                                Case "205"
                                    Form21.mon5()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form21.monst(i)
                                        stkota(i) = Form21.stkota(i)
                                        miti(i) = Form21.miti(i)
                                        mkota(i) = Form21.mkota(i)
                                    Next
                                    pic = Form21.pic
                                Case "206"
                                    Form21.mon6()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form21.monst(i)
                                        stkota(i) = Form21.stkota(i)
                                        miti(i) = Form21.miti(i)
                                        mkota(i) = Form21.mkota(i)
                                    Next
                                    pic = Form21.pic
                                Case "207"
                                    Form21.mon7()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form21.monst(i)
                                        stkota(i) = Form21.stkota(i)
                                        miti(i) = Form21.miti(i)
                                        mkota(i) = Form21.mkota(i)
                                    Next
                                    pic = Form21.pic
                                Case "208"
                                    Form21.mon8()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form21.monst(i)
                                        stkota(i) = Form21.stkota(i)
                                        miti(i) = Form21.miti(i)
                                        mkota(i) = Form21.mkota(i)
                                    Next
                                    pic = Form21.pic
                                Case "209"
                                    Form21.mon9()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form21.monst(i)
                                        stkota(i) = Form21.stkota(i)
                                        miti(i) = Form21.miti(i)
                                        mkota(i) = Form21.mkota(i)
                                    Next
                                    pic = Form21.pic
                                Case "210"
                                    Form21.mon10()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form21.monst(i)
                                        stkota(i) = Form21.stkota(i)
                                        miti(i) = Form21.miti(i)
                                        mkota(i) = Form21.mkota(i)
                                    Next
                                    pic = Form21.pic
                                Case "211"
                                    Form21.mon11()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form21.monst(i)
                                        stkota(i) = Form21.stkota(i)
                                        miti(i) = Form21.miti(i)
                                        mkota(i) = Form21.mkota(i)
                                    Next
                                    pic = Form21.pic
                                Case "212"
                                    Form21.mon12()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form21.monst(i)
                                        stkota(i) = Form21.stkota(i)
                                        miti(i) = Form21.miti(i)
                                        mkota(i) = Form21.mkota(i)
                                    Next
                                    pic = Form21.pic
                                ' 3xx exists only for 問5 and comes from form41.
                                Case "301"
                                    ' 3xx is refused for 問1 to 問4, so form41 is read only from
                                    ' this branch.
                                    form41.mon1()
                                    For i As Integer = 1 To 20
                                        monst(i) = form41.monst(i)
                                        stkota(i) = form41.stkota(i)
                                        miti(i) = form41.miti(i)
                                        mkota(i) = form41.mkota(i)
                                    Next
                                    ' As with the other sources, the copy loop runs before pic is
                                    ' reassigned, and both come after the monN call.
                                    pic = form41.pic
                                Case "302"
                                    form41.mon2()
                                    For i As Integer = 1 To 20
                                        monst(i) = form41.monst(i)
                                        stkota(i) = form41.stkota(i)
                                        miti(i) = form41.miti(i)
                                        mkota(i) = form41.mkota(i)
                                    Next
                                    pic = form41.pic
                                Case "303"
                                    form41.mon3()
                                    For i As Integer = 1 To 20
                                        monst(i) = form41.monst(i)
                                        stkota(i) = form41.stkota(i)
                                        miti(i) = form41.miti(i)
                                        mkota(i) = form41.mkota(i)
                                    Next
                                    pic = form41.pic
                                Case "304"
                                    form41.mon4()
                                    For i As Integer = 1 To 20
                                        monst(i) = form41.monst(i)
                                        stkota(i) = form41.stkota(i)
                                        miti(i) = form41.miti(i)
                                        mkota(i) = form41.mkota(i)
                                    Next
                                    pic = form41.pic
                                Case "305"
                                    form41.mon5()
                                    For i As Integer = 1 To 20
                                        monst(i) = form41.monst(i)
                                        stkota(i) = form41.stkota(i)
                                        miti(i) = form41.miti(i)
                                        mkota(i) = form41.mkota(i)
                                    Next
                                    pic = form41.pic
                                Case "306"
                                    form41.mon6()
                                    For i As Integer = 1 To 20
                                        monst(i) = form41.monst(i)
                                        stkota(i) = form41.stkota(i)
                                        miti(i) = form41.miti(i)
                                        mkota(i) = form41.mkota(i)
                                    Next
                                    pic = form41.pic
                                Case "307"
                                    form41.mon7()
                                    For i As Integer = 1 To 20
                                        monst(i) = form41.monst(i)
                                        stkota(i) = form41.stkota(i)
                                        miti(i) = form41.miti(i)
                                        mkota(i) = form41.mkota(i)
                                    Next
                                    pic = form41.pic
                                Case "308"
                                    form41.mon8()
                                    For i As Integer = 1 To 20
                                        monst(i) = form41.monst(i)
                                        stkota(i) = form41.stkota(i)
                                        miti(i) = form41.miti(i)
                                        mkota(i) = form41.mkota(i)
                                    Next
                                    pic = form41.pic
                                Case "309"
                                    form41.mon9()
                                    For i As Integer = 1 To 20
                                        monst(i) = form41.monst(i)
                                        stkota(i) = form41.stkota(i)
                                        miti(i) = form41.miti(i)
                                        mkota(i) = form41.mkota(i)
                                    Next
                                    pic = form41.pic
                                Case "310"
                                    form41.mon10()
                                    For i As Integer = 1 To 20
                                        monst(i) = form41.monst(i)
                                        stkota(i) = form41.stkota(i)
                                        miti(i) = form41.miti(i)
                                        mkota(i) = form41.mkota(i)
                                    Next
                                    pic = form41.pic
                                Case "311"
                                    form41.mon11()
                                    For i As Integer = 1 To 20
                                        monst(i) = form41.monst(i)
                                        stkota(i) = form41.stkota(i)
                                        miti(i) = form41.miti(i)
                                        mkota(i) = form41.mkota(i)
                                    Next
                                    pic = form41.pic
                                Case "312"
                                    form41.mon12()
                                    For i As Integer = 1 To 20
                                        monst(i) = form41.monst(i)
                                        stkota(i) = form41.stkota(i)
                                        miti(i) = form41.miti(i)
                                        mkota(i) = form41.mkota(i)
                                    Next
                                    pic = form41.pic
                                ' 4xx exists only for 問5 and comes from Form51.
                                Case "401"
                                    ' Form51 serves 4xx in the same way. 412 runs mon12, the last
                                    ' label in this Select Case.
                                    Form51.mon1()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form51.monst(i)
                                        stkota(i) = Form51.stkota(i)
                                        miti(i) = Form51.miti(i)
                                        mkota(i) = Form51.mkota(i)
                                    Next
                                    pic = Form51.pic
                                Case "402"
                                    Form51.mon2()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form51.monst(i)
                                        stkota(i) = Form51.stkota(i)
                                        miti(i) = Form51.miti(i)
                                        mkota(i) = Form51.mkota(i)
                                    Next
                                    pic = Form51.pic
                                Case "403"
                                    Form51.mon3()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form51.monst(i)
                                        stkota(i) = Form51.stkota(i)
                                        miti(i) = Form51.miti(i)
                                        mkota(i) = Form51.mkota(i)
                                    Next
                                    pic = Form51.pic
                                Case "404"
                                    Form51.mon4()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form51.monst(i)
                                        stkota(i) = Form51.stkota(i)
                                        miti(i) = Form51.miti(i)
                                        mkota(i) = Form51.mkota(i)
                                    Next
                                    pic = Form51.pic
                                Case "405"
                                    Form51.mon5()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form51.monst(i)
                                        stkota(i) = Form51.stkota(i)
                                        miti(i) = Form51.miti(i)
                                        mkota(i) = Form51.mkota(i)
                                    Next
                                    pic = Form51.pic
                                Case "406"
                                    Form51.mon6()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form51.monst(i)
                                        stkota(i) = Form51.stkota(i)
                                        miti(i) = Form51.miti(i)
                                        mkota(i) = Form51.mkota(i)
                                    Next
                                    pic = Form51.pic
                                Case "407"
                                    Form51.mon7()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form51.monst(i)
                                        stkota(i) = Form51.stkota(i)
                                        miti(i) = Form51.miti(i)
                                        mkota(i) = Form51.mkota(i)
                                    Next
                                    pic = Form51.pic
                                Case "408"
                                    Form51.mon8()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form51.monst(i)
                                        stkota(i) = Form51.stkota(i)
                                        miti(i) = Form51.miti(i)
                                        mkota(i) = Form51.mkota(i)
                                    Next
                                    pic = Form51.pic
                                Case "409"
                                    Form51.mon9()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form51.monst(i)
                                        stkota(i) = Form51.stkota(i)
                                        miti(i) = Form51.miti(i)
                                        mkota(i) = Form51.mkota(i)
                                    Next
                                    pic = Form51.pic
                                Case "410"
                                    Form51.mon10()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form51.monst(i)
                                        stkota(i) = Form51.stkota(i)
                                        miti(i) = Form51.miti(i)
                                        mkota(i) = Form51.mkota(i)
                                    Next
                                    pic = Form51.pic
                                Case "411"
                                    Form51.mon11()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form51.monst(i)
                                        stkota(i) = Form51.stkota(i)
                                        miti(i) = Form51.miti(i)
                                        mkota(i) = Form51.mkota(i)
                                    Next
                                    pic = Form51.pic
                                Case "412"
                                    Form51.mon12()
                                    For i As Integer = 1 To 20
                                        monst(i) = Form51.monst(i)
                                        stkota(i) = Form51.stkota(i)
                                        miti(i) = Form51.miti(i)
                                        mkota(i) = Form51.mkota(i)
                                    Next
                                    pic = Form51.pic
                            End Select
                            ' 問5 keeps all twenty items at offset 60. Item i goes to index i+60,
                            ' so the block runs 61 to 80. Example: miti(5) goes to moniti(65).
                            For i As Integer = 1 To 20
                                ' Unlike 問1 to 問4, 問5 also keeps monst(2) to monst(20). Example:
                                ' monst(20) goes to mondai(80).
                                mondai(i + 60) = monst(i)
                                ' All twenty mkota entries are kept for 問5. Example: mkota(1) goes
                                ' to monkotas(61), and mkota(20) goes to monkotas(80).
                                monkotas(i + 60) = mkota(i)
                                ' Example: stkota(12) goes to monstkota(72). For 問1 to 問4 an item
                                ' 12 would have been dropped.
                                monstkota(i + 60) = stkota(i)
                                moniti(i + 60) = miti(i)
                            Next
                            ' Both fills run before the preview forms are opened, so pgimg is
                            ' white when Form92 and Form93 appear.
                            pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
                            ' Close comes before Show. A preview left open from an earlier print
                            ' is then replaced by a newly created default instance, not merely
                            ' shown again. Form93 is handled the same way.
                            Form92.Close()
                            ' Show opens the form without blocking, so Button1_Click returns right
                            ' after both forms are open. Another click reloads everything and
                            ' reopens both forms.
                            Form92.Show()
                            Form93.Close()
                            ' Form93 is shown after Form92, so it is the second preview to open on
                            ' each click.
                            Form93.Show()
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Saves the five box texts to a file named in ComboBox37, inside .\data\3ASQZ\. The content is
    ''' one line with no line break. Each value is followed by a comma, and the text is written in
    ''' Shift_JIS. Example: 101,102,103,201,202, An existing file with that name is overwritten,
    ''' because append is False. Empty boxes are saved as empty fields.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' sr starts as Nothing, so Finally can tell whether the StreamWriter was ever created. If
        ' the constructor throws, there is nothing to close.
        Dim sr As StreamWriter = Nothing
        ' The same relative folder is declared in the three other file methods as well. Saving,
        ' loading and the file lists only agree while all four constants match.
        Const DirectoryPath As String = ".\data\3ASQZ\"
        ' GetFullPath resolves the relative folder against the process's current directory at the
        ' time of the call.
        Dim pathString1 As String = Path.GetFullPath(DirectoryPath)
        ' The folder is created on demand, after a notice that shows its full path.
        If Not System.IO.Directory.Exists(pathString1) Then
            MessageBox.Show("フォルダー[" & pathString1 & "]は存在しませんので，作成します。")
            ' The folder is created after the notice is closed, so saving goes on into the new
            ' folder in the same click.
            System.IO.Directory.CreateDirectory(pathString1)
        End If
        ' An empty name shows a message only. No file is written.
        If ComboBox37.Text = "" Then
            ' The folder check above has already run, so an empty name can still leave a newly
            ' created folder behind.
            MessageBox.Show("ファイル名がありません。")
        Else
            ' Try covers both opening the file and writing. Exceptions such as an invalid file
            ' name or a locked file land in the Catch below.
            Try
                ' The path is the folder plus the name exactly as typed. No extension is added.
                sr = New StreamWriter(pathString1 & ComboBox37.Text, False,
                                           System.Text.Encoding.GetEncoding("shift_jis"))
                ' Write adds no line break, so the five pieces form one line. Example: 101, empty,
                ' 103, 104 and 305 are written as "101,,103,104,305,".
                sr.Write(TextBox1.Text & ",")
                sr.Write(TextBox2.Text & ",")
                sr.Write(TextBox3.Text & ",")
                sr.Write(TextBox4.Text & ",")
                sr.Write(TextBox5.Text & ",")
            Catch exp As Exception
                ' The exception message is shown with the title as caption. The boxes are left
                ' unchanged, and the file may hold part of the text.
                MessageBox.Show(exp.Message, "保存できませんでした。")
            Finally
                ' Close in Finally flushes the buffered text to disk and releases the file,
                ' including after a failed write.
                If Not sr Is Nothing Then
                    ' Close flushes and releases the file. Dispose after Close has no further
                    ' effect on a StreamWriter.
                    sr.Close()
                    sr.Dispose()
                End If
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Loads a file written by Button8_Click. Only the first line is read, and it is split on
    ''' commas. The values are not range-checked here; Button1_Click checks them at print time.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' sr starts as Nothing for the same reason as in Button8_Click: Finally closes it only if
        ' it was opened.
        Dim sr As StreamReader = Nothing
        Const DirectoryPath As String = ".\data\3ASQZ\"
        ' This resolves against the current directory at click time, so it must be the same
        ' directory that was current when Button8_Click saved the file.
        Dim pathString1 As String = Path.GetFullPath(DirectoryPath)
        ' There is no folder check on load. A missing folder or file raises an exception, which
        ' the Catch below reports.
        If ComboBox38.Text = "" Then
            ' Nothing is read and the boxes keep their text. The file list only fills when the
            ' mouse moves over one of the combo boxes.
            MessageBox.Show("ファイル名が選択されていません。")
        Else
            ' The name is appended exactly as chosen or typed. Example: choosing "set1" opens
            ' ...\data\3ASQZ\set1, with no extension added.
            pathString1 &= ComboBox38.Text
            Try
                ' Reading with Shift_JIS matches the encoding Button8_Click writes with, so values
                ' round-trip unchanged.
                sr = New StreamReader(pathString1, System.Text.Encoding.GetEncoding("shift_jis"))
                ' The saved line ends in a comma, so Split returns six parts with an empty last
                ' one. Example: "101,102,103,201,202," gives 101, 102, 103, 201, 202 and "". Only
                ' parts 0 to 4 are used. An empty file makes ReadLine return Nothing, and Split
                ' then throws.
                Dim stResults() As String = sr.ReadLine().Split(","c)
                ' If the file holds fewer than five fields, indexing throws partway through. Boxes
                ' set before that point keep their new text, and the message comes from the Catch.
                TextBox1.Text = stResults(0)
                ' Fields past index 4 are ignored. A line with more than five values loads the
                ' first five without error.
                TextBox2.Text = stResults(1)
                TextBox3.Text = stResults(2)
                TextBox4.Text = stResults(3)
                ' A field such as "abc" is accepted here and only turned into "0" when
                ' Button1_Click or Button3_Click normalizes it.
                TextBox5.Text = stResults(4)
            Catch exp As Exception
                ' Any read or parse failure is shown with its message. Boxes not yet reached keep
                ' their old text.
                MessageBox.Show(exp.Message, "呼込できませんでした。")
            Finally
                ' sr is Nothing only when the StreamReader constructor failed, for example on a
                ' missing file.
                If Not sr Is Nothing Then
                    ' Close in Finally releases the file even when reading failed.
                    sr.Close()
                    ' Dispose after Close has no further effect, so the file is already released
                    ' by the line before.
                    sr.Dispose()
                End If
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds both file lists on every mouse move over ComboBox37, so files added or removed in
    ''' the folder show up without reopening the form. The folder is created here too, if it is
    ''' missing.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox37.MouseMove
        Dim sr As StreamReader = Nothing
        Const DirectoryPath As String = ".\data\3ASQZ\"
        ' This resolves to the same absolute folder as the save and load buttons, as long as the
        ' current directory has not changed.
        Dim pathString1 As String = Path.GetFullPath(DirectoryPath)
        If Not System.IO.Directory.Exists(pathString1) Then
            MessageBox.Show("フォルダー[" & pathString1 & "]は存在しませんので，作成します。")
            ' Right after creation, GetFiles returns an empty array, so both lists come out empty
            ' on this move.
            System.IO.Directory.CreateDirectory(pathString1)
        End If

        ' Both lists are cleared before refilling; without this, each mouse move would append the
        ' whole file list again.
        Me.ComboBox37.Items.Clear()
        ' ComboBox38 is cleared and refilled here too, so hovering over the save list also
        ' refreshes the load list.
        Me.ComboBox38.Items.Clear()

        'フォルダ内のファイルを取得する
        Dim paths() As String = System.IO.Directory.GetFiles(pathString1)
        ' The loop variable is named path. VB names are not case-sensitive, so inside the loop
        ' Path would mean this String, and the class has to be written as System.IO.Path.
        For Each path As String In paths
            ' Only the file name is listed, because Button8_Click and Button9_Click put the folder
            ' path in front of the name themselves.
            Me.ComboBox37.Items.Add(System.IO.Path.GetFileName(path))
        Next

        'フォルダ内のファイルを取得する
        Dim paths2() As String = System.IO.Directory.GetFiles(pathString1)
        ' A second GetFiles call fills ComboBox38. If files change between the two calls, the two
        ' lists can differ for that one move.
        For Each path2 As String In paths2
            ' Only names are added, so entries in subfolders are not listed. GetFiles returns
            ' files directly in the folder only.
            Me.ComboBox38.Items.Add(System.IO.Path.GetFileName(path2))
        Next
    End Sub
    ''' <summary>
    ''' Same refresh as ComboBox37_MouseMove. Hovering over either box updates both lists.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox38.MouseMove
        Dim sr As StreamReader = Nothing
        Const DirectoryPath As String = ".\data\3ASQZ\"
        ' This is the same folder as the other three file methods, resolved against the current
        ' directory at the moment of the move.
        Dim pathString1 As String = Path.GetFullPath(DirectoryPath)
        If Not System.IO.Directory.Exists(pathString1) Then
            MessageBox.Show("フォルダー[" & pathString1 & "]は存在しませんので，作成します。")
            ' As in ComboBox37_MouseMove, the notice and the creation can happen on the first
            ' hover over either box.
            System.IO.Directory.CreateDirectory(pathString1)
        End If

        ' The lists are cleared first, so repeated mouse moves leave one entry per file.
        Me.ComboBox37.Items.Clear()
        Me.ComboBox38.Items.Clear()

        'フォルダ内のファイルを取得する
        Dim paths() As String = System.IO.Directory.GetFiles(pathString1)
        For Each path As String In paths
            ' System.IO.Path is written out in full because the loop variable path hides the Path
            ' class inside the loop.
            Me.ComboBox37.Items.Add(System.IO.Path.GetFileName(path))
        Next

        'フォルダ内のファイルを取得する
        Dim paths2() As String = System.IO.Directory.GetFiles(pathString1)
        For Each path2 As String In paths2
            ' Both lists end up with one entry per file in the folder, in the order GetFiles
            ' returns them.
            Me.ComboBox38.Items.Add(System.IO.Path.GetFileName(path2))
        Next
    End Sub
    ''' <summary>
    ''' Returns the box text as a plain number, or "0" when it does not form an Integer.
    ''' </summary>
    Private Function NormalizeNum(s As String) As String
        ' n is only read when TryParse succeeds, so its starting value of 0 is never returned from
        ' here.
        Dim n As Integer
        ' TryParse with default settings accepts surrounding spaces and a leading sign, and drops
        ' leading zeros. Example: " +0105 " returns "105". A number past the Integer range, such
        ' as 99999999999, fails and returns "0".
        If Integer.TryParse(s, n) Then Return n.ToString()
        ' "0" is outside every range that Button1_Click and Button3_Click accept. Input that is
        ' not an Integer therefore leads to their range message, and the Integer.Parse calls that
        ' follow never see non-numeric text.
        Return "0"
    End Function
End Class
