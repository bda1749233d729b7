' Renders up to three numbered blocks of math problems, copied from Form21's arrays, onto a
' 1300×1935 bitmap that PictureBox1 shows, and lets the user print that bitmap or copy it to the
' clipboard. The load handler picks bold or regular fonts, then calls gyou2 for each block label
' and each problem line. gyou2 walks a string of one-character markup codes for exponents, tall
' brackets, roots, plus-minus and fractions, drawing each piece through the shared Graphics g and
' wrapping lines by width. gyou23 and kakko do the same work against the smaller img3 surface, and
' gkakko against g. fonttype1, fonttype2 and fonttype3 must be set before any of these drawing
' calls, since all of them read those fonts.
Imports System.Drawing.Printing
Imports System.Drawing.Text

Public Class Form22

    Dim memoryImage As Bitmap
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' img is the page surface: gyou2 and gkakko draw on it through g, Form22_Load clears it and
    ''' hands it to PictureBox1, and printing and clipboard copy read it back from there. Its 1935
    ''' px height is split into three 645 px bands, one per block.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)

    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' img3 is a separate 300×600 surface that only gyou23 and kakko draw on, through g3.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    Private fntcm As Font = New Font("Times New Roman", 23.0F)
    Private fnts As Font = New Font("ＭＳ Ｐ明朝", 16.0F)
    Private fnt As Font = New Font("ＭＳ 明朝", 20.0F)
    Private fntb As Font = New Font("ＭＳ 明朝", 20.0F, FontStyle.Bold)
    Private fntn As Font = New Font("ＭＳ 明朝", 20.0F, FontStyle.Italic)
    Private fnti As Font = New Font("ＭＳ 明朝", 20.0F, FontStyle.Italic)
    Private fntc As Font = New Font("Times New Roman", 26.0F)
    Private fntcc As New Font("Times New Roman", 22.0F, FontStyle.Italic)
    Private fntccb As New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)
    Private fntg As Font = New Font("ＭＳ 明朝", 16.0F)
    Private fntgi As Font = New Font("ＭＳ 明朝", 16.0F, FontStyle.Italic)
    Private fntge As Font = New Font("Times New Roman", 16.0F, FontStyle.Italic)
    Private fnt1 As Font = New Font("ＭＳ Ｐゴシック", 20.0F)
    Private fntt As Font = New Font("ＭＳ Ｐゴシック", 12.0F)
    Private fnttb As Font = New Font("ＭＳ Ｐゴシック", 12.0F, FontStyle.Bold)
    Private fnte As New Font("Times New Roman", 32, FontStyle.Italic)

    Private pen1b As Pen = New Pen(Color.Black, 1.0F)
    Private pen2b As Pen = New Pen(Color.Black, 2.0F)
    Private pen3b As Pen = New Pen(Color.Black, 3.0F)
    Private pen4b As Pen = New Pen(Color.Black, 4.0F)
    Private hpen As Pen = New Pen(Color.Black, 1)
    Private npen As Pen = New Pen(Color.Black, 1)
    Private pen1r As Pen = New Pen(Color.Red, 1)

    Private rnd As New Random()
    ''' <summary>
    ''' fonttype1 is the main text font, fonttype2 the small font for exponent digits and fonttype3
    ''' the italic font for Latin letters. They stay Nothing until Form22_Load assigns them, so a
    ''' drawing call made earlier would hand DrawString a Nothing font and fail.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font
    ''' <summary>
    ''' These arrays are filled only at indices 1 to 100, copied from Form21 in Form22_Load. moniti
    ''' gives the y position of each problem line within its block and mondai the markup text drawn
    ''' there. monkotas and monstkota are copied the same way.
    ''' </summary>
    Public moniti(100) As Integer, monkotas(100) As String, mondai(120) As String, monstkota(100) As String
    Public monnum As Integer
    ''' <summary>
    ''' Counts Shift_JIS bytes. gyou2 and gyou23 compare this count with the character count to tell
    ''' half-width characters (one byte each) from full-width ones (two bytes).
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length. A
    ''' negative iLength passes the test, so Substring receives a start past the end and throws.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sRight = stTarget.Substring(stTarget.Length - iLength)
        Else
            sRight = stTarget
        End If
    End Function

    ''' <summary>
    ''' Returns the first iLength characters, clamped in the same way as sRight. A negative iLength
    ''' likewise reaches Substring and throws.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sLeft = stTarget.Substring(0, iLength)
        Else
            sLeft = stTarget
        End If
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim pd As New System.Drawing.Printing.PrintDocument

        '印刷ページを描画するイベントハンドラを追加する
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        '印刷設定ダイアログを表示する
        Dim dlg As New PrintDialog
        dlg.Document = pd

        'ページ設定
        '印刷するページの設定ダイアログ
        Dim dlg2 As New PageSetupDialog
        dlg2.Document = pd
        ' Margins are in hundredths of an inch, so 150 gives 1.5 inches on each side. They are set
        ' before the dialog opens, so it starts from these values.
        dlg2.PageSettings.Margins.Top = 150
        dlg2.PageSettings.Margins.Bottom = 150
        dlg2.PageSettings.Margins.Right = 150
        dlg2.PageSettings.Margins.Left = 150
        ' Printing needs both dialogs to return OK, in this order: the print dialog first, then
        ' page setup. Cancelling either one prints nothing.
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If dlg2.ShowDialog() = Windows.Forms.DialogResult.OK Then
                pd.Print()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stretches PictureBox1.Image to fill the margin rectangle, so the 1300:1935 aspect ratio is
    ''' kept only if the margins happen to match it. The whole sheet always goes on a single page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object,
    ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        '印刷するページに描画する
        Dim rect As Rectangle = e.MarginBounds
        'イメージを指定した長方形にフィットして描画
        e.Graphics.DrawImage(PictureBox1.Image, rect)
        '印刷するページが残っているか調べる
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Draws a tall left brace on img3. A "{" is rendered into a white 30×60 bitmap, which is then
    ''' scaled into a box 30 wide and bai high at (xx-10, yy-13), so bai sets the brace's height;
    ''' bai=120 doubles the glyph. The scaled image is opaque, so it paints white over everything
    ''' under that box.
    ''' </summary>
    Public Sub kakko(xx As Integer, yy As Integer, bai As Integer)
        Dim sy As New Bitmap(30, 60)
        Dim sg As Graphics = Graphics.FromImage(sy)
        sg.FillRectangle(Brushes.White, 0, 0, 30, 60)
        sg.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(sy, xx - 10, yy - 13, 30, bai)
        sg.Dispose()
        sy.Dispose()

    End Sub
    ''' <summary>
    ''' Same brace drawing as kakko, but onto the page surface img through g.
    ''' </summary>
    Public Sub gkakko(xx As Integer, yy As Integer, bai As Integer)
        Dim sy As New Bitmap(30, 60)
        Dim sg As Graphics = Graphics.FromImage(sy)
        sg.FillRectangle(Brushes.White, 0, 0, 30, 60)
        sg.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(sy, xx - 10, yy - 13, 30, bai)
        sg.Dispose()
        sy.Dispose()

    End Sub
    Public Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim sy As New Bitmap(50, 100)
        Dim sg As Graphics = Graphics.FromImage(sy)
        Dim bold As Boolean = False
        Dim siz, s, idx, h, cp, gy, gg, flg, kks, kkp, cp2, kk2z As Integer
        Dim gy2, kk3 As Integer
        Dim za, kkd, kk, kk2 As String

        siz = 40
        yy = 12 + yy
        s = 0
        cp = 0
        ' The loop bound is fixed at the starting length. Each pass removes at least the leading
        ' character at its end. Tokens that consume more characters append spaces, so the extra
        ' passes find padding instead of an empty string.
        For i As Integer = 1 To st.Length

            ' Þ and Ý only switch bold, and draw nothing. bold is read only in fraction
            ' denominators, where it lowers characters by 4 px, and it stays set across later
            ' tokens and fractions.
            If Strings.Left(st, 1) = "Þ" Then
                bold = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                bold = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + s, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then s += 22 Else s += 15
                cp += 1
            ElseIf Strings.Left(st, 1) = "~" Then
                ' ~ and ¡ draw small exponents 3 and 4 on the text row, and ^ draws 2. Ò and Ó
                ' draw 2 and 3 raised by 12 px. Each of these advances 12 px and one unit.
                g.DrawString("3", fonttype2, Brushes.Black, xx + s + 3, yy)
                s += 12
                cp += 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, xx + s + 3, yy)
                s += 12
                cp += 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                ' Brackets are drawn into the 50×100 scratch bitmap and scaled to 50×200, doubling
                ' their height so they can span a fraction. The fill clears the previous bracket
                ' from sy. The pasted image is opaque, so it paints white over a 50×200 area of
                ' img.
                sg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                sg.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(sy, xx + s + 5, yy - 12, 50, 200)
                s += 11
                cp += 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                sg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                sg.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(sy, xx + s + 3, yy - 12, 50, 200)
                ' Closing brackets advance 14 - 5 + 3 = 12 px, against 11 px for opening ones.
                s += 14 - 5 + 3
                cp += 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                sg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                sg.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(sy, xx + s + 5, yy - 12, 50, 200)
                s += 11
                cp += 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                sg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                sg.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(sy, xx + s + 3, yy - 12, 50, 200)
                s += 14 - 5 + 3
                cp += 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' A root token &...& draws √, then its contents kkd, then an overline. The leading
                ' & is removed, the contents are cut out, and 3 plus kkd.Length+2 spaces are
                ' appended; the closing & is then dropped by the removal at the end of the pass.
                ' For "&3&", st ends as six spaces and the two remaining passes each consume one.
                ' Without a closing &, idx is -1 and Strings.Left throws.
                st = st.Remove(0, 1) & "   "
                idx = st.IndexOf("&")
                kkd = Strings.Left(st, idx)
                za = ""
                For j As Integer = 1 To kkd.Length + 2
                    za = za & " "
                Next
                st = st.Remove(0, idx) & za
                g.DrawString("√", fonttype1, Brushes.Black, xx + s + 3, yy)
                g.DrawString(kkd, fonttype1, Brushes.Black, xx + s + 3 + 19, yy)
                ' The advance is 16 px per enclosed character plus 24 for the radical, and the
                ' overline then spans the last kkd.Length*16 px. For kkd="12", s grows by 56 and
                ' the line covers the final 32 px.
                s += kkd.Length * 16 + 24
                cp += kkd.Length + 1
                g.DrawLine(pen1b, xx + s - kkd.Length * 16, yy + 1, xx + s, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                ' @...@ draws its contents with a single DrawString in fonttype1, bypassing
                ' per-character codes, and advances 16 px per character. The string is trimmed and
                ' padded as in the root case.
                st = st.Remove(0, 1) & "   "
                idx = st.IndexOf("@")
                kkd = Strings.Left(st, idx)
                za = ""
                For j As Integer = 1 To kkd.Length + 2
                    za = za & " "
                Next
                st = st.Remove(0, idx) & za
                g.DrawString(kkd, fonttype1, Brushes.Black, xx + s + 3, yy)
                s += kkd.Length * 16
                cp += kkd.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                ' Works like @...@, plus a 24×10 arc from 185° to 355°, which is its upper half,
                ' drawn above the text. Its left edge sits kkd.Length*8+8 px back from the new
                ' end, which puts it near the middle of the text.
                st = st.Remove(0, 1) & "   "
                idx = st.IndexOf("¢")
                kkd = Strings.Left(st, idx)
                za = ""
                For j As Integer = 1 To kkd.Length + 2
                    za = za & " "
                Next
                st = st.Remove(0, idx) & za
                g.DrawString(kkd, fonttype1, Brushes.Black, xx + s + 3, yy)
                s += kkd.Length * 16
                cp += kkd.Length
                g.DrawArc(pen1b, xx + s - kkd.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                ' ± is built from a + and a - drawn 10 px apart vertically.
                g.DrawString("+", fonttype1, Brushes.Black, xx + s + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + s + 3, yy + 8)
                s += 17
                cp += 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + s + 3, yy)
                s += 12
                cp += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + s + 3, yy - 12)
                s += 12
                cp += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + s + 3, yy - 12)
                s += 12
                cp += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' A fraction token #num/den# is split into kk, the text before /, and kk2, the
                ' text up to the closing #. Each cut appends spaces so the passes left over still
                ' find characters. For "#1/2#", kk="1" and kk2="2". A missing / or closing # makes
                ' idx -1, and Strings.Left throws.
                st = st.Remove(0, 1) + "  "
                idx = st.IndexOf("/")
                kk = Strings.Left(st, idx)
                st = st.Remove(0, idx + 1) + "                   　  "
                idx = st.IndexOf("#")
                kk2 = Strings.Left(st, idx)
                st = st.Remove(0, idx) + "                    　 "
                s += 2
                ' A numerator of exactly "0" prints a plain 0 and ignores the denominator. A
                ' denominator of exactly "1" prints the numerator inline at 15 px per character.
                If kk = "0" Then
                    g.DrawString("0", fonttype1, Brushes.Black, xx + s, yy)
                    s += 15
                    cp += 1
                ElseIf kk2 = "1" Then
                    g.DrawString(kk, fonttype1, Brushes.Black, xx + s, yy)
                    s += kk.Length * 15
                    cp += kk.ToString.Length
                Else
                    ' Shorter numerator: it is centred by h = 7 px per character of difference,
                    ' and the denominator starts at xx+s+5. The numerator sits 12 px above the
                    ' row's y, the denominator 11 px below it and the bar 13 px below it.
                    If kk.ToString.Length < kk2.ToString.Length Then
                        h = (kk2.ToString.Length - kk.ToString.Length) * 7
                        gy = xx + s + 5
                        flg = 0
                        gg = 0
                        kks = 0
                        cp2 = 0
                        kkp = 0
                        ' gy is the absolute x of the next numerator glyph. √ advances it 17 px, ^
                        ' 10 px and other characters 14 px. gy2 and kk3 record where the root's
                        ' content starts and how many characters run from √ to the end, for the
                        ' overline drawn next.
                        For z As Integer = 0 To kk.Length - 1
                            If kk.Substring(z, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, gy + h, yy - 12)
                                gg = gy + 15 + 5
                                gy += 15 + 2
                                flg = 6
                                cp2 = 2
                                gy2 = gy
                                kk3 = kk.Length - kk.IndexOf("√")
                            ElseIf kk.Substring(z, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, gy + h, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, gy + h, yy - 4)
                                gy += 14
                            ElseIf kk.Substring(z, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, gy + h + 4, yy - 12)
                                gy += 10
                            ElseIf kk.Substring(z, 1) >= "a" And kk.Substring(z, 1) <= "z" Then
                                g.DrawString(kk.Substring(z, 1), fonttype3, Brushes.Black, gy + h, yy - 12 - 5 + 2)
                                gy += 14
                            Else
                                g.DrawString(kk.Substring(z, 1), fonttype1, Brushes.Black, gy + h, yy - 12)
                                gy += 14
                            End If
                            If flg = 6 Then
                                If kk.Substring(z, 1) = "+" Or kk.Substring(z, 1) = "-" Then kkp = gy + 5 - 14
                            End If
                        Next
                        ' This overline runs from the root to the end of the numerator: 15 px per
                        ' character from √ onward, less 7. For "2√3", kk3 is 2 and the line is 23
                        ' px. It is drawn whenever the numerator holds a root.
                        If kk.IndexOf("√") >= 0 Then
                            g.DrawLine(pen1b, gy2 + h, yy - 11, gy2 + h + 15 * kk3 - 7, yy - 11)
                        End If
                        ' Denominator characters sit on a fixed 15 px grid from xx+s+5. ß and á
                        ' draw a √ with a 10 or 25 px overline one cell to the right, and set bold
                        ' so later denominator characters drop 4 px beneath that overline.
                        For j As Integer = 0 To kk2.Length - 1
                            If kk2.Substring(j, 1) >= "a" And kk2.Substring(j, 1) <= "z" Then
                                g.DrawString(kk2.Substring(j, 1), fonttype3, Brushes.Black, xx + s + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                            ElseIf kk2.Substring(j, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xx + s + 5 + 15 * j, 23 + yy - 12 + 2)
                            ElseIf kk2.Substring(j, 1) = "ß" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + s + 5 + 15 * j, 23 + yy - 8)
                                bold = True
                                g.DrawLine(pen1b, xx + s + 15 + 15 * (j + 1), 25 + yy - 9, xx + s + 15 + 15 * (j + 1) + 10, 25 + yy - 9)
                            ElseIf kk2.Substring(j, 1) = "á" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + s + 5 + 15 * j, 23 + yy - 8)
                                bold = True
                                g.DrawLine(pen1b, xx + s + 15 + 15 * (j + 1), 25 + yy - 9, xx + s + 15 + 15 * (j + 1) + 25, 25 + yy - 9)
                            Else
                                If bold = False Then
                                    g.DrawString(kk2.Substring(j, 1), fonttype1, Brushes.Black, xx + s + 5 + 15 * j, 23 + yy - 12)
                                    g.DrawString(kk2.Substring(j, 1), fonttype1, Brushes.Black, xx + s + 5 + 15 * j, 23 + yy - 12)
                                Else
                                    g.DrawString(kk2.Substring(j, 1), fonttype1, Brushes.Black, xx + s + 5 + 15 * j, 23 + yy - 8)
                                End If
                            End If
                        Next
                        ' Here the bar and the advance follow the denominator: kk2z is 13 px per
                        ' character plus 5. For kk2="12", kk2z=31, the bar runs from xx+s+5 to
                        ' xx+s+44 and s grows by 43; cp adds the denominator length plus one.
                        kk2z = kk2.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + s + 5, 25 + yy - 12, xx + s + kk2z + 13, 25 + yy - 12)
                        s += kk2z + 7 + 5
                        cp += kk2.ToString.Length + 1

                    Else
                        ' Numerator at least as long: the denominator is shifted right by h = 7 px
                        ' per extra numerator character, plus cp2=2 when the numerator contains a
                        ' root.
                        h = (kk.ToString.Length - kk2.ToString.Length) * 7
                        gy = xx + s + 5
                        flg = 0
                        gg = 0
                        kks = 0
                        cp2 = 0
                        kkp = 0

                        ' gg marks where the root's overline starts, 20 px right of the √ glyph.
                        ' kkp takes the position of the last + or - after the root, and kks the
                        ' end of the numerator.
                        For z As Integer = 0 To kk.Length - 1

                            If kk.Substring(z, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, gy, yy - 12)
                                gg = gy + 15 + 5
                                gy += 15 + 2
                                flg = 6
                                cp2 = 2
                            ElseIf kk.Substring(z, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, gy, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, gy, yy - 4)
                                gy += 14
                            ElseIf kk.Substring(z, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, gy + 4, yy - 12)
                                gy += 10
                            ElseIf kk.Substring(z, 1) >= "a" And kk.Substring(z, 1) <= "z" Then
                                g.DrawString(kk.Substring(z, 1), fonttype3, Brushes.Black, gy, yy - 12 - 5)
                                gy += 14
                            Else
                                g.DrawString(kk.Substring(z, 1), fonttype1, Brushes.Black, gy, yy - 12)
                                gy += 14
                            End If
                            If flg = 6 Then
                                If kk.Substring(z, 1) = "+" Or kk.Substring(z, 1) = "-" Then kkp = gy + 5 - 14
                            End If
                        Next
                        ' The overline stops at a sign after the root if there is one, and
                        ' otherwise runs to the end of the numerator. For "√3+1" with √ at gy0:
                        ' gg=gy0+20, the + leaves kkp=gy0+36 and the end gives kks=gy0+64, so the
                        ' line covers only the 3.
                        If flg = 6 Then
                            kks = gy + 5
                            If kks > kkp And kkp > 0 Then
                                g.DrawLine(pen1b, gg, yy - 11, kkp, yy - 11)
                            Else
                                g.DrawLine(pen1b, gg, yy - 11, kks, yy - 11)
                            End If
                        End If
                        ' Same denominator codes as the other branch, offset by h+cp2 so the
                        ' denominator is centred under the wider numerator.
                        For j As Integer = 0 To kk2.Length - 1
                            If kk2.Substring(j, 1) >= "a" And kk2.Substring(j, 1) <= "z" Then
                                g.DrawString(kk2.Substring(j, 1), fonttype3, Brushes.Black, xx + s + 5 + h + cp2 + 15 * j, 23 + yy - 12 - 5 + 2)
                            ElseIf kk2.Substring(j, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xx + s + 5 + h + cp2 + 15 * j, 23 + yy - 12 + 2)
                            ElseIf kk2.Substring(j, 1) = "ß" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + s + 5 + h + cp2 + 15 * j, 23 + yy - 8)
                                bold = True
                                g.DrawLine(pen1b, xx + s + 15 + h + cp2 + 15 * (j + 1), 25 + yy - 9, xx + s + 15 + h + cp2 + 15 * (j + 1) + 10, 25 + yy - 9)
                            ElseIf kk2.Substring(j, 1) = "á" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + s + 5 + h + cp2 + 15 * j, 23 + yy - 8)
                                bold = True
                                g.DrawLine(pen1b, xx + s + 15 + h + cp2 + 15 * (j + 1), 25 + yy - 9, xx + s + 15 + h + cp2 + 15 * (j + 1) + 25, 25 + yy - 9)
                            Else
                                If bold = False Then
                                    g.DrawString(kk2.Substring(j, 1), fonttype1, Brushes.Black, xx + s + 5 + h + cp2 + 15 * j, 23 + yy - 12)
                                Else
                                    g.DrawString(kk2.Substring(j, 1), fonttype1, Brushes.Black, xx + s + 5 + h + cp2 + 15 * j, 23 + yy - 8)
                                End If
                            End If
                        Next
                        ' Here the width follows the numerator: kk2z is 14 px per character plus
                        ' 5, and a root adds flg=6 to both the bar and the advance. For kk="12"
                        ' without a root, kk2z=33, the bar runs from xx+s+5 to xx+s+40 and s grows
                        ' by 40.
                        kk2z = kk.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + s + 5, 25 + yy - 12, xx + s + kk2z + 7 + flg, 25 + yy - 12)
                        s += kk2z + 7 + 5 + flg - 5
                        cp += kk.ToString.Length + 1
                    End If
                End If

            Else
                ' Any other character is drawn as it stands. If its Shift_JIS byte count equals
                ' its length, it is half-width: 14 px and one unit. Otherwise it is full-width: 28
                ' px and two units, except ° which advances only 12 px but still counts two units.
                g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + s, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    s += 14
                    cp += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        s += 12
                    Else
                        s += 28
                    End If
                    cp += 2
                End If
            End If
            ' When the line is full and the next character is 。，,｡, that mark is drawn at the end
            ' of this line so no line starts with it. Appending a space and removing the current
            ' character here, together with the removal at the end of the pass, consumes both
            ' characters while keeping the string long enough for the passes left.
            If cp >= su * 2 Or s > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + s, yy)
                    st += " "
                    st = st.Remove(0, 1)
                End If
                h = s
                cp = 0
                yy += siz
                s = 0
            End If
            ' Drops the character just handled. Multi-character tokens have already cut their
            ' bodies, so their closing marker is what this removes.
            st = st.Remove(0, 1)
        Next
        sg.Dispose()
        sy.Dispose()

    End Sub

    ''' <summary>
    ''' Same markup and wrapping as gyou2, drawn onto img3 through g3. Its letter test covers a to
    ''' z. There is no Þ/Ý toggle and no ß or á root in denominators, so those characters print as
    ''' plain text. Letters in a wider numerator sit 2 px lower than in gyou2.
    ''' </summary>
    Public Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim sy As New Bitmap(50, 100)
        Dim sg As Graphics = Graphics.FromImage(sy)
        Dim siz, s, idx, h, cp, gy, gg, flg, kks, kkp, cp2, kk2z As Integer
        Dim za, kkd, kk, kk2 As String
        Dim gy2, kk3 As Integer

        siz = 40
        yy = 12 + yy
        s = 0
        cp = 0
        For i As Integer = 1 To st.Length

            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + s, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then s += 22 Else s += 15
                cp += 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + s + 3, yy)
                s += 12
                cp += 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fonttype2, Brushes.Black, xx + s + 3, yy)
                s += 12
                cp += 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                sg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                sg.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(sy, xx + s + 5, yy - 12, 50, 200)
                s += 11
                cp += 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                sg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                sg.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(sy, xx + s + 3, yy - 12, 50, 200)
                s += 14 - 5 + 3
                cp += 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                sg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                sg.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(sy, xx + s + 5, yy - 12, 50, 200)
                s += 11
                cp += 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                sg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                sg.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(sy, xx + s + 3, yy - 12, 50, 200)
                s += 14 - 5 + 3
                cp += 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) & "   "
                idx = st.IndexOf("&")
                kkd = Strings.Left(st, idx)
                za = ""
                For j As Integer = 1 To kkd.Length + 2
                    za = za & " "
                Next
                st = st.Remove(0, idx) & za
                g3.DrawString("√", fonttype1, Brushes.Black, xx + s + 3, yy)
                g3.DrawString(kkd, fonttype1, Brushes.Black, xx + s + 3 + 19, yy)
                s += kkd.Length * 16 + 24
                cp += kkd.Length + 1
                g3.DrawLine(pen1b, xx + s - kkd.Length * 16, yy + 1, xx + s, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                idx = st.IndexOf("@")
                kkd = Strings.Left(st, idx)
                za = ""
                For j As Integer = 1 To kkd.Length + 2
                    za = za & " "
                Next
                st = st.Remove(0, idx) & za
                g3.DrawString(kkd, fonttype1, Brushes.Black, xx + s + 3, yy)
                s += kkd.Length * 16
                cp += kkd.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                idx = st.IndexOf("¢")
                kkd = Strings.Left(st, idx)
                za = ""
                For j As Integer = 1 To kkd.Length + 2
                    za = za & " "
                Next
                st = st.Remove(0, idx) & za
                g3.DrawString(kkd, fonttype1, Brushes.Black, xx + s + 3, yy)
                s += kkd.Length * 16
                cp += kkd.Length
                g3.DrawArc(pen1b, xx + s - kkd.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, xx + s + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + s + 3, yy + 8)
                s += 17
                cp += 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + s + 3, yy)
                s += 12
                cp += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + s + 3, yy - 12)
                s += 12
                cp += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + s + 3, yy - 12)
                s += 12
                cp += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' Fraction parsing and its padding follow gyou2. Denominators here treat only
                ' letters specially and keep the unshifted 23 px offset.
                st = st.Remove(0, 1) + "  "
                idx = st.IndexOf("/")
                kk = Strings.Left(st, idx)
                st = st.Remove(0, idx + 1) + "                   　  "
                idx = st.IndexOf("#")
                kk2 = Strings.Left(st, idx)
                st = st.Remove(0, idx) + "                    　 "
                s += 2
                If kk = "0" Then
                    g3.DrawString("0", fonttype1, Brushes.Black, xx + s, yy)
                    s += 15
                    cp += 1
                ElseIf kk2 = "1" Then
                    g3.DrawString(kk, fonttype1, Brushes.Black, xx + s, yy)
                    s += kk.Length * 15
                    cp += kk.ToString.Length
                Else
                    If kk.ToString.Length < kk2.ToString.Length Then
                        h = (kk2.ToString.Length - kk.ToString.Length) * 7
                        gy = xx + s + 5
                        flg = 0
                        gg = 0
                        kks = 0
                        cp2 = 0
                        kkp = 0
                        For z As Integer = 0 To kk.Length - 1
                            If kk.Substring(z, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, gy + h, yy - 12)
                                gg = gy + 15 + 5
                                gy += 15 + 2
                                flg = 6
                                cp2 = 2
                                gy2 = gy
                                kk3 = kk.Length - kk.IndexOf("√")
                            ElseIf kk.Substring(z, 1) = "Æ" Then
                                g3.DrawString("+", fonttype1, Brushes.Black, gy + h, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, gy + h, yy - 4)
                                gy += 14
                            ElseIf kk.Substring(z, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, gy + h + 4, yy - 12)
                                gy += 10
                            ElseIf kk.Substring(z, 1) >= "a" And kk.Substring(z, 1) <= "z" Then
                                g3.DrawString(kk.Substring(z, 1), fonttype3, Brushes.Black, gy + h, yy - 12 - 5 + 2)
                                gy += 14
                            Else
                                g3.DrawString(kk.Substring(z, 1), fonttype1, Brushes.Black, gy + h, yy - 12)
                                gy += 14
                            End If
                            If flg = 6 Then
                                If kk.Substring(z, 1) = "+" Or kk.Substring(z, 1) = "-" Then kkp = gy + 5 - 14
                            End If
                        Next
                        ' Numerator overline, 15 px per character from √ onward, less 7, as in
                        ' gyou2.
                        If kk.IndexOf("√") >= 0 Then
                            g3.DrawLine(pen1b, gy2 + h, yy - 11, gy2 + h + 15 * kk3 - 7, yy - 11)
                        End If
                        For j As Integer = 0 To kk2.Length - 1
                            If kk2.Substring(j, 1) >= "a" And kk2.Substring(j, 1) <= "z" Then
                                g3.DrawString(kk2.Substring(j, 1), fonttype3, Brushes.Black, xx + s + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(kk2.Substring(j, 1), fonttype1, Brushes.Black, xx + s + 5 + 15 * j, 23 + yy - 12)
                            End If
                        Next
                        kk2z = kk2.ToString.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + s + 5, 25 + yy - 12, xx + s + kk2z + 13, 25 + yy - 12)
                        s += kk2z + 7 + 5
                        cp += kk2.ToString.Length + 1

                    Else
                        h = (kk.ToString.Length - kk2.ToString.Length) * 7
                        gy = xx + s + 5
                        flg = 0
                        gg = 0
                        kks = 0
                        cp2 = 0
                        kkp = 0

                        For z As Integer = 0 To kk.Length - 1

                            If kk.Substring(z, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, gy, yy - 12)
                                gg = gy + 15 + 5
                                gy += 15 + 2
                                flg = 6
                                cp2 = 2
                            ElseIf kk.Substring(z, 1) = "Æ" Then
                                g3.DrawString("+", fonttype1, Brushes.Black, gy, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, gy, yy - 4)
                                gy += 14
                            ElseIf kk.Substring(z, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, gy + 4, yy - 12)
                                gy += 10
                            ElseIf kk.Substring(z, 1) >= "a" And kk.Substring(z, 1) <= "z" Then
                                g3.DrawString(kk.Substring(z, 1), fonttype3, Brushes.Black, gy, yy - 12 - 5 + 2)
                                gy += 14
                            Else
                                g3.DrawString(kk.Substring(z, 1), fonttype1, Brushes.Black, gy, yy - 12)
                                gy += 14
                            End If
                            If flg = 6 Then
                                If kk.Substring(z, 1) = "+" Or kk.Substring(z, 1) = "-" Then kkp = gy + 5 - 14
                            End If
                        Next
                        If flg = 6 Then
                            kks = gy + 5
                            If kks > kkp And kkp > 0 Then
                                g3.DrawLine(pen1b, gg, yy - 11, kkp, yy - 11)
                            Else
                                g3.DrawLine(pen1b, gg, yy - 11, kks, yy - 11)
                            End If
                        End If
                        For j As Integer = 0 To kk2.Length - 1
                            If kk2.Substring(j, 1) >= "a" And kk2.Substring(j, 1) <= "z" Then
                                g3.DrawString(kk2.Substring(j, 1), fonttype3, Brushes.Black, xx + s + 5 + h + cp2 + 15 * j, 23 + yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(kk2.Substring(j, 1), fonttype1, Brushes.Black, xx + s + 5 + h + cp2 + 15 * j, 23 + yy - 12)
                            End If
                        Next
                        kk2z = kk.ToString.Length * 14 + 5
                        g3.DrawLine(pen1b, xx + s + 5, 25 + yy - 12, xx + s + kk2z + 7 + flg, 25 + yy - 12)
                        s += kk2z + 7 + 5 + flg - 5
                        cp += kk.ToString.Length + 1
                    End If
                End If

            Else
                g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + s, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    s += 14
                    cp += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        s += 12
                    Else
                        s += 28
                    End If
                    cp += 2
                End If
            End If
            ' Line wrapping and handling of trailing punctuation, as in gyou2, applied to img3.
            If cp >= su * 2 Or s > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + s, yy)
                    st += " "
                    st = st.Remove(0, 1)
                End If
                h = s
                cp = 0
                yy += siz
                s = 0
            End If
            st = st.Remove(0, 1)
        Next
        sg.Dispose()
        sy.Dispose()
    End Sub
    ''' <summary>
    ''' Asks before copying. SetDataObject with True keeps the image on the clipboard after the
    ''' application exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？",
                            "",
                            MessageBoxButtons.YesNo,
                            MessageBoxIcon.Information)

        If result = DialogResult.Yes Then
            With PictureBox1
                If .Image IsNot Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    Private Sub Form22_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim f, d As Integer
        ' Form21's RadioButton1 selects the bold set for all three font roles; otherwise the
        ' regular set is used.
        If Form21.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        ' Copies entries 1 to 100 from Form21 once, while the form loads, so Form21 must already
        ' hold its values. Later changes on Form21 do not reach this form.
        For j As Integer = 1 To 100
            mondai(j) = Form21.mondai(j)
            moniti(j) = Form21.moniti(j)
            monstkota(j) = Form21.monstkota(j)
            monkotas(j) = Form21.monkotas(j)
        Next

        ' Clears the page to white. gyou2 draws only glyphs and lines, and a new Bitmap starts
        ' transparent, so without this fill the background would not be white.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        ' Three blocks, each owning 20 entries and a 645 px band. Block gg uses entries
        ' (gg-1)*20+1 to gg*20 and adds d to each y, so block 2 reads entries 21 to 40 at y+645.
        ' Three bands of 645 px fill the 1935 px height.
        For gg As Integer = 1 To 3
            Select Case gg
                Case 1
                    f = 0
                    d = 0
                Case 2
                    f = 0
                    d = 645
                Case 3
                    f = 0
                    d = 1290
            End Select

            ' The block label "1.", "2." or "3." is drawn at the left edge, at the y of the
            ' block's first entry, with su=5. The problem text starts 20 px to its right and wraps
            ' at su=45.
            gyou2(0 + f, moniti(1 + (gg - 1) * 20) + d, gg.ToString + ".", 5)

            ' With RadioButton40 checked, entries 1 to 19 of the block are drawn and empty ones
            ' are skipped. Otherwise only entry 20 is drawn, without that emptiness check.
            If Form21.RadioButton40.Checked = True Then
                For jj As Integer = 1 To 19
                    If mondai(jj + (gg - 1) * 20) <> "" Then
                        gyou2(20 + f, moniti(jj + (gg - 1) * 20) + d, mondai(jj + (gg - 1) * 20), 45)
                    End If
                Next
            Else
                gyou2(20 + f, moniti(20 + (gg - 1) * 20) + d, mondai(20 + (gg - 1) * 20), 45)
            End If
        Next gg
        ' PictureBox1 shows img itself. Printing and the clipboard copy both read it back through
        ' PictureBox1.Image.
        PictureBox1.Image = img

    End Sub
End Class
