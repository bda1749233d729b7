''' <summary>
''' Renders a page of up to six numbered questions into one bitmap, and lets the user print that
''' page or copy it to the clipboard. On load the form copies the question strings and related
''' arrays from Form61, picks a bold or regular font set from Form61's radio button, and calls gyou2
''' for each of six slots arranged in two columns of three. gyou2 walks a question string one
''' character at a time. It turns marker characters into stacked fractions, radicals, small raised
''' digits, tall brackets and units, and it wraps lines by a character budget. gyou23 applies the
''' same rules to the smaller img3. Both layout routines read the fonttype fields, which the load
''' handler assigns, so the load handler must run first.
''' </summary>
Public Class Form64

    Dim memoryImage As Bitmap
    ''' <summary>
    ''' Public 1300x1935 bitmap with its own Graphics, the same size as img; the drawing routines in
    ''' this form write to img through g, not to this pair.
    ''' </summary>
    Public canvas As Bitmap = New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)

    ''' <summary>
    ''' Page bitmap: gyou2 and gkakko draw on it through g, and the load handler clears it to white
    ''' and puts it in PictureBox1. Printing and clipboard copy both read PictureBox1.Image, so this
    ''' bitmap is what ends up on paper.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)

    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)

    ''' <summary>
    ''' Narrower 300x600 bitmap, drawn on through g3 by gyou23 and kakko.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)

    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)

    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    ''' <summary>
    ''' The load handler picks fonttype1..3 either from fntb/fnttb/fntccb or from fnt/fntt/fntcc,
    ''' and kakko and gkakko draw their brace with fntc.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23)  '小問題数字用
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)   '問題数字用
    Dim fnt As New Font("ＭＳ 明朝", 20)   '明朝体普通
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)   '明朝体ボールド
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)  '明朝体イタリック
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)  '明朝体イタリック
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)
    Dim fntg As New Font("ＭＳ 明朝", 16)   '明朝体普通
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)  '明朝体イタリック
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)  'イタリック
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnttb As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)  'ボールド
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)

    ''' <summary>
    ''' pen1b draws every fraction bar, radical overline and arc, and the column divider.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)     '黒色細線
    Dim pen2b As New Pen(Color.Black, 2)     '黒色細線
    Dim pen3b As New Pen(Color.Black, 3)     '黒色細線
    Dim pen4b As New Pen(Color.Black, 4)     '黒色細線
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)       '黒実線
    Dim pen1r As New Pen(Color.Red, 1)    '赤色細線

    Dim rnd As New Random
    ''' <summary>
    ''' The load handler fills indices 1 through 100 of these arrays and leaves index 0 at its
    ''' default; mondai has 121 slots, but only 1..100 are copied and only 1..6 are rendered.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(120) As String
    Public monstkota(100) As String
    Public monnum As Integer

    ''' <summary>
    ''' Fonts chosen in the load handler: fonttype1 for the main glyphs, fonttype2 for the small
    ''' digits used as exponents, and fonttype3 for italic Latin letters. They are Nothing until the
    ''' load handler runs.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font

    ''' <summary>
    ''' Counts the bytes the text takes in Shift_JIS. gyou2 compares this with the character count
    ''' to tell half-width from full-width characters: "a" gives 1 byte for 1 character, while a
    ''' kana gives 2 bytes for 1 character.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when it is shorter: sRight("abc",
    ''' 2) is "bc" and sRight("abc", 5) is "abc". A negative length makes Substring throw
    ''' ArgumentOutOfRangeException, and a Nothing string fails on .Length.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Same as sRight but takes characters from the start: sLeft("abc", 2) is "ab" and sLeft("abc",
    ''' 5) is "abc". A negative length makes Substring throw.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Prints the displayed page. Both dialogs share one PrintDocument, and the margins are written
    ''' into the page setup dialog's settings before that dialog opens. Margins are in hundredths of
    ''' an inch, so 150 gives 1.5 inches on each side, as a starting value the user can still
    ''' change. pd_PrintPage is attached beforehand, so Print() raises it for the page.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim pd As New System.Drawing.Printing.PrintDocument
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        Dim pdi As New PrintDialog()
        Dim psdi As New PageSetupDialog()

        '印刷対象オブジェクトを指定
        pdi.Document = pd
        psdi.Document = pd

        'マージンをセット
        psdi.PageSettings.Margins.Top = 150
        psdi.PageSettings.Margins.Bottom = 150
        psdi.PageSettings.Margins.Right = 150
        psdi.PageSettings.Margins.Left = 150
        '印刷処理
        If pdi.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' The page setup dialog opens only after the print dialog is accepted, and printing
            ' needs both dialogs to return OK; cancelling either one prints nothing.
            If psdi.ShowDialog = Windows.Forms.DialogResult.OK Then
                pd.Print()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scales the whole picture into the margin rectangle chosen in page setup. DrawImage with a
    ''' destination rectangle stretches the image to fit, so its aspect ratio follows the
    ''' rectangle's. Setting HasMorePages to False ends the job after this single page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        '印刷領域を取得
        Dim rectMarginBounds As Rectangle = e.MarginBounds
        e.Graphics.DrawImage(PictureBox1.Image, rectMarginBounds)
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Draws a tall "{" on img3. The glyph is drawn in fntc onto a white 30x60 tile, and the tile
    ''' is then stretched to 30 wide and bai pixels high at (xx-10, yy-13), so bai is the target
    ''' height; for example, 120 doubles the tile's 60. The tile's white background is copied too
    ''' and covers whatever lies under that rectangle.
    ''' </summary>
    Public Sub kakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)

        Dim bmp As New Bitmap(30, 60)
        Dim hg As Graphics = Graphics.FromImage(bmp)
        hg.FillRectangle(Brushes.White, 0, 0, 30, 60)
        hg.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(bmp, xx - 10, yy - 13, 30, bai)
        hg.Dispose()
        bmp.Dispose()

    End Sub

    ''' <summary>
    ''' Same brace drawing as kakko, but onto the page bitmap img through g.
    ''' </summary>
    Public Sub gkakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)

        Dim bmp As New Bitmap(30, 60)
        Dim hg As Graphics = Graphics.FromImage(bmp)
        hg.FillRectangle(Brushes.White, 0, 0, 30, 60)
        hg.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(bmp, xx - 10, yy - 13, 30, bai)
        hg.Dispose()
        bmp.Dispose()

    End Sub

    ''' <summary>
    ''' Lays out one markup string st on img, starting at (xx, yy). x is the pen offset in pixels
    ''' from xx, and y counts width in half-width units (1 for a single-byte character, 2 for a
    ''' full-width one). A line wraps when y reaches 2*su or x passes 27*su. Each pass reads the
    ''' first character of st and removes it at the end. The loop count is fixed at the starting
    ''' length, so markers that consume several characters append spaces to st, and the leftover
    ''' passes draw blanks.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim x As Integer
        Dim y As Integer
        Dim p As Integer
        Dim a As Integer
        Dim b As Integer
        Dim c As Integer
        Dim d As Integer
        Dim e As Integer
        Dim f As Integer
        Dim n As Integer
        Dim h As Integer
        Dim o As Integer
        Dim q As Integer
        Dim ue As String
        Dim shita As String
        Dim ha As String

        Dim bmp As New Bitmap(50, 100)
        Dim hg As Graphics = Graphics.FromImage(bmp)
        Dim tennbarflag As Boolean = False
        Dim henkaku As Boolean = False
        Dim yy1 As Integer
        Dim xx1 As Integer
        Dim xx2 As Integer

        ' h is the line pitch added at each wrap. yy is shifted down 12 so that things drawn at
        ' yy-12 (numerators, raised digits) land at the caller's y.
        h = 40   ' 行間
        yy = 12 + yy

        x = 0
        y = 0

        ' Runs once per character of the original st; i is used only in the lowercase tests, while
        ' st shrinks by one character at the end of each pass.
        For i As Integer = 1 To st.Length '文字数分繰り返す
            ' Þ and Ý switch tennbarflag on and off without drawing anything or advancing. While
            ' it is on, ordinary denominator characters are drawn 4 pixels lower.
            If Strings.Left(st, 1) = "Þ" Then '左１列が「Þ」と一致した場合tennbarflagをTRUE
                tennbarflag = True
            ElseIf Strings.Left(st, 1) = "Ý" Then '左１列が「Ý」と一致した場合tennbarflagをfalse
                tennbarflag = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then  'ｂｆｉ f't 小文字 '1文字の場合
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + x, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15
                End If
                y = y + 1
            ElseIf Strings.Left(st, 1) = "~" Then 'ユニコード 3
                g.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                y = y + 1
            ElseIf Strings.Left(st, 1) = "¡" Then 'ユニコード '4
                g.DrawString("4", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                y = y + 1

            ElseIf Strings.Left(st, 1) = "Í" Then 'ユニコード (
                ' Brackets marked Í, Ì, Ú and Ù are drawn into the 50x100 scratch tile and
                ' stretched to 50x200, so they are twice the tile's height and reach into the line
                ' below. The tile is cleared to white first because it is reused, and its white
                ' background is pasted along with the glyph. Opening brackets advance 11 pixels
                ' and closing ones 12.
                hg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                hg.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(bmp, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                y = y + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then 'ユニコード )
                hg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                hg.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(bmp, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                y = y + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then 'ユニコード {
                hg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                hg.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(bmp, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                y = y + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then 'ユニコード }
                hg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                hg.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(bmp, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                y = y + 1
            ElseIf Strings.Left(st, 1) = "&" Then 'ユニコード
                ' After the opening & is dropped and three spaces are appended, a is the
                ' radicand's length. With st "&ab&+1", ue becomes "ab" and st restarts at the
                ' closing &, which the removal at the end of the pass discards. A closing & is
                ' required: with none, IndexOf gives -1 and Strings.Left throws.
                st = st.Remove(0, 1) + "   "
                a = st.IndexOf("&")
                ue = Strings.Left(st, a)
                ha = ""
                For j As Integer = 1 To ue.Length + 2
                    ha += " "
                Next
                st = st.Remove(0, a) + ha

                g.DrawString("√", fonttype1, Brushes.Black, xx + x + 3, yy)
                x = x + 19
                y = y + 1
                shita = ue
                ' Each radicand character advances x separately: lowercase letters by 18, ^ (a
                ' small 2) by 10, characters from ' up to 9 (which include the digits, + and -) by
                ' 15, and anything else by 23.
                For k As Integer = 1 To ue.Length
                    If Strings.Left(shita, 1) >= "a" And Strings.Left(shita, i) < "{" Then  'ｂｆｉ f't 小文字 '1文字の場合
                        g.DrawString(Strings.Left(shita, 1), fonttype3, Brushes.Black, xx + x, yy - 6 + 3)
                        If Strings.Left(shita, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            x = x + 18
                        Else
                            x = x + 18
                        End If
                        y = y + 1
                    ElseIf Strings.Left(shita, 1) = "^" Then
                        g.DrawString("2", fonttype2, Brushes.Black, xx + x, yy)
                        x = x + 10
                        y = y + 1
                    ElseIf Strings.Left(shita, 1) >= "'" And Strings.Left(shita, 1) < ":" Then
                        g.DrawString(Strings.Left(shita, 1), fonttype1, Brushes.Black, xx + x, yy - 6 + 7)
                        x = x + 15
                        y = y + 1
                    Else
                        g.DrawString(Strings.Left(shita, 1), fonttype1, Brushes.Black, xx + x, yy - 6 + 7)
                        x = x + 23
                        y = y + 1
                    End If
                    shita = shita.Remove(0, 1)
                Next
                ' The overline's start is estimated at 16 pixels per radicand character back from
                ' x, plus 10. For ue "ab", x has advanced 36, and the line runs from 22 pixels
                ' before x to 5 pixels after it.
                g.DrawLine(pen1b, xx + x - ue.Length * 16 + 10, yy + 1, xx + x + 5, yy + 1) '上線
            ElseIf Strings.Left(st, 1) = "@" Then 'ユニコード
                '単位
                st = st.Remove(0, 1) + "   "
                ' @...@ draws the enclosed text as one string and advances 16 pixels and one unit
                ' per character, whatever the glyph widths. Like &, it needs its closing marker.
                a = st.IndexOf("@")
                ue = Strings.Left(st, a)
                ha = ""
                For j As Integer = 1 To ue.Length + 2
                    ha += " "
                Next
                st = st.Remove(0, a) + ha

                g.DrawString(ue, fonttype1, Brushes.Black, xx + x + 3, yy)
                x = x + ue.Length * 16
                y = y + ue.Length
            ElseIf Strings.Left(st, 1) = "¢" Then 'ユニコード
                st = st.Remove(0, 1) + "   "
                a = st.IndexOf("¢")
                ue = Strings.Left(st, a)
                ha = ""
                For j As Integer = 1 To ue.Length + 2
                    ha += " "
                Next
                st = st.Remove(0, a) + ha
                g.DrawString(ue, fonttype1, Brushes.Black, xx + x + 3, yy)
                x = x + ue.Length * 16
                y = y + ue.Length
                g.DrawArc(pen1b, xx + x - ue.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Strings.Left(st, 1) = "Æ" Then 'ユニコード
                ' Æ stacks + over - as one symbol, 10 pixels apart, 17 pixels wide, counting one
                ' unit.
                g.DrawString("+", fonttype1, Brushes.Black, xx + x + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + x + 3, yy + 8)
                x = x + 17
                y = y + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                y = y + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                y = y + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                y = y + 1
            ElseIf Strings.Left(st, 1) = "¶" Then 'ユニコード
                hg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                hg.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(bmp, xx + x + 5, yy - 12, 50, 180)
                ' The white 8x12 patch is painted after the stretch, 12 pixels right of the
                ' enlarged √'s left edge at the line top, so it hides that part of the glyph.
                g.FillRectangle(Brushes.White, xx + x + 17, yy - 12, 8, 12)
                x = x + 13
                y = y + 1
                henkaku = True
                xx2 = xx + x + 3
            Else
                ' #num/den# is a fraction. The opening # is dropped, ue takes the text up to /,
                ' shita takes the text up to the closing #, and st restarts at that # so the
                ' end-of-pass removal discards it. For "#1/2#", ue is "1" and shita is "2". Both /
                ' and the closing # must be present.
                If Strings.Left(st, 1) = "#" Then
                    st = st.Remove(0, 1) + "  "
                    a = st.IndexOf("/")
                    ue = Strings.Left(st, a)
                    st = st.Remove(0, a + 1) + "                   " + "　 " + " "
                    a = st.IndexOf("#")
                    shita = Strings.Left(st, a)
                    st = st.Remove(0, a) + "                    " + "　 "
                    x = x + 2
                    ' A numerator of "0" is drawn as a lone 0, and a denominator of "1" shows the
                    ' numerator alone inline, so "#0/5#" shows 0 and "#3/1#" shows 3; neither case
                    ' draws a bar.
                    If ue = "0" Then
                        g.DrawString("0", fonttype1, Brushes.Black, xx + x, yy)
                        x = x + 15
                        y = y + 1
                    ElseIf shita = "1" Then
                        g.DrawString(ue, fonttype1, Brushes.Black, xx + x, yy)
                        x = x + ue.Length * 15
                        y = y + ue.ToString.Length
                    Else
                        ' Denominator longer: c, 7 pixels per extra character, shifts the
                        ' numerator right to centre it over the denominator. For ue "1" and shita
                        ' "23", c is 7, the bar runs from x+5 to x+44, and x advances 43.
                        If ue.ToString.Length < shita.ToString.Length Then
                            c = (shita.ToString.Length - ue.ToString.Length) * 7
                            d = xx + x + 5
                            e = 0
                            f = 0
                            o = 0
                            q = 0
                            n = 0
                            For j As Integer = 0 To ue.Length - 1
                                ' A √ in the numerator advances 17 pixels. It records xx1, the
                                ' position after the √, and yy1, the number of characters from the
                                ' √ to the end of ue; yy1 sets the overline length at 15 pixels
                                ' per character minus 7.
                                If ue.Substring(j, 1) = "√" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, d + c, yy - 12)
                                    f = d + 15 + 5
                                    d = d + 15 + 2
                                    e = 6
                                    q = 2
                                    xx1 = d
                                    yy1 = ue.Length - ue.IndexOf("√")
                                ElseIf ue.Substring(j, 1) = "Æ" Then
                                    g.DrawString("+", fonttype1, Brushes.Black, d + c, yy - 14)
                                    g.DrawString("-", fonttype1, Brushes.Black, d + c, yy - 4)
                                    d = d + 14
                                ElseIf ue.Substring(j, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, d + c + 4, yy - 12)
                                    d = d + 10
                                ElseIf ue.Substring(j, 1) >= "a" And ue.Substring(j, 1) <= "z" Then 'ｂｆｉ f't 小文字 '1文字の場合
                                    g.DrawString(ue.Substring(j, 1), fonttype3, Brushes.Black, d + c, yy - 12 - 5 + 2)
                                    d = d + 14
                                Else
                                    g.DrawString(ue.Substring(j, 1), fonttype1, Brushes.Black, d + c, yy - 12)
                                    d = d + 14
                                End If
                                If e = 6 Then
                                    If ue.Substring(j, 1) = "+" Or ue.Substring(j, 1) = "-" Then
                                        n = d + 5 - 14
                                    End If
                                End If
                            Next

                            If ue.IndexOf("√") >= 0 Then
                                g.DrawLine(pen1b, xx1 + c, yy - 11, xx1 + c + 15 * yy1 - 7, yy - 11) '上線
                            End If

                            ' Denominator characters sit 23 pixels below the numerator, each in a
                            ' fixed 15-pixel slot, whatever its width. ß and á draw a √ and an
                            ' overline of 10 or 25 pixels starting 10 pixels into the next slot.
                            ' They also set tennbarflag, so later characters in this fraction and
                            ' in any later fraction of the call drop 4 pixels.
                            For j As Integer = 0 To shita.Length - 1
                                If shita.Substring(j, 1) >= "a" And shita.Substring(j, 1) <= "z" Then

                                    g.DrawString(shita.Substring(j, 1), fonttype3, Brushes.Black, xx + x + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                                ElseIf shita.Substring(j, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, xx + x + 5 + 15 * j, 23 + yy - 12 + 2)

                                ElseIf shita.Substring(j, 1) = "ß" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + 15 * j, 23 + yy - 8)
                                    tennbarflag = True
                                    g.DrawLine(pen1b, xx + x + 15 + 15 * (j + 1), 25 + yy - 9, xx + x + 15 + 15 * (j + 1) + 10, 25 + yy - 9) '上線
                                ElseIf shita.Substring(j, 1) = "á" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + 15 * j, 23 + yy - 8)
                                    tennbarflag = True
                                    g.DrawLine(pen1b, xx + x + 15 + 15 * (j + 1), 25 + yy - 9, xx + x + 15 + 15 * (j + 1) + 25, 25 + yy - 9) '上線
                                Else
                                    ' With tennbarflag off, the character's top is at yy+11; with
                                    ' it on, at yy+15.
                                    If tennbarflag = False Then
                                        g.DrawString(shita.Substring(j, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * j, 23 + yy - 12)
                                        g.DrawString(shita.Substring(j, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * j, 23 + yy - 12)
                                    Else
                                        g.DrawString(shita.Substring(j, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * j, 23 + yy - 8)
                                    End If
                                End If

                            Next
                            ' The bar sits 2 pixels below the denominator's top and ends 13 pixels
                            ' per denominator character plus 18 past x; y grows by the denominator
                            ' length plus 1.
                            b = shita.ToString.Length * 13 + 5
                            g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + b + 13, 25 + yy - 12) '下線
                            x = x + b + 7 + 5
                            y = y + shita.ToString.Length + 1
                        Else
                            ' Numerator at least as long: the numerator starts at x+5 with no
                            ' offset, and the denominator is shifted right by c plus q, which adds
                            ' 2 more pixels when the numerator holds a √. For ue "12" and shita
                            ' "3", c is 7, the bar runs from x+5 to x+40, and x advances 40.
                            c = (ue.ToString.Length - shita.ToString.Length) * 7
                            d = xx + x + 5
                            e = 0
                            f = 0
                            o = 0
                            q = 0
                            n = 0
                            For j As Integer = 0 To ue.Length - 1
                                If ue.Substring(j, 1) = "√" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, d, yy - 12)
                                    f = d + 15 + 5
                                    d = d + 15 + 2
                                    e = 6
                                    q = 2
                                ElseIf ue.Substring(j, 1) = "Æ" Then
                                    g.DrawString("+", fonttype1, Brushes.Black, d, yy - 14)
                                    g.DrawString("-", fonttype1, Brushes.Black, d, yy - 4)
                                    d = d + 14
                                ElseIf ue.Substring(j, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, d + 4, yy - 12)
                                    d = d + 10
                                ElseIf ue.Substring(j, 1) >= "a" And ue.Substring(j, 1) <= "z" Then 'ｂｆｉ f't 小文字 '1文字の場合
                                    g.DrawString(ue.Substring(j, 1), fonttype3, Brushes.Black, d, yy - 12 - 5)
                                    d = d + 14
                                Else
                                    g.DrawString(ue.Substring(j, 1), fonttype1, Brushes.Black, d, yy - 12)
                                    d = d + 14
                                End If
                                If e = 6 Then
                                    If ue.Substring(j, 1) = "+" Or ue.Substring(j, 1) = "-" Then
                                        n = d + 5 - 14
                                    End If
                                End If
                            Next
                            ' When the numerator holds a √, the overline starts at f, 20 pixels
                            ' after the √'s left edge, and ends at o, 5 pixels past the
                            ' numerator's end. If a + or - followed the √, it ends earlier at n,
                            ' set just before the last such sign. In "√2+1" the line covers only
                            ' the 2.
                            If e = 6 Then
                                o = d + 5
                                If o > n And n > 0 Then
                                    g.DrawLine(pen1b, f, yy - 11, n, yy - 11) '上線
                                Else
                                    g.DrawLine(pen1b, f, yy - 11, o, yy - 11) '上線
                                End If
                            End If

                            For j As Integer = 0 To shita.Length - 1
                                If shita.Substring(j, 1) >= "a" And shita.Substring(j, 1) <= "z" Then
                                    ' In this branch lowercase denominator letters sit at yy+6, 5
                                    ' pixels above other characters; in the denominator-longer
                                    ' branch they sit at yy+8.
                                    g.DrawString(shita.Substring(j, 1), fonttype3, Brushes.Black, xx + x + 5 + c + q + 15 * j, 23 + yy - 12 - 5 + 0)
                                ElseIf shita.Substring(j, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, xx + x + 5 + c + q + 15 * j, 23 + yy - 12 + 2)
                                ElseIf shita.Substring(j, 1) = "ß" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + c + q + 15 * j, 23 + yy - 8)
                                    tennbarflag = True
                                    g.DrawLine(pen1b, xx + x + 15 + c + q + 15 * (j + 1), 25 + yy - 9, xx + x + 15 + c + q + 15 * (j + 1) + 10, 25 + yy - 9) '上線
                                ElseIf shita.Substring(j, 1) = "á" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + c + q + 15 * j, 23 + yy - 8)
                                    tennbarflag = True
                                    g.DrawLine(pen1b, xx + x + 15 + c + q + 15 * (j + 1), 25 + yy - 9, xx + x + 15 + c + q + 15 * (j + 1) + 25, 25 + yy - 9) '上線
                                Else
                                    If tennbarflag = False Then
                                        g.DrawString(shita.Substring(j, 1), fonttype1, Brushes.Black, xx + x + 5 + c + q + 15 * j, 23 + yy - 12)
                                    Else
                                        g.DrawString(shita.Substring(j, 1), fonttype1, Brushes.Black, xx + x + 5 + c + q + 15 * j, 23 + yy - 8)
                                    End If
                                End If

                            Next
                            ' e widens both the bar and the advance by 6 when the numerator holds
                            ' a √, leaving room for the radical.
                            b = ue.ToString.Length * 14 + 5
                            g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + b + 7 + e, 25 + yy - 12) '下線
                            x = x + b + 7 + 5 + e - 5
                            y = y + ue.ToString.Length + 1
                        End If
                    End If
                Else
                    ' Plain characters use fonttype1. When LenB equals the length, the character
                    ' is single-byte and advances 14 pixels and one unit; otherwise it advances 28
                    ' pixels and two units. ° takes the two-unit path but advances only 12 pixels.
                    g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + x, yy)
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        x = x + 14
                        y = y + 1
                    Else
                        If Strings.Left(st, 1) = "°" Then
                            x = x + 12
                        Else
                            x = x + 28
                        End If
                        y = y + 2
                    End If
                End If
                ' Closes a pending ¶ radical: the overline runs at yy-12 from xx2 to the current
                ' x.
                If henkaku = True Then
                    g.DrawLine(pen1b, xx2, yy - 12, x + xx, yy - 12) '上線
                    henkaku = False
                End If
            End If

            ' Wrap test. With su 21, a line breaks once 42 half-width units (21 full-width
            ' characters) are used or x passes 567 pixels; with su 5, at 10 units or 135 pixels.
            ' The unit count then resets and yy moves down 40 pixels.
            If y >= su * 2 Or x > 27 * su Then
                ' Mid(st, 2, 1) is the character after the current one. If that character is 。，,｡
                ' it is drawn at the end of this line rather than starting the next. Appending a
                ' space and removing the current character, followed by the removal below,
                ' consumes both characters in one pass without shortening st more than a normal
                ' pass.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + x, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                p = x
                y = 0
                yy = yy + h
                x = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' The scratch tile and its Graphics belong to this call and are disposed here; g belongs
        ' to the form and stays open.
        hg.Dispose()
        bmp.Dispose()

    End Sub

    ''' <summary>
    ''' Same layout rules, markers and wrap test as gyou2, except that every glyph and line goes to
    ''' g3 and so to the 300x600 img3. A change to one routine's marker handling has to be repeated
    ''' in the other to keep their output alike. The pixel limit 27*su is under img3's 300-pixel
    ''' width only when su is 11 or less.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim x As Integer
        Dim y As Integer
        Dim p As Integer
        Dim a As Integer
        Dim b As Integer
        Dim c As Integer
        Dim d As Integer
        Dim e As Integer
        Dim f As Integer
        Dim n As Integer
        Dim h As Integer
        Dim o As Integer
        Dim q As Integer
        Dim ue As String
        Dim shita As String
        Dim ha As String

        Dim bmp As New Bitmap(50, 100)
        Dim hg As Graphics = Graphics.FromImage(bmp)
        Dim tennbarflag As Boolean = False
        Dim henkaku As Boolean = False
        Dim yy1 As Integer
        Dim xx1 As Integer
        Dim xx2 As Integer

        h = 40   ' 行間
        yy = 12 + yy

        x = 0
        y = 0

        ' Each pass removes exactly one leading character at the end, so markers that consume more
        ' append spaces, as in gyou2.
        For i As Integer = 1 To st.Length '文字数分繰り返す
            If Strings.Left(st, 1) = "Þ" Then '左１列が「Þ」と一致した場合tennbarflagをTRUE
                tennbarflag = True
            ElseIf Strings.Left(st, 1) = "Ý" Then '左１列が「Ý」と一致した場合tennbarflagをfalse
                tennbarflag = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then  'ｂｆｉ f't 小文字 '1文字の場合
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + x, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15
                End If
                y = y + 1
            ElseIf Strings.Left(st, 1) = "~" Then 'ユニコード 3
                g3.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                y = y + 1
            ElseIf Strings.Left(st, 1) = "¡" Then 'ユニコード '4
                g3.DrawString("4", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                y = y + 1

            ElseIf Strings.Left(st, 1) = "Í" Then 'ユニコード (
                hg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                hg.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(bmp, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                y = y + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then 'ユニコード )
                hg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                hg.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(bmp, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                y = y + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then 'ユニコード {
                hg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                hg.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(bmp, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                y = y + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then 'ユニコード }
                hg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                hg.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(bmp, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                y = y + 1
            ElseIf Strings.Left(st, 1) = "&" Then 'ユニコード
                st = st.Remove(0, 1) + "   "
                a = st.IndexOf("&")
                ue = Strings.Left(st, a)
                ha = ""
                For j As Integer = 1 To ue.Length + 2
                    ha += " "
                Next
                st = st.Remove(0, a) + ha

                g3.DrawString("√", fonttype1, Brushes.Black, xx + x + 3, yy)
                x = x + 19
                y = y + 1
                shita = ue
                For k As Integer = 1 To ue.Length
                    If Strings.Left(shita, 1) >= "a" And Strings.Left(shita, i) < "{" Then  'ｂｆｉ f't 小文字 '1文字の場合
                        g3.DrawString(Strings.Left(shita, 1), fonttype3, Brushes.Black, xx + x, yy - 6 + 3)
                        If Strings.Left(shita, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            x = x + 18
                        Else
                            x = x + 18
                        End If
                        y = y + 1
                    ElseIf Strings.Left(shita, 1) = "^" Then
                        g3.DrawString("2", fonttype2, Brushes.Black, xx + x, yy)
                        x = x + 10
                        y = y + 1
                    ElseIf Strings.Left(shita, 1) >= "'" And Strings.Left(shita, 1) < ":" Then
                        g3.DrawString(Strings.Left(shita, 1), fonttype1, Brushes.Black, xx + x, yy - 6 + 7)
                        x = x + 15
                        y = y + 1
                    Else
                        g3.DrawString(Strings.Left(shita, 1), fonttype1, Brushes.Black, xx + x, yy - 6 + 7)
                        x = x + 23
                        y = y + 1
                    End If
                    shita = shita.Remove(0, 1)
                Next
                g3.DrawLine(pen1b, xx + x - ue.Length * 16 + 10, yy + 1, xx + x + 5, yy + 1) '上線
            ElseIf Strings.Left(st, 1) = "@" Then 'ユニコード
                '単位
                st = st.Remove(0, 1) + "   "
                a = st.IndexOf("@")
                ue = Strings.Left(st, a)
                ha = ""
                For j As Integer = 1 To ue.Length + 2
                    ha += " "
                Next
                st = st.Remove(0, a) + ha

                g3.DrawString(ue, fonttype1, Brushes.Black, xx + x + 3, yy)
                x = x + ue.Length * 16
                y = y + ue.Length
            ElseIf Strings.Left(st, 1) = "¢" Then 'ユニコード
                st = st.Remove(0, 1) + "   "
                a = st.IndexOf("¢")
                ue = Strings.Left(st, a)
                ha = ""
                For j As Integer = 1 To ue.Length + 2
                    ha += " "
                Next
                st = st.Remove(0, a) + ha
                g3.DrawString(ue, fonttype1, Brushes.Black, xx + x + 3, yy)
                x = x + ue.Length * 16
                y = y + ue.Length
                ' Same arc placement as in gyou2: the left edge is 8 pixels per character plus 8
                ' before x.
                g3.DrawArc(pen1b, xx + x - ue.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Strings.Left(st, 1) = "Æ" Then 'ユニコード
                g3.DrawString("+", fonttype1, Brushes.Black, xx + x + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + x + 3, yy + 8)
                x = x + 17
                y = y + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                y = y + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                y = y + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                y = y + 1
            ElseIf Strings.Left(st, 1) = "¶" Then 'ユニコード
                hg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                hg.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(bmp, xx + x + 5, yy - 12, 50, 180)
                g3.FillRectangle(Brushes.White, xx + x + 17, yy - 12, 8, 12)
                x = x + 13
                y = y + 1
                henkaku = True
                xx2 = xx + x + 3
            Else
                If Strings.Left(st, 1) = "#" Then
                    st = st.Remove(0, 1) + "  "
                    a = st.IndexOf("/")
                    ue = Strings.Left(st, a)
                    st = st.Remove(0, a + 1) + "                   " + "　 " + " "
                    a = st.IndexOf("#")
                    shita = Strings.Left(st, a)
                    st = st.Remove(0, a) + "                    " + "　 "
                    x = x + 2
                    If ue = "0" Then
                        g3.DrawString("0", fonttype1, Brushes.Black, xx + x, yy)
                        x = x + 15
                        y = y + 1
                    ElseIf shita = "1" Then
                        g3.DrawString(ue, fonttype1, Brushes.Black, xx + x, yy)
                        x = x + ue.Length * 15
                        y = y + ue.ToString.Length
                    Else
                        If ue.ToString.Length < shita.ToString.Length Then
                            c = (shita.ToString.Length - ue.ToString.Length) * 7
                            d = xx + x + 5
                            e = 0
                            f = 0
                            o = 0
                            q = 0
                            n = 0
                            For j As Integer = 0 To ue.Length - 1
                                If ue.Substring(j, 1) = "√" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, d + c, yy - 12)
                                    f = d + 15 + 5
                                    d = d + 15 + 2
                                    e = 6
                                    q = 2
                                    xx1 = d
                                    yy1 = ue.Length - ue.IndexOf("√")
                                ElseIf ue.Substring(j, 1) = "Æ" Then
                                    g3.DrawString("+", fonttype1, Brushes.Black, d + c, yy - 14)
                                    g3.DrawString("-", fonttype1, Brushes.Black, d + c, yy - 4)
                                    d = d + 14
                                ElseIf ue.Substring(j, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, d + c + 4, yy - 12)
                                    d = d + 10
                                ElseIf ue.Substring(j, 1) >= "a" And ue.Substring(j, 1) <= "z" Then 'ｂｆｉ f't 小文字 '1文字の場合
                                    g3.DrawString(ue.Substring(j, 1), fonttype3, Brushes.Black, d + c, yy - 12 - 5 + 2)
                                    d = d + 14
                                Else
                                    g3.DrawString(ue.Substring(j, 1), fonttype1, Brushes.Black, d + c, yy - 12)
                                    d = d + 14
                                End If
                                If e = 6 Then
                                    If ue.Substring(j, 1) = "+" Or ue.Substring(j, 1) = "-" Then
                                        n = d + 5 - 14
                                    End If
                                End If
                            Next

                            ' As in gyou2, this branch's numerator overline is positioned from xx1
                            ' and yy1 rather than from f and n.
                            If ue.IndexOf("√") >= 0 Then
                                g3.DrawLine(pen1b, xx1 + c, yy - 11, xx1 + c + 15 * yy1 - 7, yy - 11) '上線
                            End If

                            For j As Integer = 0 To shita.Length - 1
                                If shita.Substring(j, 1) >= "a" And shita.Substring(j, 1) <= "z" Then

                                    g3.DrawString(shita.Substring(j, 1), fonttype3, Brushes.Black, xx + x + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                                ElseIf shita.Substring(j, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, xx + x + 5 + 15 * j, 23 + yy - 12 + 2)

                                ElseIf shita.Substring(j, 1) = "ß" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + 15 * j, 23 + yy - 8)
                                    tennbarflag = True
                                    g3.DrawLine(pen1b, xx + x + 15 + 15 * (j + 1), 25 + yy - 9, xx + x + 15 + 15 * (j + 1) + 10, 25 + yy - 9) '上線
                                ElseIf shita.Substring(j, 1) = "á" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + 15 * j, 23 + yy - 8)
                                    tennbarflag = True
                                    g3.DrawLine(pen1b, xx + x + 15 + 15 * (j + 1), 25 + yy - 9, xx + x + 15 + 15 * (j + 1) + 25, 25 + yy - 9) '上線
                                Else
                                    If tennbarflag = False Then
                                        g3.DrawString(shita.Substring(j, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * j, 23 + yy - 12)
                                        g3.DrawString(shita.Substring(j, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * j, 23 + yy - 12)
                                    Else
                                        g3.DrawString(shita.Substring(j, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * j, 23 + yy - 8)
                                    End If
                                End If

                            Next
                            b = shita.ToString.Length * 13 + 5
                            g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + b + 13, 25 + yy - 12) '下線
                            x = x + b + 7 + 5
                            y = y + shita.ToString.Length + 1
                        Else
                            c = (ue.ToString.Length - shita.ToString.Length) * 7
                            d = xx + x + 5
                            e = 0
                            f = 0
                            o = 0
                            q = 0
                            n = 0
                            For j As Integer = 0 To ue.Length - 1
                                If ue.Substring(j, 1) = "√" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, d, yy - 12)
                                    f = d + 15 + 5
                                    d = d + 15 + 2
                                    e = 6
                                    q = 2
                                ElseIf ue.Substring(j, 1) = "Æ" Then
                                    g3.DrawString("+", fonttype1, Brushes.Black, d, yy - 14)
                                    g3.DrawString("-", fonttype1, Brushes.Black, d, yy - 4)
                                    d = d + 14
                                ElseIf ue.Substring(j, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, d + 4, yy - 12)
                                    d = d + 10
                                ElseIf ue.Substring(j, 1) >= "a" And ue.Substring(j, 1) <= "z" Then 'ｂｆｉ f't 小文字 '1文字の場合
                                    g3.DrawString(ue.Substring(j, 1), fonttype3, Brushes.Black, d, yy - 12 - 5)
                                    d = d + 14
                                Else
                                    g3.DrawString(ue.Substring(j, 1), fonttype1, Brushes.Black, d, yy - 12)
                                    d = d + 14
                                End If
                                If e = 6 Then
                                    If ue.Substring(j, 1) = "+" Or ue.Substring(j, 1) = "-" Then
                                        n = d + 5 - 14
                                    End If
                                End If
                            Next
                            If e = 6 Then
                                o = d + 5
                                If o > n And n > 0 Then
                                    g3.DrawLine(pen1b, f, yy - 11, n, yy - 11) '上線
                                Else
                                    g3.DrawLine(pen1b, f, yy - 11, o, yy - 11) '上線
                                End If
                            End If

                            For j As Integer = 0 To shita.Length - 1
                                If shita.Substring(j, 1) >= "a" And shita.Substring(j, 1) <= "z" Then
                                    g3.DrawString(shita.Substring(j, 1), fonttype3, Brushes.Black, xx + x + 5 + c + q + 15 * j, 23 + yy - 12 - 5 + 0)
                                ElseIf shita.Substring(j, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, xx + x + 5 + c + q + 15 * j, 23 + yy - 12 + 2)
                                ElseIf shita.Substring(j, 1) = "ß" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + c + q + 15 * j, 23 + yy - 8)
                                    tennbarflag = True
                                    g3.DrawLine(pen1b, xx + x + 15 + c + q + 15 * (j + 1), 25 + yy - 9, xx + x + 15 + c + q + 15 * (j + 1) + 10, 25 + yy - 9) '上線
                                ElseIf shita.Substring(j, 1) = "á" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + c + q + 15 * j, 23 + yy - 8)
                                    tennbarflag = True
                                    g3.DrawLine(pen1b, xx + x + 15 + c + q + 15 * (j + 1), 25 + yy - 9, xx + x + 15 + c + q + 15 * (j + 1) + 25, 25 + yy - 9) '上線
                                Else
                                    If tennbarflag = False Then
                                        g3.DrawString(shita.Substring(j, 1), fonttype1, Brushes.Black, xx + x + 5 + c + q + 15 * j, 23 + yy - 12)
                                    Else
                                        g3.DrawString(shita.Substring(j, 1), fonttype1, Brushes.Black, xx + x + 5 + c + q + 15 * j, 23 + yy - 8)
                                    End If
                                End If

                            Next
                            b = ue.ToString.Length * 14 + 5
                            g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + b + 7 + e, 25 + yy - 12) '下線
                            x = x + b + 7 + 5 + e - 5
                            y = y + ue.ToString.Length + 1
                        End If
                    End If
                Else
                    g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + x, yy)
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        x = x + 14
                        y = y + 1
                    Else
                        If Strings.Left(st, 1) = "°" Then
                            x = x + 12
                        Else
                            x = x + 28
                        End If
                        y = y + 2
                    End If
                End If
                If henkaku = True Then
                    g3.DrawLine(pen1b, xx2, yy - 12, x + xx, yy - 12) '上線
                    henkaku = False
                End If
            End If

            ' Each wrap adds 40 to yy, so when drawing starts at y 0, img3's 600 rows hold line
            ' tops at 12, 52 and so on up to 572, fifteen lines in all.
            If y >= su * 2 Or x > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + x, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                p = x
                y = 0
                yy = yy + h
                x = 0
            End If
            st = st.Remove(0, 1)
        Next
        hg.Dispose()
        bmp.Dispose()

    End Sub

    ''' <summary>
    ''' Asks before copying. SetDataObject with True keeps the image on the clipboard after the
    ''' program exits, and nothing is copied when PictureBox1 holds no image.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        Dim ret As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If ret = Windows.Forms.DialogResult.Yes Then
            With PictureBox1
                ' PictureBoxに配置された画像を取得し、
                ' クリップボードにコピーする
                If Not .Image Is Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If

    End Sub

    ''' <summary>
    ''' Runs when this form loads, through Handles MyBase.Load, and builds the whole page before it
    ''' is shown.
    ''' </summary>
    Private Sub Form62_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' RadioButton1 on Form61 selects the bold set (fntb, fnttb, fntccb); otherwise regular
        ' text is used with the italic Latin font. This has to come before the gyou2 calls, which
        ' read fonttype1..3.
        If Form61.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        Dim x As Integer
        Dim y As Integer

        ' Copies slots 1..100 from Form61's default instance, so Form61 must already hold the
        ' questions when this form loads.
        For I = 1 To 100
            mondai(I) = Form61.mondai(I)
            moniti(I) = Form61.moniti(I)
            monstkota(I) = Form61.monstkota(I)
            monkotas(I) = Form61.monkotas(I)
        Next

        ' Clears the whole page to white first, because a new Bitmap starts fully transparent.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        ' Six slots in two columns: x is 0 or 655 and y is 10, 655 or 1300. Rows are 645 pixels
        ' apart, and the right column starts 5 pixels past the divider at 650.
        For I = 1 To 6
            Select Case I
                Case 1
                    x = 0
                    y = 10
                Case 2
                    x = 0
                    y = 655
                Case 3
                    x = 0
                    y = 1300
                Case 4
                    x = 655
                    y = 10
                Case 5
                    x = 655
                    y = 655
                Case 6
                    x = 655
                    y = 1300
            End Select
            ' The number is laid out with su 5 and the question text with su 21, 20 pixels right
            ' of the slot's origin, so each question line wraps at 42 units or 567 pixels within
            ' the 650-pixel column.
            gyou2(0 + x, 0 + y, I.ToString + ".", 5)
            ' A slot holding Nothing also counts as empty here, since VB string comparison treats
            ' Nothing as equal to "". Such slots show only their number.
            If mondai(I) <> "" Then
                gyou2(20 + x, 0 + y, mondai(I), 21)
            End If
        Next
        ' Vertical divider between the columns at x 650, running to y 1910, 25 pixels short of the
        ' bitmap's 1935 height.
        g.DrawLine(pen1b, 650, 0, 650, 1910)

        ' The print and clipboard handlers read the image back from PictureBox1.
        PictureBox1.Image = img

    End Sub

End Class
