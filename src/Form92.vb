''' <summary>
''' Renders a page of up to five math problems into a 1300 by 1935 bitmap, shows it in PictureBox1,
''' and lets the user print it or copy it to the clipboard. On load it copies the problem strings
''' and position numbers from Form91 and picks a bold or regular font set from Form91's
''' RadioButton1. Problems 1 to 4 go into a two-by-two grid and problem 5 goes below it, each drawn
''' by gyou2. gyou2 walks a string one character at a time, draws fractions, roots, powers and
''' brackets from marker characters, and wraps lines by width. gyou23 and kakko do the same kind of
''' drawing onto the smaller img3 through g3, while printing and copying both read
''' PictureBox1.Image, so they only see what Load put there.
''' </summary>
Public Class Form92
    Dim memoryImage As Bitmap
    ''' <summary>
    ''' Public bitmap and Graphics that other forms can draw on; the page that Load builds and
    ''' PictureBox1 shows is img below, not this one.
    ''' </summary>
    Public canvas As Bitmap = New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)

    ''' <summary>
    ''' The page bitmap: gyou2 and gkakko draw on it through g, and Load clears it to white and then
    ''' hands it to PictureBox1. Its 1300 px width holds two 650 px columns of problems.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)

    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)

    ''' <summary>
    ''' Narrower target that gyou23 and kakko draw on through g3; anything placed past x 300 or y
    ''' 600 falls outside it and is clipped.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)

    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)

    ''' <summary>
    ''' Load replaces pic with Form91.pic before drawing, so this 600 by 600 blank is only a
    ''' default; pg stays tied to the blank bitmap made here, not to the one Load assigns.
    ''' </summary>
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)


    ''' <summary>
    ''' Of these fonts, Load copies fntb, fnttb and fntccb, or fnt, fntt and fntcc, into fonttype1
    ''' to fonttype3, and kakko and gkakko draw their brace with fntc; the renderers never name a
    ''' font directly.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23)

    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Italic Or FontStyle.Bold)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnttb As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' pen1b draws every rule the renderers make: fraction bars, root overlines, the arc mark and
    ''' the column divider.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    Dim rnd As New Random

    ''' <summary>
    ''' Problem data copied from Form91 in Load, for indices 1 to 100 only. mondai holds the
    ''' marked-up problem strings and moniti holds numbers used as vertical offsets, wrap width and
    ''' picture placement for problem 5. Problems 1 to 4 read mondai(1), (11), (21) and (31), and
    ''' problem 5 reads mondai(61) to (80).
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(120) As String
    Public monstkota(100) As String
    Public monnum As Integer

    ''' <summary>
    ''' Set once in Load: fonttype1 for ordinary text and brackets, fonttype2 for the small exponent
    ''' digits, fonttype3 for italic Latin letters. gyou2 and gyou23 read them, so neither may run
    ''' before Load has set them.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font

    ''' <summary>
    ''' Counts the bytes the string takes in Shift_JIS. gyou2 compares this with the character count
    ''' to tell a half-width character (one byte, such as "A") from a full-width one (two bytes,
    ''' such as a Japanese kana), which gets twice the width and twice the wrap count.
    ''' </summary>
    Public Shared Function LenB(stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, e.g. sRight("abcde", 2) gives "de"; a length longer
    ''' than the string returns the whole string, while a negative length makes Substring start past
    ''' the end and throw.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String

        ' iLength > stTarget.Length の場合は、stTarget を戻す
        If iLength > stTarget.Length Then
            Return stTarget
        End If
        Return stTarget.Substring(stTarget.Length - iLength)

    End Function

    ''' <summary>
    ''' Returns the first iLength characters, e.g. sLeft("abcde", 2) gives "ab", or the whole string
    ''' when iLength is too long; a negative iLength throws from Substring.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' iLength > stTarget.Length の場合は、stTarget を戻す
        If iLength > stTarget.Length Then
            Return stTarget
        End If
        Return stTarget.Substring(0, iLength)

    End Function

    ''' <summary>
    ''' Prints the page shown in PictureBox1: a new PrintDocument is wired to pd_PrintPage, and both
    ''' the print dialog and the page setup dialog are given that same document, so the printer
    ''' chosen in the first and the margins set in the second apply to one job.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'プリントドキュメントオブジェクトのインスタンスを作成
        Dim pd As New System.Drawing.Printing.PrintDocument()
        'PrintPageイベントハンドラを追加
        AddHandler pd.PrintPage, New System.Drawing.Printing.PrintPageEventHandler(AddressOf pd_PrintPage)

        '印刷ダイアログのインスタンスを作成
        Dim dlg As New PrintDialog()
        'ダイアログボックスにPrintDocumentを設定
        dlg.Document = pd

        'ページレイアウトダイアログボックスの作成
        Dim psdlg As New PageSetupDialog()
        ' Sharing pd lets the page setup dialog edit the PageSettings that Print uses. The margins
        ' set next are in hundredths of an inch, so 150 is 1.5 inches per side; they become the
        ' dialog's starting values and bound the area pd_PrintPage draws into.
        psdlg.Document = pd

        '余白の大きさを変更
        psdlg.PageSettings.Margins.Top = 150
        psdlg.PageSettings.Margins.Bottom = 150
        psdlg.PageSettings.Margins.Right = 150
        psdlg.PageSettings.Margins.Left = 150

        'ダイアログを表示する
        If dlg.ShowDialog() = DialogResult.OK Then
            ' Printing runs only when both the print dialog and this page setup dialog return OK;
            ' cancelling either one drops the job without printing anything.
            If psdlg.ShowDialog() = DialogResult.OK Then
                '印刷
                pd.Print()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws the whole page image stretched into MarginBounds; width and height are fitted
    ''' independently, so the 1300 by 1935 proportions follow the paper and margins rather than
    ''' being kept. One page is printed per job.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim rectDest As Rectangle = e.MarginBounds

        '余白に合わせて画像を印刷
        e.Graphics.DrawImage(PictureBox1.Image, rectDest)
        '印刷するページが複数あるかどうか。
        e.HasMorePages = False

    End Sub

    ''' <summary>
    ''' Draws a tall "{" on g3: the brace is first drawn in a 30 by 60 white bitmap, then scaled to
    ''' 30 wide and bai tall at (xx - 10, yy - 13), so one glyph can span several text lines; bai =
    ''' 120, for example, doubles its height. The white background is pasted too and covers that box
    ''' on img3.
    ''' </summary>
    Sub kakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img0 As New Bitmap(30, 60)
        Dim g0 As Graphics = Graphics.FromImage(img0)
        g0.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g0.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(img0, xx - 10, yy - 13, 30, bai)
        ' A new bitmap and Graphics are made on every call, so both are disposed here to release
        ' their GDI+ resources.
        g0.Dispose()
        img0.Dispose()

    End Sub
    ''' <summary>
    ''' Same stretched brace as kakko, but pasted onto the page bitmap through g instead of img3.
    ''' </summary>
    Sub gkakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img0 As New Bitmap(30, 60)
        Dim g0 As Graphics = Graphics.FromImage(img0)
        g0.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g0.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(img0, xx - 10, yy - 13, 30, bai)
        g0.Dispose()
        img0.Dispose()

    End Sub
    ''' <summary>
    ''' Draws the marked-up string st on the page through g, starting at (xx, yy). It runs exactly
    ''' st.Length passes; each pass handles the first character of st and then removes one character
    ''' at the bottom of the loop. Markers that own a body (&amp;…&amp;, @…@, ¢…¢, #r/s#) are
    ''' handled in one pass, cut their body out of st and append spaces, and those spaces are later
    ''' drawn as blank advance. x is the pen offset from xx in pixels and moz a width count for
    ''' wrapping: 1 per half-width, 2 per full-width character.
    ''' </summary>
    Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim x As Integer
        Dim r As String
        Dim s As String
        Dim rr As String

        ' Scratch bitmap for the stretched brackets and radical: each use clears it to white,
        ' draws one glyph, and pastes it enlarged onto the page.
        Dim img0 As New Bitmap(50, 100)

        Dim g0 As Graphics = Graphics.FromImage(img0)

        Dim a, b As String
        Dim aa, bb, cc As Integer
        Dim a0, c, d, f2, wd, rx As Integer
        Dim center, center2, sx As Integer
        ' np lowers denominator text by 4 px to sit beside a drawn √ and stays set across passes
        ' until a "Ý" clears it. np2 asks for an overline from sx once the next item handled by
        ' the final Else branch has been drawn.
        Dim np As Boolean = False
        Dim np2 As Boolean = False
        ' Line height: each wrap moves yy down 40 px.
        Dim yo As Integer = 40
        ' Moving yy down 12 px lets numerators, raised powers and overlines, which are drawn at yy
        ' - 12, start at the caller's y instead of above it.
        yy = 12 + yy
        x = 0
        Dim moz As Integer = 0
        ' The pass count is fixed here because st is rewritten inside the loop; it must be read
        ' before the first pass.
        Dim kaz As Integer = st.Length
        Dim j2 As Integer
        For j As Integer = 1 To kaz

            ' "Þ" and "Ý" draw nothing and take no width; they only switch np on and off, though
            ' the wrap test below still runs for their pass.
            If Strings.Left(st, 1) = "Þ" Then
                np = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                np = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, j) < "{" Then
                ' A first character from a to z is drawn in the italic letter font 4 px above
                ' plain text; "m" and "w" get 22 px of advance, other letters 15 px.
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + x, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15
                End If
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                ' "~" and "¡" draw a small 3 or 4 in fonttype2 at the text top, like the "^"
                ' square further down, each with a 12 px advance.
                g.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "Í" Then 'カッコ左
                ' The bracket glyph is drawn into img0 at a negative x to trim its left side, then
                ' pasted at 50 by 200, twice its height, from 12 px above yy, so it reaches down
                ' beside a stacked fraction's denominator. The pasted block is opaque white, so it
                ' depends on text to its right and below being drawn after it.
                g0.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g0.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img0, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then 'カッコ右
                g0.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g0.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(img0, xx + x + 3, yy - 12, 50, 200)
                ' Closing brackets advance 12 px (14 - 5 + 3), one more than opening ones.
                x = x + 14 - 5 + 3
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then '大かっこ左
                g0.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g0.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img0, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then '大かっこ右
                g0.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g0.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(img0, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' "&body&" draws a √ and then the body under an overline. Trace for "&ab&"
                ' starting at x = 0: the √ moves x to 19, each letter adds 18 so x ends at 55, and
                ' the overline runs from 55 - 2 * 16 + 10 = 33 to 60 along the top of the text.
                st = st.Remove(0, 1) + "   "
                cc = st.IndexOf("&")
                a = Strings.Left(st, cc)
                rr = ""
                ' This branch uses one pass but consumes body length + 2 characters, since st is
                ' cut to start at the closing & that the loop-end Remove discards. It appends 3 +
                ' body length + 2 spaces so the remaining passes still find characters to remove.
                For i As Integer = 1 To a.Length + 2
                    rr = rr + " "
                Next
                st = st.Remove(0, cc) + rr
                g.DrawString("√", fonttype1, Brushes.Black, xx + x + 3, yy)
                x = x + 19
                moz = moz + 1
                b = a
                ' Body characters are laid out in this same pass: letters 18 px, "^" as a small 2
                ' of 10 px, characters from "'" through "9" (digits and signs such as +, - and /)
                ' 15 px, anything else 23 px. Each adds 1 to moz regardless of byte width.
                For i As Integer = 1 To a.Length
                    If Strings.Left(b, 1) >= "a" And Strings.Left(b, j) < "{" Then
                        g.DrawString(Strings.Left(b, 1), fonttype3, Brushes.Black, xx + x, yy - 6 + 3)
                        If Strings.Left(b, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            x = x + 18
                        Else
                            x = x + 18
                        End If
                        moz = moz + 1
                    ElseIf Strings.Left(b, 1) = "^" Then
                        g.DrawString("2", fonttype2, Brushes.Black, xx + x, yy)
                        x = x + 10
                        moz = moz + 1
                    ElseIf Strings.Left(b, 1) >= "'" And Strings.Left(b, 1) < ":" Then
                        g.DrawString(Strings.Left(b, 1), fonttype1, Brushes.Black, xx + x, yy - 6 + 7)
                        x = x + 15
                        moz = moz + 1
                    Else
                        g.DrawString(Strings.Left(b, 1), fonttype1, Brushes.Black, xx + x, yy - 6 + 7)
                        x = x + 23
                        moz = moz + 1
                    End If

                    b = b.Remove(0, 1)
                Next i
                g.DrawLine(pen1b, xx + x - a.Length * 16 + 10, yy + 1, xx + x + 5, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then 'アンダーライン2
                ' "@text@" draws the body in a single DrawString call and advances 16 px and 1
                ' wrap unit per character, whatever its byte width; padding works as for "&".
                st = st.Remove(0, 1) + "   "
                cc = st.IndexOf("@")
                a = Strings.Left(st, cc)
                rr = ""
                For i As Integer = 1 To a.Length + 2
                    rr = rr + " "
                Next
                st = st.Remove(0, cc) + rr
                g.DrawString(a, fonttype1, Brushes.Black, xx + x + 3, yy)
                x = x + a.Length * 16
                moz = moz + a.Length
            ElseIf Strings.Left(st, 1) = "¢" Then 'アンダーライン2
                ' "¢text¢" draws the body like "@" and adds a small arc above it; the 185 to 355
                ' degree sweep of the 24 by 10 ellipse keeps its upper half. For a two-character
                ' body starting at x0, the text begins at x0 + 3, x ends at x0 + 32, and the arc
                ' is centred on x0 + 20.
                st = st.Remove(0, 1) + "   "
                cc = st.IndexOf("¢")
                a = Strings.Left(st, cc)
                rr = ""
                For i As Integer = 1 To a.Length + 2
                    rr = rr + " "
                Next
                st = st.Remove(0, cc) + rr

                g.DrawString(a, fonttype1, Brushes.Black, xx + x + 3, yy)

                x = x + a.Length * 16
                moz = moz + a.Length
                g.DrawArc(pen1b, xx + x - a.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then '±
                ' "Æ" stacks a + over a - 10 px apart to form one plus-minus sign 17 px wide.
                g.DrawString("+", fonttype1, Brushes.Black, xx + x + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + x + 3, yy + 8)
                x = x + 17
                moz = moz + 1

            ElseIf Strings.Left(st, 1) = "^" Then '２乗
                ' "^" draws a small 2 level with the text top, while "Ò" and "Ó" draw 2 and 3
                ' raised 12 px, the height at which numerators are drawn.
                g.DrawString("2", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then '２乗上
                g.DrawString("2", fonttype2, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then '３乗
                g.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "¶" Then '√a分数
                ' "¶" draws a √ stretched to 180 px tall so it spans both rows of a fraction, then
                ' blanks an 8 by 12 patch near its upper right. It sets np2 and sx so that an
                ' overline at yy - 12 runs from sx to the pen once the next item reaching the
                ' final Else branch (a fraction or plain character) is drawn; items from earlier
                ' branches in between leave np2 pending.
                g0.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g0.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img0, xx + x + 5, yy - 12, 50, 180)
                g.FillRectangle(Brushes.White, xx + x + 17, yy - 12, 8, 12)
                x = x + 13
                moz = moz + 1
                np2 = True
                sx = xx + x + 3
            Else
                ' "#r/s#" is a fraction with numerator r and denominator s; both are cut out of
                ' st, which is padded with spaces, one of them full-width, to keep the pass count
                ' covered. A numerator of "0" prints just 0, and a denominator of "1" prints r
                ' inline at 15 px per character. Otherwise the numerator is drawn at yy - 12 and
                ' the denominator 23 px lower with a bar between.
                If Strings.Left(st, 1) = "#" Then '分数
                    st = st.Remove(0, 1) + "  "
                    ' cc is the position of "/"; if it is missing IndexOf gives -1 and
                    ' Strings.Left with a negative length throws, so the markup must include the
                    ' "/" and likewise the closing "#".
                    cc = st.IndexOf("/")

                    r = Strings.Left(st, cc)
                    st = st.Remove(0, cc + 1) + "                   　  "
                    cc = st.IndexOf("#")

                    s = Strings.Left(st, cc)
                    st = st.Remove(0, cc) + "                    　 "
                    x = x + 2
                    If r = "0" Then

                        g.DrawString("0", fonttype1, Brushes.Black, xx + x, yy)
                        x = x + 15
                        moz = moz + 1
                    Else

                        If s = "1" Then
                            g.DrawString(r, fonttype1, Brushes.Black, xx + x, yy)
                            x = x + r.Length * 15
                            moz = moz + r.ToString.Length
                        ElseIf r.ToString.Length < s.ToString.Length Then
                            ' Numerator shorter than denominator: the numerator is shifted right
                            ' by a0 = 7 px per missing character to centre it, and the denominator
                            ' is drawn at a fixed 15 px pitch. For "#1/12#", a0 = 7, the bar runs
                            ' from x + 5 to x + 44 relative to xx, and x advances 43 after the 2
                            ' added above.
                            a0 = (s.ToString.Length - r.ToString.Length) * 7
                            bb = xx + x + 5
                            c = 0
                            rx = 0
                            d = 0
                            f2 = 0
                            aa = 0
                            For jj As Integer = 0 To r.Length - 1

                                ' A √ records center, just past the glyph, and center2, the count
                                ' of characters from the √ to the end of r, which size the
                                ' overline drawn after this loop.
                                If r.Substring(jj, 1) = "√" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, bb + a0, yy - 12)
                                    rx = bb + 15 + 5
                                    bb = bb + 15 + 2
                                    c = 6
                                    f2 = 2
                                    center = bb
                                    center2 = r.Length - r.IndexOf("√")
                                ElseIf r.Substring(jj, 1) = "Æ" Then '±
                                    g.DrawString("+", fonttype1, Brushes.Black, bb + a0, yy - 14)
                                    g.DrawString("-", fonttype1, Brushes.Black, bb + a0, yy - 4)
                                    bb = bb + 14
                                ElseIf r.Substring(jj, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, bb + a0 + 4, yy - 12)
                                    bb = bb + 10
                                ElseIf r.Substring(jj, 1) >= "a" And r.Substring(jj, 1) <= "z" Then
                                    ' Numerator letters use the italic font 3 px above the other
                                    ' numerator text; the small 2 for "^" advances 10 px, every
                                    ' other character 14 px.
                                    g.DrawString(r.Substring(jj, 1), fonttype3, Brushes.Black, bb + a0, yy - 12 - 5 + 2)
                                    bb = bb + 14
                                Else
                                    g.DrawString(r.Substring(jj, 1), fonttype1, Brushes.Black, bb + a0, yy - 12)
                                    bb = bb + 14
                                End If
                                If c = 6 Then
                                    If r.Substring(jj, 1) = "+" Or r.Substring(jj, 1) = "-" Then
                                        aa = bb + 5 - 14
                                    End If
                                End If
                            Next
                            ' When the numerator holds a √, the overline starts after the
                            ' radical. It spans 15 px per character from the √ to the end, less 7.
                            If r.IndexOf("√") >= 0 Then g.DrawLine(pen1b, center + a0, yy - 11, center + a0 + 15 * center2 - 7, yy - 11)


                            For jj As Integer = 0 To s.Length - 1

                                If s.Substring(jj, 1) >= "a" And s.Substring(jj, 1) <= "z" Then
                                    g.DrawString(s.Substring(jj, 1), fonttype3, Brushes.Black, xx + x + 5 + 15 * jj, 23 + yy - 12 - 5 + 2)
                                ElseIf s.Substring(jj, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, xx + x + 5 + 15 * jj, 23 + yy - 12 + 2)
                                ElseIf s.Substring(jj, 1) = "ß" Then
                                    ' "ß" and "á" in the denominator draw a √ 4 px lower than
                                    ' plain denominator text, add an overline 10 or 25 px long
                                    ' starting 25 px right of the √, and set np. The rest of this
                                    ' denominator and of later fractions then also drops 4 px
                                    ' until a "Ý" clears np.
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + 15 * jj, 23 + yy - 8)
                                    np = True
                                    g.DrawLine(pen1b, xx + x + 15 + 15 * (jj + 1), 25 + yy - 9, xx + x + 15 + 15 * (jj + 1) + 10, 25 + yy - 9)
                                ElseIf s.Substring(jj, 1) = "á" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + 15 * jj, 23 + yy - 8)
                                    np = True
                                    g.DrawLine(pen1b, xx + x + 15 + 15 * (jj + 1), 25 + yy - 9, xx + x + 15 + 15 * (jj + 1) + 25, 25 + yy - 9)
                                Else
                                    If np = False Then
                                        g.DrawString(s.Substring(jj, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * jj, 23 + yy - 12)
                                        g.DrawString(s.Substring(jj, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * jj, 23 + yy - 12)
                                    Else
                                        g.DrawString(s.Substring(jj, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * jj, 23 + yy - 8)
                                    End If
                                End If
                            Next
                            ' Bar width follows the denominator at 13 px per character plus 5, and
                            ' the pen moves past it with 12 px to spare; moz counts the
                            ' denominator length plus 1.
                            wd = s.ToString.Length * 13 + 5
                            g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + wd + 13, 25 + yy - 12)
                            x = x + wd + 7 + 5

                            moz = moz + (s.ToString.Length) + 1
                        Else

                            ' Numerator at least as long as denominator: the denominator is
                            ' shifted right by a0 = 7 px per extra numerator character, and the
                            ' numerator is drawn unshifted from xx + x + 5.
                            a0 = (r.ToString.Length - s.ToString.Length) * 7
                            bb = xx + x + 5
                            c = 0
                            rx = 0
                            d = 0
                            f2 = 0
                            aa = 0
                            For jj As Integer = 0 To r.Length - 1

                                ' A √ sets c = 6, widening the bar and the advance by 6 px, and f2
                                ' = 2, nudging the denominator right; rx marks where the overline
                                ' begins, 20 px past the √.
                                If r.Substring(jj, 1) = "√" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, bb, yy - 12)
                                    rx = bb + 15 + 5
                                    bb = bb + 15 + 2
                                    c = 6
                                    f2 = 2
                                ElseIf r.Substring(jj, 1) = "Æ" Then '±
                                    g.DrawString("+", fonttype1, Brushes.Black, bb, yy - 14)
                                    g.DrawString("-", fonttype1, Brushes.Black, bb, yy - 4)
                                    bb = bb + 14
                                ElseIf r.Substring(jj, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, bb + 4, yy - 12)
                                    bb = bb + 10
                                ElseIf r.Substring(jj, 1) >= "a" And r.Substring(jj, 1) <= "z" Then
                                    g.DrawString(r.Substring(jj, 1), fonttype3, Brushes.Black, bb, yy - 12 - 5)
                                    bb = bb + 14
                                Else
                                    g.DrawString(r.Substring(jj, 1), fonttype1, Brushes.Black, bb, yy - 12)
                                    bb = bb + 14
                                End If
                                ' After a √, each + or - moves aa to just before that sign, so the
                                ' overline ends at the last sign instead of running over the whole
                                ' numerator.
                                If c = 6 Then
                                    If r.Substring(jj, 1) = "+" Or r.Substring(jj, 1) = "-" Then
                                        aa = bb + 5 - 14
                                    End If
                                End If
                            Next
                            ' The overline ends at aa when a sign followed the √, otherwise at d,
                            ' 5 px past the last character. Trace for "√3+1" from bb0: rx = bb0 +
                            ' 20, the + puts aa at bb0 + 36, and d = bb0 + 64, so the line covers
                            ' only the 3.
                            If c = 6 Then
                                d = bb + 5
                                If d > aa And aa > 0 Then
                                    g.DrawLine(pen1b, rx, yy - 11, aa, yy - 11)
                                Else
                                    g.DrawLine(pen1b, rx, yy - 11, d, yy - 11)
                                End If
                            End If


                            For jj As Integer = 0 To s.Length - 1

                                If s.Substring(jj, 1) >= "a" And s.Substring(jj, 1) <= "z" Then
                                    g.DrawString(s.Substring(jj, 1), fonttype3, Brushes.Black, xx + x + 5 + a0 + f2 + 15 * jj, 23 + yy - 12 - 5 + 0)
                                ElseIf s.Substring(jj, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, xx + x + 5 + a0 + f2 + 15 * jj, 23 + yy - 12 + 2)
                                ElseIf s.Substring(jj, 1) = "ß" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + a0 + f2 + 15 * jj, 23 + yy - 8)
                                    np = True
                                    g.DrawLine(pen1b, xx + x + 15 + a0 + f2 + 15 * (jj + 1), 25 + yy - 9, xx + x + 15 + a0 + f2 + 15 * (jj + 1) + 10, 25 + yy - 9)
                                ElseIf s.Substring(jj, 1) = "á" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + a0 + f2 + 15 * jj, 23 + yy - 8)
                                    np = True
                                    g.DrawLine(pen1b, xx + x + 15 + a0 + f2 + 15 * (jj + 1), 25 + yy - 9, xx + x + 15 + a0 + f2 + 15 * (jj + 1) + 25, 25 + yy - 9)
                                Else
                                    If np = False Then
                                        g.DrawString(s.Substring(jj, 1), fonttype1, Brushes.Black, xx + x + 5 + a0 + f2 + 15 * jj, 23 + yy - 12)
                                    Else
                                        g.DrawString(s.Substring(jj, 1), fonttype1, Brushes.Black, xx + x + 5 + a0 + f2 + 15 * jj, 23 + yy - 8)
                                    End If
                                End If
                            Next
                            ' Bar width follows the numerator at 14 px per character plus 5,
                            ' widened by c after a √. The advance wd + 7 + c leaves the pen at the
                            ' bar's end; "#12/5#" gives wd = 33, so x grows by 40 besides the 2
                            ' added earlier.
                            wd = r.ToString.Length * 14 + 5
                            g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + wd + 7 + c, 25 + yy - 12)

                            x = x + wd + 7 + 5 + c - 5

                            moz = moz + (r.ToString.Length) + 1
                        End If
                    End If
                Else
                    ' Plain characters: a half-width one (as many Shift_JIS bytes as characters)
                    ' takes 14 px and 1 wrap unit, a full-width one 28 px and 2 units. "°" is
                    ' double-byte there, yet it is given only 12 px while still counting 2.
                    g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + x, yy)
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        x = x + 14
                        moz = moz + 1
                    Else
                        If Strings.Left(st, 1) = "°" Then
                            x = x + 12
                        Else
                            x = x + 28
                        End If
                        moz = moz + 2
                    End If

                End If
                ' Completes a pending "¶" radical: the overline runs from sx to the current pen
                ' position, so it covers whatever this branch just drew.
                If np2 = True Then
                    g.DrawLine(pen1b, sx, yy - 12, x + xx, yy - 12)
                    np2 = False
                End If
            End If

            ' Wrap test after every pass: the line breaks once moz reaches 2 * su or x passes 27 *
            ' su pixels. With su = 21, as Load uses for problems 1 to 4, that is 42 units (21
            ' full-width characters) or 567 px.
            If moz >= su * 2 Or x > 27 * su Then
                ' If the next character is a period or comma mark, it is drawn at the end of this
                ' line instead of starting the next one. Appending a space and removing one
                ' character here, plus the loop-end removal, drops both the current character and
                ' the mark while keeping enough length for the remaining passes.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + x, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                j2 = x
                moz = 0
                ' The next line starts 40 px lower, back at the left edge xx.
                yy = yy + yo
                x = 0
            End If
            ' Every pass removes exactly one character, so the padding added by the marker
            ' branches is what keeps st from running empty before kaz passes are done.
            st = st.Remove(0, 1)

        Next j
        g0.Dispose()
        img0.Dispose()
    End Sub
    ''' <summary>
    ''' Same markup, pixel metrics and wrapping as gyou2, but every glyph, bracket and rule goes to
    ''' img3 through g3 instead of the page bitmap; the two methods only stay alike if a layout
    ''' change is made in both.
    ''' </summary>
    Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim x As Integer
        Dim r As String
        Dim s As String
        Dim rr As String

        Dim img0 As New Bitmap(50, 100)

        Dim g0 As Graphics = Graphics.FromImage(img0)

        Dim a, b As String
        Dim aa, bb, cc As Integer
        Dim a0, c, d, f2, wd, rx As Integer
        Dim center, center2, sx As Integer
        Dim np As Boolean = False
        Dim np2 As Boolean = False
        Dim yo As Integer = 40
        ' As in gyou2, yy moves down 12 px so parts drawn at yy - 12 start at the given y.
        yy = 12 + yy
        x = 0
        Dim moz As Integer = 0
        Dim kaz As Integer = st.Length
        Dim j2 As Integer
        ' Pass count fixed from the starting length; the marker branches pad st so each remaining
        ' pass still has a character to remove.
        For j As Integer = 1 To kaz

            If Strings.Left(st, 1) = "Þ" Then
                np = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                np = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, j) < "{" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + x, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15
                End If
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "Í" Then 'カッコ左
                g0.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g0.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(img0, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then 'カッコ右
                g0.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g0.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(img0, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then '大かっこ左
                g0.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g0.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(img0, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then '大かっこ右
                g0.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g0.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(img0, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' "&body&" square root: the √ takes 19 px, the body is laid out in this same pass,
                ' and the overline is placed from an estimated body width of 16 px per character.
                st = st.Remove(0, 1) + "   "
                cc = st.IndexOf("&")
                a = Strings.Left(st, cc)
                rr = ""
                For i As Integer = 1 To a.Length + 2
                    rr = rr + " "
                Next
                st = st.Remove(0, cc) + rr
                g3.DrawString("√", fonttype1, Brushes.Black, xx + x + 3, yy)
                x = x + 19
                moz = moz + 1
                b = a
                For i As Integer = 1 To a.Length
                    If Strings.Left(b, 1) >= "a" And Strings.Left(b, j) < "{" Then
                        g3.DrawString(Strings.Left(b, 1), fonttype3, Brushes.Black, xx + x, yy - 6 + 3)
                        If Strings.Left(b, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            x = x + 18
                        Else
                            x = x + 18
                        End If
                        moz = moz + 1
                    ElseIf Strings.Left(b, 1) = "^" Then
                        g3.DrawString("2", fonttype2, Brushes.Black, xx + x, yy)
                        x = x + 10
                        moz = moz + 1
                    ElseIf Strings.Left(b, 1) >= "'" And Strings.Left(b, 1) < ":" Then
                        g3.DrawString(Strings.Left(b, 1), fonttype1, Brushes.Black, xx + x, yy - 6 + 7)
                        x = x + 15
                        moz = moz + 1
                    Else
                        g3.DrawString(Strings.Left(b, 1), fonttype1, Brushes.Black, xx + x, yy - 6 + 7)
                        x = x + 23
                        moz = moz + 1
                    End If

                    b = b.Remove(0, 1)
                Next i
                g3.DrawLine(pen1b, xx + x - a.Length * 16 + 10, yy + 1, xx + x + 5, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then 'アンダーライン2
                st = st.Remove(0, 1) + "   "
                cc = st.IndexOf("@")
                a = Strings.Left(st, cc)
                rr = ""
                For i As Integer = 1 To a.Length + 2
                    rr = rr + " "
                Next
                st = st.Remove(0, cc) + rr
                g3.DrawString(a, fonttype1, Brushes.Black, xx + x + 3, yy)
                x = x + a.Length * 16
                moz = moz + a.Length
            ElseIf Strings.Left(st, 1) = "¢" Then 'アンダーライン2
                st = st.Remove(0, 1) + "   "
                cc = st.IndexOf("¢")
                a = Strings.Left(st, cc)
                rr = ""
                For i As Integer = 1 To a.Length + 2
                    rr = rr + " "
                Next
                st = st.Remove(0, cc) + rr

                g3.DrawString(a, fonttype1, Brushes.Black, xx + x + 3, yy)

                x = x + a.Length * 16
                moz = moz + a.Length
                g3.DrawArc(pen1b, xx + x - a.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then '±
                g3.DrawString("+", fonttype1, Brushes.Black, xx + x + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + x + 3, yy + 8)
                x = x + 17
                moz = moz + 1

            ElseIf Strings.Left(st, 1) = "^" Then '２乗
                g3.DrawString("2", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then '２乗上
                g3.DrawString("2", fonttype2, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then '３乗
                g3.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                moz = moz + 1
            ElseIf Strings.Left(st, 1) = "¶" Then '√a分数
                ' "¶" leaves np2 set, so its overline is drawn at the end of the next pass that
                ' reaches the final Else branch.
                g0.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g0.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(img0, xx + x + 5, yy - 12, 50, 180)
                g3.FillRectangle(Brushes.White, xx + x + 17, yy - 12, 8, 12)
                x = x + 13
                moz = moz + 1
                np2 = True
                sx = xx + x + 3
            Else
                ' Fraction "#r/s#": the same three layouts as gyou2, chosen by r = "0", s = "1",
                ' or which of r and s is longer.
                If Strings.Left(st, 1) = "#" Then '分数
                    st = st.Remove(0, 1) + "  "
                    cc = st.IndexOf("/")

                    r = Strings.Left(st, cc)
                    st = st.Remove(0, cc + 1) + "                   　  "
                    cc = st.IndexOf("#")

                    s = Strings.Left(st, cc)
                    st = st.Remove(0, cc) + "                    　 "
                    x = x + 2
                    If r = "0" Then

                        g3.DrawString("0", fonttype1, Brushes.Black, xx + x, yy)
                        x = x + 15
                        moz = moz + 1
                    Else

                        If s = "1" Then
                            g3.DrawString(r, fonttype1, Brushes.Black, xx + x, yy)
                            x = x + r.Length * 15
                            moz = moz + r.ToString.Length
                        ElseIf r.ToString.Length < s.ToString.Length Then
                            a0 = (s.ToString.Length - r.ToString.Length) * 7
                            bb = xx + x + 5
                            c = 0
                            rx = 0
                            d = 0
                            f2 = 0
                            aa = 0
                            For jj As Integer = 0 To r.Length - 1

                                If r.Substring(jj, 1) = "√" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, bb + a0, yy - 12)
                                    rx = bb + 15 + 5
                                    bb = bb + 15 + 2
                                    c = 6
                                    f2 = 2
                                    center = bb
                                    center2 = r.Length - r.IndexOf("√")
                                ElseIf r.Substring(jj, 1) = "Æ" Then '±
                                    g3.DrawString("+", fonttype1, Brushes.Black, bb + a0, yy - 14)
                                    g3.DrawString("-", fonttype1, Brushes.Black, bb + a0, yy - 4)
                                    bb = bb + 14
                                ElseIf r.Substring(jj, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, bb + a0 + 4, yy - 12)
                                    bb = bb + 10
                                ElseIf r.Substring(jj, 1) >= "a" And r.Substring(jj, 1) <= "z" Then
                                    g3.DrawString(r.Substring(jj, 1), fonttype3, Brushes.Black, bb + a0, yy - 12 - 5 + 2)
                                    bb = bb + 14
                                Else
                                    g3.DrawString(r.Substring(jj, 1), fonttype1, Brushes.Black, bb + a0, yy - 12)
                                    bb = bb + 14
                                End If
                                If c = 6 Then
                                    If r.Substring(jj, 1) = "+" Or r.Substring(jj, 1) = "-" Then
                                        aa = bb + 5 - 14
                                    End If
                                End If
                            Next
                            If r.IndexOf("√") >= 0 Then g3.DrawLine(pen1b, center + a0, yy - 11, center + a0 + 15 * center2 - 7, yy - 11)


                            For jj As Integer = 0 To s.Length - 1

                                If s.Substring(jj, 1) >= "a" And s.Substring(jj, 1) <= "z" Then
                                    g3.DrawString(s.Substring(jj, 1), fonttype3, Brushes.Black, xx + x + 5 + 15 * jj, 23 + yy - 12 - 5 + 2)
                                ElseIf s.Substring(jj, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, xx + x + 5 + 15 * jj, 23 + yy - 12 + 2)
                                ElseIf s.Substring(jj, 1) = "ß" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + 15 * jj, 23 + yy - 8)
                                    np = True
                                    g3.DrawLine(pen1b, xx + x + 15 + 15 * (jj + 1), 25 + yy - 9, xx + x + 15 + 15 * (jj + 1) + 10, 25 + yy - 9)
                                ElseIf s.Substring(jj, 1) = "á" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + 15 * jj, 23 + yy - 8)
                                    np = True
                                    g3.DrawLine(pen1b, xx + x + 15 + 15 * (jj + 1), 25 + yy - 9, xx + x + 15 + 15 * (jj + 1) + 25, 25 + yy - 9)
                                Else
                                    If np = False Then
                                        g3.DrawString(s.Substring(jj, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * jj, 23 + yy - 12)
                                        g3.DrawString(s.Substring(jj, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * jj, 23 + yy - 12)
                                    Else
                                        g3.DrawString(s.Substring(jj, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * jj, 23 + yy - 8)
                                    End If
                                End If
                            Next
                            wd = s.ToString.Length * 13 + 5
                            g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + wd + 13, 25 + yy - 12)
                            x = x + wd + 7 + 5

                            moz = moz + (s.ToString.Length) + 1
                        Else

                            a0 = (r.ToString.Length - s.ToString.Length) * 7
                            bb = xx + x + 5
                            c = 0
                            rx = 0
                            d = 0
                            f2 = 0
                            aa = 0
                            For jj As Integer = 0 To r.Length - 1

                                If r.Substring(jj, 1) = "√" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, bb, yy - 12)
                                    rx = bb + 15 + 5
                                    bb = bb + 15 + 2
                                    c = 6
                                    f2 = 2
                                ElseIf r.Substring(jj, 1) = "Æ" Then '±
                                    g3.DrawString("+", fonttype1, Brushes.Black, bb, yy - 14)
                                    g3.DrawString("-", fonttype1, Brushes.Black, bb, yy - 4)
                                    bb = bb + 14
                                ElseIf r.Substring(jj, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, bb + 4, yy - 12)
                                    bb = bb + 10
                                ElseIf r.Substring(jj, 1) >= "a" And r.Substring(jj, 1) <= "z" Then
                                    g3.DrawString(r.Substring(jj, 1), fonttype3, Brushes.Black, bb, yy - 12 - 5)
                                    bb = bb + 14
                                Else
                                    g3.DrawString(r.Substring(jj, 1), fonttype1, Brushes.Black, bb, yy - 12)
                                    bb = bb + 14
                                End If
                                If c = 6 Then
                                    If r.Substring(jj, 1) = "+" Or r.Substring(jj, 1) = "-" Then
                                        aa = bb + 5 - 14
                                    End If
                                End If
                            Next
                            If c = 6 Then
                                d = bb + 5
                                If d > aa And aa > 0 Then
                                    g3.DrawLine(pen1b, rx, yy - 11, aa, yy - 11)
                                Else
                                    g3.DrawLine(pen1b, rx, yy - 11, d, yy - 11)
                                End If
                            End If


                            For jj As Integer = 0 To s.Length - 1

                                If s.Substring(jj, 1) >= "a" And s.Substring(jj, 1) <= "z" Then
                                    g3.DrawString(s.Substring(jj, 1), fonttype3, Brushes.Black, xx + x + 5 + a0 + f2 + 15 * jj, 23 + yy - 12 - 5 + 0)
                                ElseIf s.Substring(jj, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, xx + x + 5 + a0 + f2 + 15 * jj, 23 + yy - 12 + 2)
                                ElseIf s.Substring(jj, 1) = "ß" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + a0 + f2 + 15 * jj, 23 + yy - 8)
                                    np = True
                                    g3.DrawLine(pen1b, xx + x + 15 + a0 + f2 + 15 * (jj + 1), 25 + yy - 9, xx + x + 15 + a0 + f2 + 15 * (jj + 1) + 10, 25 + yy - 9)
                                ElseIf s.Substring(jj, 1) = "á" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + a0 + f2 + 15 * jj, 23 + yy - 8)
                                    np = True
                                    g3.DrawLine(pen1b, xx + x + 15 + a0 + f2 + 15 * (jj + 1), 25 + yy - 9, xx + x + 15 + a0 + f2 + 15 * (jj + 1) + 25, 25 + yy - 9)
                                Else
                                    If np = False Then
                                        g3.DrawString(s.Substring(jj, 1), fonttype1, Brushes.Black, xx + x + 5 + a0 + f2 + 15 * jj, 23 + yy - 12)
                                    Else
                                        g3.DrawString(s.Substring(jj, 1), fonttype1, Brushes.Black, xx + x + 5 + a0 + f2 + 15 * jj, 23 + yy - 8)
                                    End If
                                End If
                            Next
                            wd = r.ToString.Length * 14 + 5
                            g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + wd + 7 + c, 25 + yy - 12)

                            x = x + wd + 7 + 5 + c - 5

                            moz = moz + (r.ToString.Length) + 1
                        End If
                    End If
                Else
                    g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + x, yy)
                    ' Width by Shift_JIS byte count: 14 px for a one-byte character, 28 px for a
                    ' two-byte one, 12 px for °.
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        x = x + 14
                        moz = moz + 1
                    Else
                        If Strings.Left(st, 1) = "°" Then
                            x = x + 12
                        Else
                            x = x + 28
                        End If
                        moz = moz + 2
                    End If

                End If
                If np2 = True Then
                    g3.DrawLine(pen1b, sx, yy - 12, x + xx, yy - 12)
                    np2 = False
                End If
            End If

            ' Same wrap rule as gyou2: break when moz reaches 2 * su or x exceeds 27 * su, with a
            ' following 。 ， , or ｡ pulled up onto the end of the line.
            If moz >= su * 2 Or x > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + x, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                j2 = x
                moz = 0
                yy = yy + yo
                x = 0
            End If
            st = st.Remove(0, 1)

        Next j
        g0.Dispose()
        img0.Dispose()

    End Sub

    ''' <summary>
    ''' Asks Yes or No, and on Yes puts the page image on the clipboard; passing True asks the
    ''' clipboard to keep the data after the application exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick

        Dim result As DialogResult = MessageBox.Show(
                     "クリックボードにコピーしますか？", "",
                     MessageBoxButtons.YesNo,
                     MessageBoxIcon.Information)
        If result = DialogResult.Yes Then
            With PictureBox1
                If .Image IsNot Nothing Then
                    'クリップボードにコピー
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With

            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Builds the page once when the form loads. Form91 must already hold its data, since the font
    ''' choice, problem strings, offsets and picture are all read from it here before any drawing.
    ''' </summary>
    Private Sub Form92_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' RadioButton1 on Form91 selects the bold set (fntb, fnttb, fntccb); otherwise the regular
        ' set is used.
        If Form91.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        Dim x1, y1 As Integer
        ' Only indices 1 to 100 are copied; index 0 and mondai(101) to (120) keep their default
        ' values.
        For i As Integer = 1 To 100
            mondai(i) = Form91.mondai(i)
            moniti(i) = Form91.moniti(i)
            monstkota(i) = Form91.monstkota(i)
            monkotas(i) = Form91.monkotas(i)
        Next
        pic = Form91.pic
        ' The page is filled white first because text only paints its glyph pixels, and a new
        ' Bitmap starts out transparent.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)

        ' Problems 1 to 4 fill a 2 by 2 grid at x 0 or 655 and y 10 or 655. Each gets its number
        ' drawn with su = 5 and its text 20 px to the right with su = 21, read from mondai(1 + (i
        ' - 1) * 10); for i = 3 that is mondai(21) at (20, 655). An empty or Nothing text skips
        ' the call, leaving only the number.
        For i As Integer = 1 To 4
            Select Case i
                Case 1
                    x1 = 0
                    y1 = 10
                Case 2
                    x1 = 655
                    y1 = 10
                Case 3
                    x1 = 0
                    y1 = 655
                Case 4
                    x1 = 655
                    y1 = 655
            End Select
            gyou2(0 + x1, 0 + y1, i.ToString + ".", 5)
            If mondai(1 + (i - 1) * 10) <> "" Then gyou2(20 + x1, 0 + y1, mondai(1 + (i - 1) * 10), 21)
        Next
        ' Problem 5 sits below the grid, starting at y 1300.
        x1 = 0
        y1 = 1300
        ' The picture is drawn only when moniti(78) or moniti(79), its x and y offset from (0,
        ' 1300), is non-zero; a non-zero moniti(77) makes it a square of that size, otherwise
        ' DrawImage's default size is used. It is drawn before the text so the text lands over it.
        If moniti(78) <> 0 Or moniti(79) <> 0 Then
            If moniti(77) <> 0 Then
                g.DrawImage(pic, moniti(78) + x1, moniti(79) + y1, moniti(77), moniti(77))
            Else
                g.DrawImage(pic, moniti(78) + x1, moniti(79) + y1)
            End If
        End If
        gyou2(0 + x1, 0 + y1, "5.", 5)
        ' With RadioButton40 checked, problem 5 has several lines: mondai(61) at the top, then
        ' mondai(62) to (79) each at its own y offset moniti(62) to (79), wrapped at moniti(80)
        ' when that is non-zero and at 45 otherwise. Otherwise the single string mondai(80) is
        ' drawn with su = 45.
        If Form91.RadioButton40.Checked Then
            If mondai(61) <> "" Then gyou2(20 + x1, 0 + y1, mondai(61), 45)
            For i As Integer = 2 To 19
                If mondai(i + 60) <> "" Then
                    If moniti(80) <> 0 Then
                        If mondai(i + 60) <> "" Then gyou2(20 + x1, moniti(i + 60) + y1, mondai(i + 60), moniti(80))
                    Else
                        If mondai(i + 60) <> "" Then gyou2(20 + x1, moniti(i + 60) + y1, mondai(i + 60), 45)
                    End If
                End If
            Next

        Else
            If mondai(80) <> "" Then gyou2(20 + x1, 0 + y1, mondai(80), 45)
        End If

        ' A 1 px rule at x = 650 separates the two columns of problems 1 to 4 and stops at y 1250,
        ' above problem 5.
        g.DrawLine(pen1b, 650, 0, 650, 1250)
        ' Giving img to PictureBox1 makes it the image that pd_PrintPage prints and the click
        ' handler copies.
        PictureBox1.Image = img
    End Sub

End Class
