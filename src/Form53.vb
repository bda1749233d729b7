' Builds a printable sheet of three problems from data held on Form51, shows a scaled copy, and
' lets the user print it or copy it to the clipboard. On load, Form53_Load picks a font set and
' copies the per-problem text and layout numbers. For each of three vertical bands it then draws
' an optional picture and calls gyou2 for the number label, the main text, the extra lines and the
' answer. gyou2 reads marker characters in a string to draw fractions, roots, brackets and small
' digits, wrapping by width, all onto the large img bitmap through g. The finished img is shrunk
' onto canvas for PictureBox1, while Button1 prints img itself at full resolution, and gyou23 and
' kakko do the same kind of drawing aimed at img3.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Drawing.Printing


Public Class Form53
    Dim memoryImage As Bitmap
    ''' <summary>
    ''' Display bitmap for PictureBox1. Load shrinks the whole 1300x1935 sheet into it, and 610/1300
    ''' and 908/1935 are both about 0.469, so the sheet keeps its proportions on screen.
    ''' </summary>
    Public canvas As New Bitmap(610, 908)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Full-size sheet that gyou2, gkakko and Load draw on through g. pd_PrintPage prints this
    ''' bitmap rather than canvas, so printed output uses the full resolution. Its height of 1935 is
    ''' exactly three 645-pixel problem bands.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)


    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)

    ''' <summary>
    ''' Target of gyou23 and kakko through g3. The sheet that is shown and printed is built from img
    ''' only.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)

    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)

    ''' <summary>
    ''' Holds the picture for the current problem. On each pass Load points it at one of Form51's
    ''' g4can images, replacing the bitmap created here.
    ''' </summary>
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    ''' <summary>
    ''' Font pool. Load copies either the bold trio or the regular trio of these into fonttype1-3,
    ''' while the root code in gyou2 uses fnt, fntcc and fntt directly, whichever trio was chosen.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)  '文字設定
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)  '文字設定
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)  '文字設定
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)
    Dim fntgb As New Font("ＭＳ 明朝", 16, FontStyle.Bold)
    Dim fntgeb As New Font("Times New Roman", 16, FontStyle.Bold Or FontStyle.Italic)
    Dim fnttb As New Font("ＭＳ Ｐゴシック", 9, FontStyle.Bold)
    Dim fntg As New Font("ＭＳ 明朝", 16)  '文字設定
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)  '文字設定
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)  '文字設定
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' pen1b draws every fraction bar, root overline and arc in the renderers.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    ''ａ●○Ａ＠◎■
    Dim rnd As New System.Random()
    ''' <summary>
    ''' Layout numbers per problem, in blocks of 20 starting at 1 + (k-1)*20 for problem k. Slot 1
    ''' is the y of the main text and slots 2-19 the y of the extra lines. Slot 16 equal to 1 hides
    ''' the answer, slot 17 is the image size, slots 18-19 are its x and y, and slot 20 is the wrap
    ''' count for extra lines when an image is placed. Slots 16-19 are also read as y positions when
    ''' the matching extra lines have text. Example: problem 2 uses indices 21-40.
    ''' </summary>
    Public moniti(0 To 100) As Integer
    ''' <summary>
    ''' Answer text. Only the first slot of each 20-slot block is read, and it is drawn after "答え ".
    ''' </summary>
    Public monkotas(0 To 100) As String
    ''' <summary>
    ''' Extra text lines. Slots 2-19 of each block are drawn when non-empty, at the y given by the
    ''' same slot of moniti.
    ''' </summary>
    Public monstkota(0 To 100) As String
    ''' <summary>
    ''' Main problem text. Load reads slot 1 or slot 20 of each block, depending on
    ''' Form51.RadioButton40.
    ''' </summary>
    Public mondai(0 To 121) As String
    Public monnum As Integer
    ''' <summary>
    ''' Fonts used by gyou2 and gyou23: fonttype1 for ordinary characters and fractions, fonttype2
    ''' for the small digits, fonttype3 for lowercase letters. They are Nothing until Form53_Load
    ''' assigns them, and DrawString needs a non-null font, so the renderers must not run before
    ''' that.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font

    ''' <summary>
    ''' Counts the Shift_JIS bytes of a string, which gives its width in half-width units: "A" gives
    ''' 1, and a full-width kana or kanji gives 2. gyou2 compares this count with the character
    ''' count to tell half-width characters from full-width ones.
    ''' </summary>
    Shared Function LenB(ByVal stTarget As String) As Integer
        '半角単位で文字列の長さを返す
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
        '全角=2 半角=1 として返す
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length.
    ''' For example, sRight("abcde", 2) is "de" and sRight("ab", 5) is "ab". A negative iLength
    ''' pushes Substring's start past the end, and Substring throws.
    ''' </summary>
    Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        '文字列の右側から取り出す
        '右側からiLengthの長さの文字列を返す
        If Not iLength > stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength exceeds its length;
    ''' sLeft("abcde", 2) is "ab". A negative iLength makes Substring throw.
    ''' </summary>
    Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        '文字列の左側から取り出す
        '左側からiLengthの長さの文字列を返す
        If Not iLength > stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Prints img on one page. The print dialog chooses the printer, then the page setup dialog
    ''' shows the same PrintDocument's settings. Printing happens only if both dialogs return OK, so
    ''' cancelling either one prints nothing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim pdc As New System.Drawing.Printing.PrintDocument()
        ' イベントハンドラを追加
        AddHandler pdc.PrintPage, AddressOf pd_PrintPage
        ' PrintDialogを表示するには追加する必要がある
        Dim pdia As New PrintDialog()
        pdia.Document = pdc

        Dim psdia As New PageSetupDialog()
        psdia.Document = pdc
        ' Margins are in hundredths of an inch, so 150 gives 1.5 inches on every side. Unless the
        ' user changes them in the page setup dialog, they define e.MarginBounds, the box that
        ' pd_PrintPage fills.
        psdia.PageSettings.Margins.Top = 150
        psdia.PageSettings.Margins.Bottom = 150
        psdia.PageSettings.Margins.Right = 150
        psdia.PageSettings.Margins.Left = 150
        ' ダイアログを表示して、OKと判定されたばあいのみ、印刷する
        If pdia.ShowDialog() = DialogResult.OK Then
            ' 印刷
            If psdia.ShowDialog() = DialogResult.OK Then
                ' Print raises PrintPage, which the handler attached above sends to pd_PrintPage.
                pdc.Print()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stretches the whole 1300x1935 sheet into the margin rectangle, scaling width and height
    ''' independently. The proportions therefore change if that box is not close to 1300:1935.
    ''' Setting HasMorePages to False ends the job after this page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim ss As Rectangle = e.MarginBounds

        ' 印刷するデータを作成する
        e.Graphics.DrawImage(img, ss)
        ' 1ページのみにするためにはHasMorePages に false を設定する必要がある
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Draws a "{" in fntc into a 30x60 white bitmap, then stretches it onto img3 at (xx-10, yy-13)
    ''' to a height of bai, so one brace can span several lines. The white fill makes the whole
    ''' 30-by-bai box opaque over anything beneath it. The temporary bitmap and its Graphics are
    ''' disposed on each call.
    ''' </summary>
    Sub kakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img3w As New Bitmap(30, 60)
        Dim g3w As Graphics = Graphics.FromImage(img3w)
        g3w.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g3w.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(img3w, xx - 10, yy - 13, 30, bai)
        g3w.Dispose()
        img3w.Dispose()
    End Sub
    ''' <summary>
    ''' Same brace drawing as kakko, but onto img through g, the bitmap that is shown and printed.
    ''' </summary>
    Sub gkakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img3w As New Bitmap(30, 60)
        Dim g3w As Graphics = Graphics.FromImage(img3w)
        g3w.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g3w.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(img3w, xx - 10, yy - 13, 30, bai)
        g3w.Dispose()
        img3w.Dispose()
    End Sub

    ''' <summary>
    ''' Renders a marked-up string st at (xx, yy) onto img, wrapping by width. Each pass handles the
    ''' first character of st and removes it at the end of the pass. The For bound is fixed at entry
    ''' to the original length, so constructs that consume several characters append spaces to keep
    ''' st from emptying before the last pass. hst is the pen's x offset from xx in pixels, hsu the
    ''' width used on the current line in half-width units, and su the line width in full-width
    ''' characters.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        ' Scratch bitmap for the tall brackets: each bracket is drawn into this 50x100 image and
        ' then stretched onto img at double height.
        Dim img3w As New Bitmap(50, 100)
        Dim g3w As Graphics = Graphics.FromImage(img3w)

        Dim hst As Integer
        Dim hsu As Integer
        Dim h As Integer
        Dim ibun As Integer
        Dim san As Boolean = False
        ' Line pitch: each wrap moves yy down by 40 pixels.
        Dim myou As Integer = 40 '30
        Dim i As Integer
        Dim kk As Integer
        ' Shifts the baseline 12 pixels down, so numerators, which are drawn at yy-12, start at
        ' the y the caller passed.
        yy = 12 + yy
        hst = 0
        hsu = 0
        Dim bunbo As String
        Dim bunshi As String
        Dim bunmojisu As Integer
        Dim bunmojisu2 As Integer
        Dim x As Integer
        Dim ls As Integer
        Dim le As Integer
        Dim ff As Integer
        Dim hx As Integer
        Dim rootx As Integer
        Dim rootlen As Integer
        Dim st3 As String
        Dim st4 As String
        Dim st5 As String
        For i = 1 To st.Length
            ' "Þ" and "Ý" switch san, which only changes where fraction denominators are placed.
            ' They draw nothing and take no width.
            If Strings.Left(st, 1) = "Þ" Then
                san = True

            ElseIf Strings.Left(st, 1) = "Ý" Then
                san = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then
                ' Lowercase letters use the italic fonttype3, 4 pixels above the line's y. They
                ' take 15 pixels, or 22 for the wider m and w.
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + hst, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    hst = hst + 22
                Else
                    hst = hst + 15
                End If
                hsu += 1

            ElseIf Strings.Left(st, 1) = "~" Then
                ' "~" draws a small "3" on the line itself, unlike "Ó" below, which raises it by
                ' 12 pixels.
                g.DrawString("3", fonttype2, Brushes.Black, xx + hst + 3, yy)
                hst = hst + 12
                hsu += 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                ' Brackets are drawn into the white scratch image and stretched from 50x100 to
                ' 50x200, doubling their height. The opaque 50x200 patch covers whatever is
                ' already on img in that box. Characters drawn later to the right stay visible,
                ' but earlier drawings there, such as the problem picture, are hidden.
                g3w.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g3w.DrawString("(", fonttype1, Brushes.Black, -7, 0) '(
                g.DrawImage(img3w, xx + hst + 5, yy - 12, 50, 200)


                ' Opening brackets advance 11 pixels and closing ones 12 (14 - 5 + 3), far less
                ' than the 50-pixel patch, so the next characters are drawn over the patch's white
                ' area.
                hst = hst + 11
                hsu += 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                g3w.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g3w.DrawString(")", fonttype1, Brushes.Black, -4, 0) ')
                g.DrawImage(img3w, xx + hst + 3, yy - 12, 50, 200)


                hst = hst + 14 - 5 + 3
                hsu += 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                g3w.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g3w.DrawString("{", fonttype1, Brushes.Black, -7, 0) '{
                g.DrawImage(img3w, xx + hst + 5, yy - 12, 50, 200)
                hst = hst + 11
                hsu += 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                g3w.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g3w.DrawString("}", fonttype1, Brushes.Black, -4, 0) '}
                g.DrawImage(img3w, xx + hst + 3, yy - 12, 50, 200)
                hst = hst + 14 - 5 + 3
                hsu += 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' "&content&" draws a root over content. The code removes the opening "&" and
                ' appends three spaces, then cuts the content and appends len+2 spaces. This
                ' leaves the closing "&" first, so the usual removal at the end of the pass
                ' consumes it. A missing closing "&" makes IndexOf return -1, and Strings.Left
                ' throws on the negative length.
                st = st.Remove(0, 1) + "   "
                bunmojisu = st.IndexOf("&")
                st4 = Strings.Left(st, bunmojisu)
                st5 = ""
                For kk = 1 To st4.Length + 2
                    st5 += " "
                Next
                st = st.Remove(0, bunmojisu) + st5

                ' The root sign is drawn in fnt, and the content uses fntcc, fntt and fnt, so
                ' roots do not follow the bold/regular choice made in Load.
                g.DrawString("√", fnt, Brushes.Black, xx + hst + 3, yy)

                hst = hst + 19
                hsu += 1
                st3 = st4
                ' Content advances: letters 18 pixels, the "^" small two 10, characters from "'"
                ' through "9" 15, and anything else 23.
                For x = 1 To st4.Length
                    If Strings.Left(st3, 1) >= "a" And Strings.Left(st3, i) < "{" Then
                        g.DrawString(Strings.Left(st3, 1), fntcc, Brushes.Black, xx + hst, yy - 6 + 3)

                        If Strings.Left(st3, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            hst = hst + 18
                        Else
                            hst = hst + 18
                        End If
                        hsu += 1
                    ElseIf Strings.Left(st3, 1) = "^" Then
                        g.DrawString("2", fntt, Brushes.Black, xx + hst, yy)
                        hst = hst + 10
                        hsu += 1
                    ElseIf Strings.Left(st3, 1) >= "'" And Strings.Left(st3, 1) < ":" Then
                        g.DrawString(Strings.Left(st3, 1), fnt, Brushes.Black, xx + hst, yy - 6 + 7)
                        hst = hst + 15
                        hsu += 1
                    Else
                        g.DrawString(Strings.Left(st3, 1), fnt, Brushes.Black, xx + hst, yy - 6 + 7)
                        hst = hst + 23
                        hsu += 1
                    End If
                    st3 = st3.Remove(0, 1)
                Next

                ' Overline over the root content: it ends 5 pixels past the current x and starts
                ' len*16 - 10 pixels before it. For content "2", the line runs from 6 pixels
                ' before the current x to 5 after, 11 pixels at yy+1.
                g.DrawLine(pen1b, xx + hst - st4.Length * 16 + 10, yy + 1, xx + hst + 5, yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then
                ' "@text@" draws the enclosed run as one string in fonttype1 and advances 16
                ' pixels and one unit per character. It uses the same removal and padding scheme
                ' as "&".
                st = st.Remove(0, 1) + "   "
                bunmojisu = st.IndexOf("@")
                st4 = Strings.Left(st, bunmojisu)
                st5 = ""
                For kk = 1 To st4.Length + 2
                    st5 += " "
                Next
                st = st.Remove(0, bunmojisu) + st5

                g.DrawString(st4, fonttype1, Brushes.Black, xx + hst + 3, yy)
                hst = hst + st4.Length * 16
                hsu = hsu + st4.Length


            ElseIf Strings.Left(st, 1) = "¢" Then
                ' "¢text¢" draws like "@" and adds an arc 24 wide and 10 tall. Its start angle of
                ' 185 and sweep of 170 run clockwise through 270 degrees, the top of the ellipse,
                ' so the arc is an arch over the text.
                st = st.Remove(0, 1) + "   "
                bunmojisu = st.IndexOf("¢")
                st4 = Strings.Left(st, bunmojisu)
                st5 = ""
                For kk = 1 To st4.Length + 2
                    st5 += " "
                Next
                st = st.Remove(0, bunmojisu) + st5
                g.DrawString(st4, fonttype1, Brushes.Black, xx + hst + 3, yy)
                hst = hst + st4.Length * 16
                hsu = hsu + st4.Length
                ' Example: for "AB", hst grows by 32, and the arc's left edge is at hst - 16 - 8 +
                ' 20, which is 4 pixels left of the new hst.
                g.DrawArc(pen1b, hst - st4.Length * 8 - 8 + 20, yy - 2, 24, 10, 170 + 15, 170)

            ElseIf Strings.Left(st, 1) = "Æ" Then
                ' "Æ" stacks "+" over "-" 10 pixels apart and takes 17 pixels.
                g.DrawString("+", fonttype1, Brushes.Black, xx + hst + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + hst + 3, yy + 8)
                hst = hst + 17
                hsu += 1

            ElseIf Strings.Left(st, 1) = "^" Then
                ' "^" draws a small "2" on the line, while "Ò" and "Ó" draw "2" and "3" raised by
                ' 12 pixels. Each takes 12 pixels.
                g.DrawString("2", fonttype2, Brushes.Black, xx + hst + 3, yy)
                hst = hst + 12
                hsu += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + hst + 3, yy - 12)
                hst = hst + 12
                hsu += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + hst + 3, yy - 12)
                hst = hst + 12
                hsu += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' "#num/den#" is a fraction. Splitting on the first "/" and then on the next "#"
                ' leaves the closing "#" at the front for the removal at the end of the pass, and
                ' the long space padding keeps st long enough. A missing "/" or closing "#" hands
                ' -1 to Strings.Left, which throws.
                st = st.Remove(0, 1) + "  "
                bunmojisu = st.IndexOf("/")
                bunshi = Strings.Left(st, bunmojisu)
                st = st.Remove(0, bunmojisu + 1) + "                   　  "
                bunmojisu = st.IndexOf("#")
                bunbo = Strings.Left(st, bunmojisu)
                st = st.Remove(0, bunmojisu) + "                    　 "


                ' Numerators are drawn at yy-12, denominators at yy+11 and the bar at yy+13, all
                ' relative to the baseline used for plain text.
                hst = hst + 2

                ' A numerator of "0" draws just "0", and a denominator of "1" draws the numerator
                ' inline at 15 pixels per character. Neither case draws a bar.
                If bunshi = "0" Then
                    g.DrawString("0", fonttype1, Brushes.Black, xx + hst, yy)
                    hst = hst + 15
                    hsu += 1
                ElseIf bunbo = "1" Then
                    g.DrawString(bunshi, fonttype1, Brushes.Black, xx + hst, yy)
                    hst = hst + bunshi.Length * 15
                    hsu = hsu + bunshi.ToString.Length

                Else
                    ' The shorter of numerator and denominator is shifted right by 7 pixels per
                    ' character of difference, about half a character, to centre it; this branch
                    ' handles a longer denominator. Example: "#1/12#" shifts "1" by 7, the bar
                    ' runs from xx+hst+5 to xx+hst+44 (2*13+5 = 31, plus 13), and hst then grows
                    ' by 43.
                    If bunshi.ToString.Length < bunbo.ToString.Length Then

                        bunmojisu = (bunbo.ToString.Length - bunshi.ToString.Length) * 7

                        le = xx + hst + 5
                        ibun = 0
                        hx = 0
                        h = 0
                        ff = 0
                        ls = 0

                        ' Walks the numerator, placing each glyph at le. A "√" records where its
                        ' overline starts (rootx) and how many characters it spans up to the end
                        ' of the numerator, counting itself (rootlen).
                        For x = 0 To bunshi.Length - 1
                            If bunshi.Substring(x, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, le + bunmojisu, yy - 12)
                                ibun = le + 15 + 5
                                le = le + 15 + 2
                                hx = 6
                                ff = 2
                                rootx = le
                                rootlen = bunshi.Length - bunshi.IndexOf("√")
                            ElseIf bunshi.Substring(x, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, le + bunmojisu, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, le + bunmojisu, yy - 4)
                                le = le + 14
                            ElseIf bunshi.Substring(x, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, le + bunmojisu + 4, yy - 12)
                                le = le + 10
                            ElseIf bunshi.Substring(x, 1) >= "a" And bunshi.Substring(x, 1) <= "z" Then
                                g.DrawString(bunshi.Substring(x, 1), fonttype3, Brushes.Black, le + bunmojisu + 0, yy - 12 - 5 + 2)
                                le = le + 14
                            Else
                                g.DrawString(bunshi.Substring(x, 1), fonttype1, Brushes.Black, le + bunmojisu, yy - 12)
                                le = le + 14
                            End If
                            If hx = 6 Then
                                If bunshi.Substring(x, 1) = "+" Or bunshi.Substring(x, 1) = "-" Then
                                    ls = le + 5 - 14
                                End If
                            End If
                        Next
                        ' IndexOf >= 0 means the numerator holds a root, in any position.
                        If bunshi.IndexOf("√") >= 0 Then

                            ' The root overline is 15 pixels per spanned character minus 7; for
                            ' example, "√2" gives rootlen 2 and a 23-pixel line.
                            g.DrawLine(pen1b, rootx + bunmojisu, yy - 11, rootx + bunmojisu + 15 * rootlen - 7, yy - 11)
                        End If

                        ' Each denominator character sits on a 15-pixel grid. "ß" and "á" draw a
                        ' root sign with a 10- or 25-pixel overline and set san. While san is
                        ' True, later characters drop 4 pixels to line up with the sign, and this
                        ' also applies in later fractions until a "Ý" resets it.
                        For x = 0 To bunbo.Length - 1
                            If bunbo.Substring(x, 1) >= "a" And bunbo.Substring(x, 1) <= "z" Then
                                g.DrawString(bunbo.Substring(x, 1), fonttype3, Brushes.Black, xx + hst + 5 + 15 * x, 23 + yy - 12 - 5 + 2)
                            ElseIf bunbo.Substring(x, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xx + hst + 5 + 15 * x, 23 + yy - 12 + 2)
                            ElseIf bunbo.Substring(x, 1) = "ß" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + hst + 5 + 15 * x, 23 + yy - 8)
                                san = True
                                g.DrawLine(pen1b, xx + hst + 15 + 15 * (x + 1), 25 + yy - 9, xx + hst + 15 + 15 * (x + 1) + 10, 25 + yy - 9)

                            ElseIf bunbo.Substring(x, 1) = "á" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + hst + 5 + 15 * x, 23 + yy - 8)
                                san = True
                                g.DrawLine(pen1b, xx + hst + 15 + 15 * (x + 1), 25 + yy - 9, xx + hst + 15 + 15 * (x + 1) + 25, 25 + yy - 9)
                            ElseIf san = False Then
                                g.DrawString(bunbo.Substring(x, 1), fonttype1, Brushes.Black, xx + hst + 5 + 15 * x, 23 + yy - 12)
                                g.DrawString(bunbo.Substring(x, 1), fonttype1, Brushes.Black, xx + hst + 5 + 15 * x, 23 + yy - 12)
                            Else
                                g.DrawString(bunbo.Substring(x, 1), fonttype1, Brushes.Black, xx + hst + 5 + 15 * x, 23 + yy - 8)
                            End If
                        Next

                        ' The bar width and advance follow the denominator: 13 pixels per
                        ' character plus 5 gives the width, and hst grows by that width plus 12.
                        bunmojisu2 = bunbo.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + hst + 5, 25 + yy - 12, xx + hst + bunmojisu2 + 13, 25 + yy - 12)
                        hst = hst + bunmojisu2 + 7 + 5  'ここ入力マーク情報
                        hsu = hsu + bunbo.ToString.Length + 1

                    Else
                        ' When the numerator is at least as long, the denominator is shifted right
                        ' by 7 pixels per character of difference, plus ff, which is 2 when the
                        ' numerator contains a root.
                        bunmojisu = (bunshi.ToString.Length - bunbo.ToString.Length) * 7

                        le = xx + hst + 5
                        ibun = 0
                        hx = 0
                        h = 0
                        ff = 0
                        ls = 0

                        ' Same numerator walk without a centring shift. Once a root has been seen
                        ' (hx = 6), each later "+" or "-" moves ls to 5 pixels past that sign's
                        ' left edge.
                        For x = 0 To bunshi.Length - 1
                            If bunshi.Substring(x, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, le, yy - 12)
                                ibun = le + 15 + 5
                                le = le + 15 + 2
                                hx = 6
                                ff = 2
                            ElseIf bunshi.Substring(x, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, le, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, le, yy - 4)
                                le = le + 14
                            ElseIf bunshi.Substring(x, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, le + 4, yy - 12)
                                le = le + 10
                            ElseIf bunshi.Substring(x, 1) >= "a" And bunshi.Substring(x, 1) <= "z" Then
                                g.DrawString(bunshi.Substring(x, 1), fonttype3, Brushes.Black, le, yy - 12 - 5)
                                le = le + 14
                            Else
                                g.DrawString(bunshi.Substring(x, 1), fonttype1, Brushes.Black, le, yy - 12)
                                le = le + 14
                            End If
                            If hx = 6 Then
                                If bunshi.Substring(x, 1) = "+" Or bunshi.Substring(x, 1) = "-" Then
                                    ls = le + 5 - 14
                                End If
                            End If
                        Next
                        ' The root overline runs from ibun, 20 pixels after the sign's left edge,
                        ' to ls if a "+" or "-" followed the root, otherwise to 5 pixels past the
                        ' end of the numerator. In "√3+1", the line therefore stops at the "+" and
                        ' covers only the "3".
                        If hx = 6 Then

                            h = le + 5
                            If h > ls And ls > 0 Then
                                g.DrawLine(pen1b, ibun, yy - 11, ls, yy - 11)
                            Else
                                g.DrawLine(pen1b, ibun, yy - 11, h, yy - 11)
                            End If
                        End If
                        For x = 0 To bunbo.Length - 1
                            If bunbo.Substring(x, 1) >= "a" And bunbo.Substring(x, 1) <= "z" Then
                                g.DrawString(bunbo.Substring(x, 1), fonttype3, Brushes.Black, xx + hst + 5 + bunmojisu + ff + 15 * x, 23 + yy - 12 - 5 + 2)
                            ElseIf bunbo.Substring(x, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xx + hst + 5 + bunmojisu + ff + 15 * x, 23 + yy - 12 + 2)
                            ElseIf bunbo.Substring(x, 1) = "ß" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + hst + 5 + bunmojisu + ff + 15 * x, 23 + yy - 8)
                                san = True
                                g.DrawLine(pen1b, xx + hst + 15 + bunmojisu + ff + 15 * (x + 1), 25 + yy - 9, xx + hst + 15 + bunmojisu + ff + 15 * (x + 1) + 10, 25 + yy - 9)
                            ElseIf bunbo.Substring(x, 1) = "á" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + hst + 5 + bunmojisu + ff + 15 * x, 23 + yy - 8)
                                san = True
                                g.DrawLine(pen1b, xx + hst + 15 + bunmojisu + ff + 15 * (x + 1), 25 + yy - 9, xx + hst + 15 + bunmojisu + ff + 15 * (x + 1) + 25, 25 + yy - 9)
                            ElseIf san = False Then
                                g.DrawString(bunbo.Substring(x, 1), fonttype1, Brushes.Black, xx + hst + 5 + bunmojisu + ff + 15 * x, 23 + yy - 12)
                            Else
                                g.DrawString(bunbo.Substring(x, 1), fonttype1, Brushes.Black, xx + hst + 5 + bunmojisu + ff + 15 * x, 23 + yy - 8)
                            End If
                        Next
                        ' The bar width follows the numerator at 14 pixels per character plus 5,
                        ' lengthened by hx when there is a root. Example: for "#12/5#", bunmojisu2
                        ' is 33, the bar runs from xx+hst+5 to xx+hst+40, and hst grows by 40.
                        bunmojisu2 = bunshi.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + hst + 5, 25 + yy - 12, xx + hst + bunmojisu2 + 7 + hx, 25 + yy - 12)
                        hst = hst + bunmojisu2 + 7 + 5 + hx - 5  'ここ入力マーク情報
                        hsu = hsu + bunshi.ToString.Length + 1
                    End If

                End If
            Else
                ' Any other character is drawn in fonttype1. If LenB equals its length, it is
                ' half-width and takes 14 pixels and 1 unit; otherwise it takes 28 pixels and 2
                ' units, except that "°" advances only 12 pixels when it counts as full-width.
                g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + hst, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    hst = hst + 14
                    hsu = hsu + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        hst = hst + 12
                    Else
                        hst = hst + 28
                    End If
                    hsu = hsu + 2
                End If
            End If
            ' A line wraps when it holds 2*su half-width units or hst exceeds 27*su pixels; with
            ' su = 45, that is 90 units or more than 1215 pixels. If the next character is a comma
            ' or full stop, it is drawn at the end of this line. Removing the current character
            ' here lets the removal at the end of the pass consume that punctuation, so it never
            ' starts the new line, and the appended space keeps the length.
            If hsu >= su * 2 Or hst > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + hst, yy)
                    st += " "
                    st = st.Remove(0, 1)

                End If
                ibun = hst
                hsu = 0
                yy = yy + myou
                hst = 0


            End If
            st = st.Remove(0, 1)

        Next
        g3w.Dispose()
        img3w.Dispose()

    End Sub
    ''' <summary>
    ''' Same renderer as gyou2, but it draws onto img3 through g3. It tests letters as plain a to z,
    ''' has no "Þ"/"Ý" switches, and has no root markers in denominators. Its arc is placed without
    ''' gyou2's 20-pixel shift, so the same string does not come out identical on img3.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim img3w As New Bitmap(50, 100)
        Dim g3w As Graphics = Graphics.FromImage(img3w)

        Dim hst As Integer
        Dim hsu As Integer
        Dim h As Integer
        Dim ibun As Integer
        Dim myou As Integer = 40 '30
        Dim i As Integer
        Dim kk As Integer
        yy = 12 + yy
        hst = 0
        hsu = 0
        Dim bunbo As String
        Dim bunshi As String
        Dim bunmojisu As Integer
        Dim bunmojisu2 As Integer
        Dim x As Integer
        Dim ls As Integer
        Dim le As Integer
        Dim ff As Integer
        Dim hx As Integer
        Dim st3 As String
        Dim st4 As String
        Dim st5 As String
        Dim rootx As Integer
        Dim rootlen As Integer
        For i = 1 To st.Length

            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + hst, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    hst = hst + 22
                Else
                    hst = hst + 15
                End If
                hsu += 1

            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + hst + 3, yy)
                hst = hst + 12
                hsu += 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                g3w.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g3w.DrawString("(", fonttype1, Brushes.Black, -7, 0) '(
                g3.DrawImage(img3w, xx + hst + 5, yy - 12, 50, 200)


                hst = hst + 11
                hsu += 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                g3w.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g3w.DrawString(")", fonttype1, Brushes.Black, -4, 0) ')
                g3.DrawImage(img3w, xx + hst + 3, yy - 12, 50, 200)


                hst = hst + 14 - 5 + 3
                hsu += 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                g3w.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g3w.DrawString("{", fonttype1, Brushes.Black, -7, 0) '{
                g3.DrawImage(img3w, xx + hst + 5, yy - 12, 50, 200)
                hst = hst + 11
                hsu += 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                g3w.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g3w.DrawString("}", fonttype1, Brushes.Black, -4, 0) '}
                g3.DrawImage(img3w, xx + hst + 3, yy - 12, 50, 200)
                hst = hst + 14 - 5 + 3
                hsu += 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                bunmojisu = st.IndexOf("&")
                st4 = Strings.Left(st, bunmojisu)
                st5 = ""
                For kk = 1 To st4.Length + 2
                    st5 += " "
                Next
                st = st.Remove(0, bunmojisu) + st5

                g3.DrawString("√", fnt, Brushes.Black, xx + hst + 3, yy)

                hst = hst + 19
                hsu += 1
                st3 = st4
                For x = 1 To st4.Length
                    If Strings.Left(st3, 1) >= "a" And Strings.Left(st3, i) < "{" Then
                        g3.DrawString(Strings.Left(st3, 1), fntcc, Brushes.Black, xx + hst, yy - 6 + 3)

                        If Strings.Left(st3, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            hst = hst + 18
                        Else
                            hst = hst + 18
                        End If
                        hsu += 1
                    ElseIf Strings.Left(st3, 1) = "^" Then
                        g3.DrawString("2", fntt, Brushes.Black, xx + hst, yy)
                        hst = hst + 10
                        hsu += 1
                    ElseIf Strings.Left(st3, 1) >= "'" And Strings.Left(st3, 1) < ":" Then
                        g3.DrawString(Strings.Left(st3, 1), fnt, Brushes.Black, xx + hst, yy - 6 + 7)
                        hst = hst + 15
                        hsu += 1
                    Else
                        g3.DrawString(Strings.Left(st3, 1), fnt, Brushes.Black, xx + hst, yy - 6 + 7)
                        hst = hst + 23
                        hsu += 1
                    End If
                    st3 = st3.Remove(0, 1)
                Next

                g3.DrawLine(pen1b, xx + hst - st4.Length * 16 + 10, yy + 1, xx + hst + 5, yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                bunmojisu = st.IndexOf("@")
                st4 = Strings.Left(st, bunmojisu)
                st5 = ""
                For kk = 1 To st4.Length + 2
                    st5 += " "
                Next
                st = st.Remove(0, bunmojisu) + st5

                g3.DrawString(st4, fonttype1, Brushes.Black, xx + hst + 3, yy)
                hst = hst + st4.Length * 16
                hsu = hsu + st4.Length


            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                bunmojisu = st.IndexOf("¢")
                st4 = Strings.Left(st, bunmojisu)
                st5 = ""
                For kk = 1 To st4.Length + 2
                    st5 += " "
                Next
                st = st.Remove(0, bunmojisu) + st5
                g3.DrawString(st4, fonttype1, Brushes.Black, xx + hst + 3, yy)
                hst = hst + st4.Length * 16
                hsu = hsu + st4.Length
                ' Example: for "AB", the arc's left edge is hst - 16 - 8, which is 24 pixels left
                ' of the new hst.
                g3.DrawArc(pen1b, hst - st4.Length * 8 - 8, yy - 2, 24, 10, 170 + 15, 170)

            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, xx + hst + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + hst + 3, yy + 8)
                hst = hst + 17
                hsu += 1

            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + hst + 3, yy)
                hst = hst + 12
                hsu += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + hst + 3, yy - 12)
                hst = hst + 12
                hsu += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + hst + 3, yy - 12)
                hst = hst + 12
                hsu += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                bunmojisu = st.IndexOf("/")
                bunshi = Strings.Left(st, bunmojisu)
                st = st.Remove(0, bunmojisu + 1) + "                   　  "
                bunmojisu = st.IndexOf("#")
                bunbo = Strings.Left(st, bunmojisu)
                st = st.Remove(0, bunmojisu) + "                    　 "


                hst = hst + 2

                If bunshi = "0" Then
                    g3.DrawString("0", fonttype1, Brushes.Black, xx + hst, yy)
                    hst = hst + 15
                    hsu += 1
                ElseIf bunbo = "1" Then
                    g3.DrawString(bunshi, fonttype1, Brushes.Black, xx + hst, yy)
                    hst = hst + bunshi.Length * 15
                    hsu = hsu + bunshi.ToString.Length

                Else
                    If bunshi.ToString.Length < bunbo.ToString.Length Then

                        bunmojisu = (bunbo.ToString.Length - bunshi.ToString.Length) * 7

                        le = xx + hst + 5
                        ibun = 0
                        hx = 0
                        h = 0
                        ff = 0
                        ls = 0

                        For x = 0 To bunshi.Length - 1
                            If bunshi.Substring(x, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, le + bunmojisu, yy - 12)
                                ibun = le + 15 + 5
                                le = le + 15 + 2
                                hx = 6
                                ff = 2
                                rootx = le
                                rootlen = bunshi.Length - bunshi.IndexOf("√")
                            ElseIf bunshi.Substring(x, 1) = "Æ" Then
                                g3.DrawString("+", fonttype1, Brushes.Black, le + bunmojisu, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, le + bunmojisu, yy - 4)
                                le = le + 14
                            ElseIf bunshi.Substring(x, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, le + bunmojisu + 4, yy - 12)
                                le = le + 10
                            ElseIf bunshi.Substring(x, 1) >= "a" And bunshi.Substring(x, 1) <= "z" Then
                                g3.DrawString(bunshi.Substring(x, 1), fonttype3, Brushes.Black, le + bunmojisu + 0, yy - 12 - 5 + 2)
                                le = le + 14
                            Else
                                g3.DrawString(bunshi.Substring(x, 1), fonttype1, Brushes.Black, le + bunmojisu, yy - 12)
                                le = le + 14
                            End If
                            If hx = 6 Then
                                If bunshi.Substring(x, 1) = "+" Or bunshi.Substring(x, 1) = "-" Then
                                    ls = le + 5 - 14
                                End If
                            End If
                        Next
                        If bunshi.IndexOf("√") >= 0 Then
                            g3.DrawLine(pen1b, rootx + bunmojisu, yy - 11, rootx + bunmojisu + 15 * rootlen - 7, yy - 11)
                        End If

                        For x = 0 To bunbo.Length - 1
                            If bunbo.Substring(x, 1) >= "a" And bunbo.Substring(x, 1) <= "z" Then
                                g3.DrawString(bunbo.Substring(x, 1), fonttype3, Brushes.Black, xx + hst + 5 + 15 * x, 23 + yy - 12 - 5 + 2)
                            ElseIf bunbo.Substring(x, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, xx + hst + 5 + 15 * x, 23 + yy - 12 + 2)

                            Else
                                g3.DrawString(bunbo.Substring(x, 1), fonttype1, Brushes.Black, xx + hst + 5 + 15 * x, 23 + yy - 12)
                            End If
                        Next

                        bunmojisu2 = bunbo.ToString.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + hst + 5, 25 + yy - 12, xx + hst + bunmojisu2 + 13, 25 + yy - 12)
                        hst = hst + bunmojisu2 + 7 + 5  'ここ入力マーク情報
                        hsu = hsu + bunbo.ToString.Length + 1

                    Else
                        bunmojisu = (bunshi.ToString.Length - bunbo.ToString.Length) * 7

                        le = xx + hst + 5
                        ibun = 0
                        hx = 0
                        h = 0
                        ff = 0
                        ls = 0

                        For x = 0 To bunshi.Length - 1
                            If bunshi.Substring(x, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, le, yy - 12)
                                ibun = le + 15 + 5
                                le = le + 15 + 2
                                hx = 6
                                ff = 2
                            ElseIf bunshi.Substring(x, 1) = "Æ" Then
                                g3.DrawString("+", fonttype1, Brushes.Black, le, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, le, yy - 4)
                                le = le + 14
                            ElseIf bunshi.Substring(x, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, le + 4, yy - 12)
                                le = le + 10
                            ElseIf bunshi.Substring(x, 1) >= "a" And bunshi.Substring(x, 1) <= "z" Then
                                g3.DrawString(bunshi.Substring(x, 1), fonttype3, Brushes.Black, le, yy - 12 - 5 + 2)
                                le = le + 14
                            Else
                                g3.DrawString(bunshi.Substring(x, 1), fonttype1, Brushes.Black, le, yy - 12)
                                le = le + 14
                            End If
                            If hx = 6 Then
                                If bunshi.Substring(x, 1) = "+" Or bunshi.Substring(x, 1) = "-" Then
                                    ls = le + 5 - 14
                                End If
                            End If
                        Next
                        If hx = 6 Then

                            h = le + 5
                            If h > ls And ls > 0 Then
                                g3.DrawLine(pen1b, ibun, yy - 11, ls, yy - 11)
                            Else
                                g3.DrawLine(pen1b, ibun, yy - 11, h, yy - 11)
                            End If
                        End If
                        For x = 0 To bunbo.Length - 1
                            If bunbo.Substring(x, 1) >= "a" And bunbo.Substring(x, 1) <= "z" Then
                                g3.DrawString(bunbo.Substring(x, 1), fonttype3, Brushes.Black, xx + hst + 5 + bunmojisu + ff + 15 * x, 23 + yy - 12 - 5 + 2)
                            ElseIf bunbo.Substring(x, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, xx + hst + 5 + bunmojisu + ff + 15 * x, 23 + yy - 12 + 2)

                            Else
                                g3.DrawString(bunbo.Substring(x, 1), fonttype1, Brushes.Black, xx + hst + 5 + bunmojisu + ff + 15 * x, 23 + yy - 12)
                            End If
                        Next
                        bunmojisu2 = bunshi.ToString.Length * 14 + 5
                        g3.DrawLine(pen1b, xx + hst + 5, 25 + yy - 12, xx + hst + bunmojisu2 + 7 + hx, 25 + yy - 12)
                        hst = hst + bunmojisu2 + 7 + 5 + hx - 5  'ここ入力マーク情報
                        hsu = hsu + bunshi.ToString.Length + 1
                    End If

                End If
            Else
                g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + hst, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    hst = hst + 14
                    hsu = hsu + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        hst = hst + 12
                    Else
                        hst = hst + 28
                    End If
                    hsu = hsu + 2
                End If
            End If
            ' Same wrapping and punctuation rule as gyou2, at 40-pixel line spacing.
            If hsu >= su * 2 Or hst > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + hst, yy)
                    st += " "
                    st = st.Remove(0, 1)

                End If
                ibun = hst
                hsu = 0
                yy = yy + myou
                hst = 0


            End If
            st = st.Remove(0, 1)

        Next
        g3w.Dispose()
        img3w.Dispose()

    End Sub

    'クリックするとコピー
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        ' ダイアログを表示する
        Dim ret As DialogResult = MessageBox.Show("クリックボードにコピーしますか？",
                                                  "", ' タイトル今回はなし
                                                  MessageBoxButtons.YesNo,
                                                  MessageBoxIcon.Information)

        ' 押されたボタンで処理を分岐する
        If ret = DialogResult.Yes Then
            With PictureBox1 ' コピーする内容がPictureBoxに設定されている場合
                If Not (PictureBox1.Image Is Nothing) Then
                    ' With copy set to True, the image stays on the clipboard after the
                    ' application exits. The image copied is canvas, the 610x908 scaled sheet, not
                    ' the full-size img.
                    Clipboard.SetDataObject(PictureBox1.Image, True)
                End If
            End With
            ' This confirmation appears whether or not PictureBox1 held an image.
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub


    ''' <summary>
    ''' Builds the sheet in this order: the font choice comes first because gyou2 needs fonttype1-3,
    ''' then the white fill, the data copy, the three problem bands, and finally the scaled copy
    ''' onto canvas.
    ''' </summary>
    Private Sub Form53_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Form51.RadioButton1 selects the bold set (fntb, fnttb, fntccb); otherwise the regular
        ' set is used.
        If Form51.RadioButton1.Checked Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc

        End If
        ' A new Bitmap starts fully transparent, so the white fill gives the sheet an opaque
        ' background for printing and for the scaled copy.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)


        Dim i As Integer
        Dim xx As Integer
        Dim yy As Integer

        ' Copies indices 1-100, although the three problems use only 1-60; index 0 and the mondai
        ' slots above 100 stay Nothing.
        For i = 1 To 100
            mondai(i) = Form51.mondai(i)
            moniti(i) = Form51.moniti(i)
            monstkota(i) = Form51.monstkota(i)
            monkotas(i) = Form51.monkotas(i)
        Next
        ' Problem k occupies a band starting at yy = 645*(k-1), and 3*645 = 1935 is img's height,
        ' so the bands fill the sheet exactly; xx is 0 in every case.
        For k = 1 To 3 ' 3問ずつ表示する
            Select Case k
                Case 1
                    xx = 0
                    yy = 0
                    pic = Form51.g4can1
                Case 2
                    xx = 0
                    yy = 645
                    pic = Form51.g4can2
                Case 3
                    xx = 0
                    yy = 1290
                    pic = Form51.g4can3
            End Select
            ' The picture is drawn only if its x or y in slots 18-19 is non-zero, so a picture
            ' placed exactly at (0, 0) is not drawn. A non-zero slot 17 forces a square of that
            ' size; otherwise the picture keeps its own size. Example: problem 2 reads moniti(37),
            ' moniti(38) and moniti(39).
            If moniti(18 + (k - 1) * 20) <> 0 Or moniti(19 + (k - 1) * 20) <> 0 Then
                If moniti(17 + (k - 1) * 20) <> 0 Then
                    g.DrawImage(pic, moniti(18 + (k - 1) * 20) + xx, moniti(19 + (k - 1) * 20) + yy, moniti(17 + (k - 1) * 20), moniti(17 + (k - 1) * 20))
                Else
                    g.DrawImage(pic, moniti(18 + (k - 1) * 20) + xx, moniti(19 + (k - 1) * 20) + yy)
                End If
            End If
            ' The number label, for example "2.", wraps at su = 5, which is 10 half-width units,
            ' far more than its two characters need.
            gyou2(0 + xx, moniti(1 + (k - 1) * 20) + yy, k.ToString + ".", 5)

            ' Form51.RadioButton40 decides which text is the main one: mondai slot 1 drawn at the
            ' y in moniti slot 1, or mondai slot 20 drawn at the top of the band. The extra lines
            ' are handled the same way in both cases.
            If Form51.RadioButton40.Checked Then
                gyou2(20 + xx, moniti(1 + (k - 1) * 20) + yy, mondai(1 + (k - 1) * 20), 45)
                For i = 2 To 19
                    ' Empty extra lines are skipped. When the problem has a picture, the wrap
                    ' width comes from moniti slot 20, so these lines can be narrower than the
                    ' default of 45.
                    If monstkota(i + (k - 1) * 20) <> "" Then
                        If moniti(18 + (k - 1) * 20) <> 0 Or moniti(19 + (k - 1) * 20) <> 0 Then
                            gyou2(20 + xx, moniti(i + (k - 1) * 20) + yy, monstkota(i + (k - 1) * 20), moniti(20 + (k - 1) * 20))
                        Else
                            gyou2(20 + xx, moniti(i + (k - 1) * 20) + yy, monstkota(i + (k - 1) * 20), 45)
                        End If
                    End If
                Next
            Else
                gyou2(20 + xx, 0 + yy, mondai(20 + (k - 1) * 20), 45)
                For i = 2 To 19
                    If monstkota(i + (k - 1) * 20) <> "" Then
                        If moniti(18 + (k - 1) * 20) <> 0 Or moniti(19 + (k - 1) * 20) <> 0 Then
                            gyou2(20 + xx, moniti(i + (k - 1) * 20) + yy, monstkota(i + (k - 1) * 20), moniti(20 + (k - 1) * 20))
                        Else
                            gyou2(20 + xx, moniti(i + (k - 1) * 20) + yy, monstkota(i + (k - 1) * 20), 45)
                        End If
                    End If
                Next

            End If


            ' Slot 16 equal to 1 suppresses the answer. Any other value draws "答え " and the answer
            ' text at (300, 550) within the band, 95 pixels above the next band.
            If moniti(16 + (k - 1) * 20) = 1 Then
            Else
                gyou2(300 + xx, 550 + yy, "答え " + monkotas(1 + (k - 1) * 20), 45)
            End If
        Next

        ' Shrinks img into canvas at 610x908, the same proportion, and then shows canvas; Button1
        ' still prints img at full size.
        gc.DrawImage(img, 0, 0, 610, 908)
        PictureBox1.Image = canvas
    End Sub
End Class
