' Builds a printable problem sheet as one 1300×1935 bitmap and shows it in PictureBox1. On load
' the form copies text and layout numbers from Form81 and picks a regular or bold font set. For
' each of three stacked blocks it then draws an optional picture and lays out text lines through
' gyou2. gyou2 walks a string one character at a time, turning marker characters into small
' digits, stretched brackets, roots and stacked fractions, and wraps lines by a width limit. The
' finished bitmap can be printed through the print and page setup dialogs, or copied to the
' clipboard by clicking the picture. fonttype1 to fonttype3 are only assigned in Load, so the
' layout routines rely on Load having run first.
Imports System.Drawing.Drawing2D
Imports System.Text

Public Class Form82

    Dim memoryImage As Bitmap
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Main page surface. gyou2 and gkakko draw into it through g, and Load clears it to white and
    ''' hands it to PictureBox1.Image, which printing and the clipboard copy read. Its height holds
    ''' three blocks placed at y 0, 645 and 1290.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Narrower 300×600 surface that gyou23 and kakko draw on through g3. gyou2 declares its own
    ''' img3 and g3, which hide these fields inside that method.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)

    ''' <summary>
    ''' Load replaces this with each of Form81's three block pictures in turn before drawing it, so
    ''' the bitmap created here only holds until then.
    ''' </summary>
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    ''' <summary>
    ''' Regular, bold and italic variants. Load copies one matched set into fonttype1 to fonttype3,
    ''' while the layout routines also use fnt, fntc, fntcc and fntt directly.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnttb As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)

    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)

    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)

    Dim pen1r As New Pen(Color.Red, 1)
    Dim rnd As New Random

    ''' <summary>
    ''' Layout numbers copied from Form81, read in blocks of 20 per problem with base b = (j - 1) *
    ''' 20. Slot b+1 is the y of the number label and b+2 to b+19 the y of each text line. Slots
    ''' b+17 to b+19 are also read as picture size and offset, and b+20 as the wrap limit passed as
    ''' su.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    ''' <summary>
    ''' Text per slot in the same 20-slot blocks. Load fills only indices 1 to 100, and an empty
    ''' string means nothing is drawn for that slot.
    ''' </summary>
    Public mondai(120) As String
    Public monstkota(100) As String
    Public monnum As Integer

    ''' <summary>
    ''' Font set chosen in Load: fonttype1 for ordinary text, fonttype2 for the small digits,
    ''' fonttype3 for lowercase letters. They stay Nothing until Load runs, so a layout call before
    ''' that would pass DrawString no font.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font

    ''' <summary>
    ''' Counts bytes in Shift_JIS, so a character that encodes to two bytes gives a count larger
    ''' than its Length. gyou2 and gyou23 use that gap to tell full-width characters from half-width
    ''' ones.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    '右部分の文字列を探し出す（右側から何文字目のことが問題なので）
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sRight = stTarget.Substring(stTarget.Length - iLength)  'start_index省略
        Else
            sRight = stTarget
        End If
    End Function

    '左部分の文字列を探し出す（左側から何文字目のことが問題なので）
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sLeft = stTarget.Substring(0, iLength)
        Else
            sLeft = stTarget
        End If
    End Function

    ''' <summary>
    ''' Shows the print dialog and then the page setup dialog on the same PrintDocument, and prints
    ''' only when both return OK. Cancelling either one prints nothing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim printDoc As Printing.PrintDocument = New Printing.PrintDocument
        AddHandler printDoc.PrintPage, AddressOf pd_PrintPage

        'ダイアログを出して印刷
        Dim pDialog As PrintDialog = New PrintDialog()
        pDialog.Document = printDoc

        Dim pageSetupDialog1 As PageSetupDialog = New PageSetupDialog
        pageSetupDialog1.Document = printDoc
        ' Margins are in hundredths of an inch, so 150 is 1.5 inches on each side. They are set
        ' before the setup dialog opens so the dialog starts from them, and pd_PrintPage fits the
        ' image into the resulting MarginBounds.
        pageSetupDialog1.PageSettings.Margins.Top = 150
        pageSetupDialog1.PageSettings.Margins.Bottom = 150
        pageSetupDialog1.PageSettings.Margins.Right = 150
        pageSetupDialog1.PageSettings.Margins.Left = 150

        If pDialog.ShowDialog = DialogResult.OK Then
            If pageSetupDialog1.ShowDialog() = DialogResult.OK Then
                printDoc.Print()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the whole PictureBox1 image scaled into the margin rectangle, so the 1300×1935 picture
    ''' takes the proportions of the margin box. Setting HasMorePages to False ends the job after
    ''' one page.
    ''' </summary>
    Private Sub pd_PrintPage(sender As Object, e As Printing.PrintPageEventArgs)
        Dim x As Rectangle = e.MarginBounds
        e.Graphics.DrawImage(PictureBox1.Image, x)
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Draws a brace on g3, stretched vertically. The "{" is rendered on a white 30×60 tile and
    ''' scaled to 30 wide by bai tall at (xx - 10, yy - 13), so bai = 120 doubles it. The local img
    ''' and g hide the fields of the same names, so the Dispose calls release only the tile.
    ''' </summary>
    Sub kakko(xx As Integer, yy As Integer, bai As Integer)
        '背景色の作成
        Dim img As New Bitmap(30, 60)
        Dim g As Graphics = Graphics.FromImage(img)
        g.FillRectangle(Brushes.White, 0, 0, 30, 60)

        '文字の描画
        g.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(img, xx - 10, yy - 13, 30, bai)
        g.Dispose()
        img.Dispose()
    End Sub

    ''' <summary>
    ''' Same brace drawing as kakko but onto the main page through the field g. The tile uses gg so
    ''' the field is not hidden. The tile is opaque white, so it covers whatever lies under the 30
    ''' by bai box.
    ''' </summary>
    Sub gkakko(xx As Integer, yy As Integer, bai As Integer)
        '背景色の作成
        Dim img As New Bitmap(30, 60)
        Dim gg As Graphics = Graphics.FromImage(img)
        gg.FillRectangle(Brushes.White, 0, 0, 30, 60)

        '文字の描画
        gg.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(img, xx - 10, yy - 13, 30, bai)
        gg.Dispose()
        img.Dispose()
    End Sub

    '通常文章
    Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim x As Integer
        Dim y As Integer
        Dim yt As Integer
        Dim suu As Integer
        Dim sukip_i As Integer
        Dim sukip_s As String
        Dim yousu As String
        Dim rouhen0 As Integer
        Dim rouhen As String
        Dim suhen As String
        Dim suhen0 As Integer
        Dim rootkazu As Integer
        Dim naide_x As Integer
        Dim arcnaide_x As Integer
        Dim rootnaide_x As Integer
        Dim plusminuskazu As Integer
        Dim plusminusnaide_x As Integer
        Dim plusminusnaide_x2 As Integer
        Dim rootStart_x As Integer
        Dim rootKeta As Integer
        ' Scratch tile for the stretched brackets. These locals hide the img3 and g3 fields, so in
        ' this method g3 never touches the 300×600 surface.
        Dim img3 As New Bitmap(50, 100)
        Dim g3 As Graphics = Graphics.FromImage(img3)
        ' Switched by the Þ and Ý markers and by a root inside a fraction's lower row. While it is
        ' True, plain lower-row characters are drawn 4 px lower, and nothing resets it between
        ' fractions in one call.
        Dim fukuso As Boolean = False

        ' yt is the line pitch. yy moves 12 px down so the upper rows of fractions, drawn at yy -
        ' 12, stay at or below the requested top.
        yt = 40
        yy = 12 + yy
        x = 0
        y = 0

        ' The loop bound is taken once from the original length, while st shrinks by one each
        ' pass. Group branches pad st with spaces so it never runs empty before i ends, since
        ' Remove(0, 1) on an empty string throws.
        For i As Integer = 1 To st.Length
            ' These two markers only switch fukuso; they draw nothing and take no width.
            If Strings.Left(st, 1) = "Þ" Then
                fukuso = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                fukuso = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + x, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15
                End If
                y = y + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                y = y + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                y = y + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                ' Brackets are drawn on the 50×100 tile and stretched to 50×200, doubling their
                ' height so they can span a fraction's two rows. The tile is cleared white each
                ' time so an earlier bracket does not show through.
                g3.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g3.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img3, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                y = y + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                g3.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g3.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(img3, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                y = y + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                g3.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g3.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img3, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                y = y + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                g3.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g3.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(img3, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                y = y + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' &...& draws a root over the enclosed text. The group is cut out of st and the
                ' rest is padded with spaces, leaving st starting at the closing & for the Remove
                ' at the loop end. "&ab&c" becomes "&c" plus spaces. A missing closing & makes
                ' IndexOf return -1, and Strings.Left then throws.
                st = st.Remove(0, 1) & "   "
                sukip_i = st.IndexOf("&")
                sukip_s = Strings.Left(st, sukip_i)
                yousu = ""
                For k As Integer = 1 To sukip_s.Length + 2
                    yousu = yousu + " "
                Next
                st = st.Remove(0, sukip_i) + yousu
                g.DrawString("√", fnt, Brushes.Black, xx + x + 3, yy)
                x = x + 19
                y = y + 1

                Dim sabst9 As String = sukip_s
                ' Each radicand character gets its own advance: 18 for letters, 10 for ^ shown as
                ' a small 2, 15 for ASCII from ' through 9 (digits and signs), and 23 for anything
                ' else.
                For k As Integer = 1 To sukip_s.Length
                    If Strings.Left(sabst9, 1) >= "a" And Strings.Left(sabst9, i) < "{" Then
                        g.DrawString(Strings.Left(sabst9, 1), fonttype3, Brushes.Black, xx + x, yy - 6 + 3)
                        If Strings.Left(sabst9, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            x = x + 18
                        Else
                            x = x + 18
                        End If
                        y = y + 1
                    ElseIf Strings.Left(sabst9, 1) = "^" Then
                        g.DrawString("2", fntt, Brushes.Black, xx + x, yy)
                        x = x + 10
                        y = y + 1
                    ElseIf Strings.Left(sabst9, 1) >= "'" And Strings.Left(sabst9, 1) < ":" Then
                        g.DrawString(Strings.Left(sabst9, 1), fonttype1, Brushes.Black, xx + x, yy - 6 + 7)
                        x = x + 15
                        y = y + 1
                    Else
                        g.DrawString(Strings.Left(sabst9, 1), fonttype1, Brushes.Black, xx + x, yy - 6 + 7)
                        x = x + 23
                        y = y + 1

                    End If
                    sabst9 = sabst9.Remove(0, 1)
                Next
                ' The overbar length is estimated at 16 px per radicand character, not taken from
                ' the advances above. For "ab" it runs from x - 22 to x + 5, measured after the
                ' letters.
                g.DrawLine(pen1b, xx + x - sukip_s.Length * 16 + 10, yy + 1, xx + x + 5, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                ' @...@ draws the enclosed text in one DrawString call and advances 16 px and one
                ' unit per character. The wrap check runs only afterwards, so the group is never
                ' split across lines.
                st = st.Remove(0, 1) & "   "
                sukip_i = st.IndexOf("@")
                sukip_s = Strings.Left(st, sukip_i)
                yousu = ""
                For k As Integer = 1 To sukip_s.Length + 2
                    yousu = yousu + " "
                Next
                st = st.Remove(0, sukip_i) + yousu
                g.DrawString(sukip_s, fonttype1, Brushes.Black, xx + x + 3, yy)
                x = x + sukip_s.Length * 16
                y = y + sukip_s.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                ' ¢...¢ draws the text like @...@ and adds an arc over it. The arc covers the top
                ' half of a 24×10 box (start 185°, sweep 170°) that begins 8 px left of the text's
                ' midpoint.
                st = st.Remove(0, 1) & "   "
                sukip_i = st.IndexOf("¢")
                sukip_s = Strings.Left(st, sukip_i)
                yousu = ""
                For k As Integer = 1 To sukip_s.Length + 2
                    yousu = yousu + " "
                Next
                st = st.Remove(0, sukip_i) + yousu
                g.DrawString(sukip_s, fonttype1, Brushes.Black, xx + x + 3, yy)
                x = x + sukip_s.Length * 16
                y = y + sukip_s.Length
                g.DrawArc(pen1b, xx + x - sukip_s.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                ' Æ stacks + over -, 10 px apart at the same x, and counts as one unit 17 px wide.
                g.DrawString("+", fonttype1, Brushes.Black, xx + x + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + x + 3, yy + 8)
                x = x + 17
                y = y + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                ' ^ prints a small 2 level with the text top. Ò and Ó print 2 and 3 raised a
                ' further 12 px.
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

            ElseIf Strings.Left(st, 1) = "#" Then
                ' #upper/lower# draws a stacked fraction: rouhen is the text before /, and suhen
                ' the text after it up to the closing #. Both are cut from st, which is padded
                ' with spaces. A missing / or closing # gives -1 from IndexOf, and Strings.Left
                ' throws.
                st = st.Remove(0, 1) & "  "
                sukip_i = st.IndexOf("/")
                rouhen = Strings.Left(st, sukip_i)

                st = st.Remove(0, sukip_i + 1) & "                   　  "
                sukip_i = st.IndexOf("#")
                suhen = Strings.Left(st, sukip_i)
                st = st.Remove(0, sukip_i) & "                    　 "
                x = x + 2
                ' Special cases: an upper row of exactly "0" draws just 0, and a lower row of
                ' exactly "1" draws the upper row inline at 15 px per character with no bar.
                If rouhen = "0" Then
                    g.DrawString("0", fonttype1, Brushes.Black, xx + x, yy)
                    x = x + 15
                    y = y + 1
                ElseIf suhen = "1" Then
                    g.DrawString(rouhen, fonttype1, Brushes.Black, xx + x, yy)
                    x = x + rouhen.Length * 15
                    y = y + rouhen.ToString.Length
                ElseIf rouhen.ToString.Length < suhen.ToString.Length Then
                    '√
                    suhen0 = (suhen.ToString.Length - rouhen.ToString.Length) * 7
                    ' Lower row longer: the upper row is shifted right by suhen0, 7 px per
                    ' character of length difference, to centre it over the lower row. Upper "1"
                    ' over "12" gives suhen0 = 7.
                    naide_x = xx + x + 5
                    rootkazu = 0
                    arcnaide_x = 0
                    rootnaide_x = 0
                    plusminusnaide_x2 = 0
                    plusminuskazu = 0
                    plusminusnaide_x = 0
                    ' Upper-row characters advance naide_x by 14, or by 10 for ^ and 17 for a root
                    ' sign. A root sign also records where its overbar starts.
                    For k As Integer = 0 To rouhen.Length - 1
                        If rouhen.Substring(k, 1) = "√" Then
                            g.DrawString("√", fonttype1, Brushes.Black, naide_x + suhen0, yy - 12)
                            arcnaide_x = naide_x + 15 + 5
                            naide_x = naide_x + 15 + 2
                            rootkazu = 6
                            plusminusnaide_x2 = 2
                            rootStart_x = naide_x
                            rootKeta = rouhen.Length - rouhen.IndexOf("√")
                        ElseIf rouhen.Substring(k, 1) = "Æ" Then
                            g.DrawString("+", fonttype1, Brushes.Black, naide_x + suhen0, yy - 14)
                            g.DrawString("-", fonttype1, Brushes.Black, naide_x + suhen0, yy - 4)
                            naide_x = naide_x + 14
                        ElseIf rouhen.Substring(k, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, naide_x + suhen0 + 4, yy - 12)
                            naide_x = naide_x + 10
                        ElseIf rouhen.Substring(k, 1) >= "a" And rouhen.Substring(k, 1) <= "z" Then
                            g.DrawString(rouhen.Substring(k, 1), fonttype3, Brushes.Black, naide_x + suhen0, yy - 12 - 5 + 2)
                            naide_x = naide_x + 14
                        Else
                            g.DrawString(rouhen.Substring(k, 1), fonttype1, Brushes.Black, naide_x + suhen0, yy - 12)
                            naide_x = naide_x + 14
                        End If
                        If rootkazu = 6 Then
                            If rouhen.Substring(k, 1) = "+" Or rouhen.Substring(k, 1) = "-" Then
                                plusminusnaide_x = naide_x + 5 - 14
                            End If
                        End If
                    Next
                    ' The overbar covers rootKeta characters, counted from the root sign to the
                    ' end of the upper row. It is drawn whenever the upper row holds the sign.
                    If rouhen.IndexOf("√") >= 0 Then
                        ' With "√2" as the upper row rootKeta is 2, so the bar runs 23 px to the
                        ' right of rootStart_x, shifted by suhen0.
                        g.DrawLine(pen1b, rootStart_x + suhen0, yy - 11, rootStart_x + suhen0 + 15 * rootKeta - 7, yy - 11)
                    End If

                    ' Lower-row characters sit on a fixed 15 px grid, 23 px below the upper row. ß
                    ' and á draw a root with a 10 or 25 px overbar and turn fukuso on, which
                    ' lowers the following plain characters.
                    For k As Integer = 0 To suhen.Length - 1
                        If suhen.Substring(k, 1) >= "a" And suhen.Substring(k, 1) <= "z" Then
                            g.DrawString(suhen.Substring(k, 1), fonttype3, Brushes.Black, xx + x + 5 + 15 * k, 23 + yy - 12 - 5 + 2)
                        ElseIf suhen.Substring(k, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, xx + x + 5 + 15 * k, 23 + yy - 12 + 2)
                        ElseIf suhen.Substring(k, 1) = "ß" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + 15 * k, 23 + yy - 8)
                            fukuso = True
                            g.DrawLine(pen1b, xx + x + 15 + 15 * (k + 1), 25 + yy - 9, xx + x + 15 + 15 * (k + 1) + 10, 25 + yy - 9)
                        ElseIf suhen.Substring(k, 1) = "á" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + 15 * k, 23 + yy - 8)
                            fukuso = True
                            g.DrawLine(pen1b, xx + x + 15 + 15 * (k + 1), 25 + yy - 9, xx + x + 15 + 15 * (k + 1) + 25, 25 + yy - 9)
                        Else
                            If fukuso = False Then
                                g.DrawString(suhen.Substring(k, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * k, 23 + yy - 12)
                                g.DrawString(suhen.Substring(k, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * k, 23 + yy - 12)
                            Else
                                g.DrawString(suhen.Substring(k, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * k, 23 + yy - 8)
                            End If
                        End If
                    Next
                    ' Bar and advance follow the lower row length. "12" gives rouhen0 = 31, a bar
                    ' from x + 5 to x + 44, and an advance of 43.
                    rouhen0 = suhen.ToString.Length * 13 + 5
                    g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + rouhen0 + 13, 25 + yy - 12)
                    x = x + rouhen0 + 7 + 5
                    y = y + suhen.ToString.Length + 1
                Else
                    '√
                    suhen0 = (rouhen.ToString.Length - suhen.ToString.Length) * 7
                    ' Upper row as long as or longer than the lower: now the lower row is shifted
                    ' by suhen0, and by 2 px more when the upper row holds a root. "√3" over "2"
                    ' gives suhen0 = 7.
                    naide_x = xx + x + 5
                    rootkazu = 0
                    arcnaide_x = 0
                    rootnaide_x = 0
                    plusminusnaide_x2 = 0
                    plusminuskazu = 0
                    plusminusnaide_x = 0
                    For k As Integer = 0 To rouhen.Length - 1
                        If rouhen.Substring(k, 1) = "√" Then
                            g.DrawString("√", fonttype1, Brushes.Black, naide_x, yy - 12)
                            arcnaide_x = naide_x + 15 + 5
                            naide_x = naide_x + 15 + 2
                            rootkazu = 6
                            plusminusnaide_x2 = 2
                        ElseIf rouhen.Substring(k, 1) = "Æ" Then
                            g.DrawString("+", fonttype1, Brushes.Black, naide_x, yy - 14)
                            g.DrawString("-", fonttype1, Brushes.Black, naide_x, yy - 4)
                            naide_x = naide_x + 14
                        ElseIf rouhen.Substring(k, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, naide_x + 4, yy - 12)
                            naide_x = naide_x + 10
                        ElseIf rouhen.Substring(k, 1) >= "a" And rouhen.Substring(k, 1) <= "z" Then
                            g.DrawString(rouhen.Substring(k, 1), fonttype3, Brushes.Black, naide_x, yy - 12 - 5)
                            naide_x = naide_x + 14
                        Else
                            g.DrawString(rouhen.Substring(k, 1), fonttype1, Brushes.Black, naide_x, yy - 12)
                            naide_x = naide_x + 14
                        End If
                        If rootkazu = 6 Then
                            If rouhen.Substring(k, 1) = "+" Or rouhen.Substring(k, 1) = "-" Then
                                plusminusnaide_x = naide_x + 5 - 14
                            End If
                        End If
                    Next
                    ' The root overbar runs from just after the root sign to the row end plus 5.
                    ' When a + or - follows the root, it stops at the last such sign instead, so
                    ' in "√3+1" the +1 stays outside the bar.
                    If rootkazu = 6 Then
                        rootnaide_x = naide_x + 5
                        If rootnaide_x > plusminusnaide_x And plusminusnaide_x > 0 Then
                            g.DrawLine(pen1b, arcnaide_x, yy - 11, plusminusnaide_x, yy - 11)
                        Else
                            g.DrawLine(pen1b, arcnaide_x, yy - 11, rootnaide_x, yy - 11)
                        End If
                    End If
                    For k As Integer = 0 To suhen.Length - 1
                        If suhen.Substring(k, 1) >= "a" And suhen.Substring(k, 1) <= "z" Then
                            g.DrawString(suhen.Substring(k, 1), fonttype3, Brushes.Black, xx + x + 5 + suhen0 + plusminusnaide_x2 + 15 * k, 23 + yy - 12 - 5 + 2)
                        ElseIf suhen.Substring(k, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, xx + x + 5 + suhen0 + plusminusnaide_x2 + 15 * k, 23 + yy - 12 + 2)
                        ElseIf suhen.Substring(k, 1) = "ß" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + suhen0 + plusminusnaide_x2 + 15 * k, 23 + yy - 8)
                            fukuso = True
                            g.DrawLine(pen1b, xx + x + 15 + suhen0 + plusminusnaide_x2 + 15 * (k + 1), 25 + yy - 9, xx + x + 15 + suhen0 + plusminusnaide_x2 + 15 * (k + 1) + 10, 25 + yy - 9)
                        ElseIf suhen.Substring(k, 1) = "á" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + suhen0 + plusminusnaide_x2 + 15 * k, 23 + yy - 8)
                            fukuso = True
                            g.DrawLine(pen1b, xx + x + 15 + suhen0 + plusminusnaide_x2 + 15 * (k + 1), 25 + yy - 9, xx + x + 15 + suhen0 + plusminusnaide_x2 + 15 * (k + 1) + 25, 25 + yy - 9)
                        Else
                            If fukuso = False Then
                                g.DrawString(suhen.Substring(k, 1), fonttype1, Brushes.Black, xx + x + 5 + suhen0 + plusminusnaide_x2 + 15 * k, 23 + yy - 12)
                            Else
                                g.DrawString(suhen.Substring(k, 1), fonttype1, Brushes.Black, xx + x + 5 + suhen0 + plusminusnaide_x2 + 15 * k, 23 + yy - 8)
                            End If
                        End If
                    Next
                    ' Here the bar follows the upper row at 14 px per character, plus rootkazu (6
                    ' when a root is present). "√3" over "2" gives rouhen0 = 33, a bar to x + 46,
                    ' and an advance of 46.
                    rouhen0 = rouhen.ToString.Length * 14 + 5
                    g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + rouhen0 + 7 + rootkazu, 25 + yy - 12)
                    x = x + rouhen0 + 7 + 5 + rootkazu - 5
                    y = y + rouhen.ToString.Length + 1

                End If
            Else
                ' Any other character uses fonttype1. LenB separates one-byte characters (14 px,
                ' one unit) from two-byte ones (28 px, two units), and ° is narrowed to 12 px when
                ' it lands in the two-byte branch.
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
            ' Line wrap. If the next character is a Japanese or ASCII period or comma, it is drawn
            ' at the end of this line and removed, with one space appended to keep the count, so
            ' that mark does not open the new line.
            If y >= su * 2 Or x > 27 * su Then

                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + x, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                suu = x
                y = 0
                yy = yy + yt
                x = 0
            End If
            ' Drops the character just handled. Group branches leave their closing marker at the
            ' front, so it is dropped here too.
            st = st.Remove(0, 1)
        Next
        ' Only the local scratch tile is released; the page surface g stays usable for later
        ' calls.
        g3.Dispose()
        img3.Dispose()
    End Sub

    '通常文章
    Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim x As Integer
        Dim y As Integer
        Dim yt As Integer
        Dim suu As Integer
        Dim sukip_i As Integer
        Dim sukip_s As String
        Dim yousu As String
        Dim rouhen0 As Integer
        Dim rouhen As String
        Dim suhen As String
        Dim suhen0 As Integer
        Dim rootkazu As Integer
        Dim naide_x As Integer
        Dim arcnaide_x As Integer
        Dim rootnaide_x As Integer
        Dim plusminuskazu As Integer
        Dim plusminusnaide_x As Integer
        Dim plusminusnaide_x2 As Integer
        Dim rootStart_x As Integer
        Dim rootKeta As Integer
        Dim imgk As New Bitmap(50, 100)
        Dim gk As Graphics = Graphics.FromImage(imgk)

        yt = 40
        yy = 12 + yy
        x = 0
        y = 0

        For i As Integer = 1 To st.Length
            ' Letters are tested with an explicit a to z range; otherwise the widths match gyou2:
            ' 22 px for m and w, 15 px for the rest.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + x, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15
                End If
                y = y + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                y = y + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                y = y + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                ' The bracket tile is cleared white and stretched to double height, as in gyou2.
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gk.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(imgk, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                y = y + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gk.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(imgk, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                y = y + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gk.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(imgk, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                y = y + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gk.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(imgk, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                y = y + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' Same group cutting and padding as gyou2. The closing & must be present, or
                ' Strings.Left receives -1 and throws.
                st = st.Remove(0, 1) & "   "
                sukip_i = st.IndexOf("&")
                sukip_s = Strings.Left(st, sukip_i)
                yousu = ""
                For k As Integer = 1 To sukip_s.Length + 2
                    yousu = yousu + " "
                Next
                st = st.Remove(0, sukip_i) + yousu
                g3.DrawString("√", fnt, Brushes.Black, xx + x + 3, yy)
                x = x + 19
                y = y + 1

                Dim sabst9 As String = sukip_s
                For k As Integer = 1 To sukip_s.Length
                    If Strings.Left(sabst9, 1) >= "a" And Strings.Left(sabst9, i) < "{" Then
                        g3.DrawString(Strings.Left(sabst9, 1), fntcc, Brushes.Black, xx + x, yy - 6 + 3)
                        If Strings.Left(sabst9, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            x = x + 18
                        Else
                            x = x + 18
                        End If
                        y = y + 1
                    ElseIf Strings.Left(sabst9, 1) = "^" Then
                        g3.DrawString("2", fntt, Brushes.Black, xx + x, yy)
                        x = x + 10
                        y = y + 1
                    ElseIf Strings.Left(sabst9, 1) >= "'" And Strings.Left(sabst9, 1) < ":" Then
                        g3.DrawString(Strings.Left(sabst9, 1), fnt, Brushes.Black, xx + x, yy - 6 + 7)
                        x = x + 15
                        y = y + 1
                    Else
                        g3.DrawString(Strings.Left(sabst9, 1), fnt, Brushes.Black, xx + x, yy - 6 + 7)
                        x = x + 23
                        y = y + 1

                    End If
                    sabst9 = sabst9.Remove(0, 1)
                Next
                g3.DrawLine(pen1b, xx + x - sukip_s.Length * 16 + 10, yy + 1, xx + x + 5, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                sukip_i = st.IndexOf("@")
                sukip_s = Strings.Left(st, sukip_i)
                yousu = ""
                For k As Integer = 1 To sukip_s.Length + 2
                    yousu = yousu + " "
                Next
                st = st.Remove(0, sukip_i) + yousu
                g3.DrawString(sukip_s, fonttype1, Brushes.Black, xx + x + 3, yy)
                x = x + sukip_s.Length * 16
                y = y + sukip_s.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                sukip_i = st.IndexOf("¢")
                sukip_s = Strings.Left(st, sukip_i)
                yousu = ""
                For k As Integer = 1 To sukip_s.Length + 2
                    yousu = yousu + " "
                Next
                st = st.Remove(0, sukip_i) + yousu
                g3.DrawString(sukip_s, fonttype1, Brushes.Black, xx + x + 3, yy)
                x = x + sukip_s.Length * 16
                y = y + sukip_s.Length
                g3.DrawArc(pen1b, xx + x - sukip_s.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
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
            ElseIf Strings.Left(st, 1) = "#" Then
                ' Fraction parsing as in gyou2: the text before / becomes the upper row and the
                ' text up to the closing # the lower row, with space padding to keep the pass
                ' count.
                st = st.Remove(0, 1) & "  "
                sukip_i = st.IndexOf("/")
                rouhen = Strings.Left(st, sukip_i)

                st = st.Remove(0, sukip_i + 1) & "                   　  "
                sukip_i = st.IndexOf("#")
                suhen = Strings.Left(st, sukip_i)
                st = st.Remove(0, sukip_i) & "                    　 "
                x = x + 2
                If rouhen = "0" Then
                    g3.DrawString("0", fonttype1, Brushes.Black, xx + x, yy)
                    x = x + 15
                    y = y + 1
                ElseIf suhen = "1" Then
                    g3.DrawString(rouhen, fonttype1, Brushes.Black, xx + x, yy)
                    x = x + rouhen.Length * 15
                    y = y + rouhen.ToString.Length
                ElseIf rouhen.ToString.Length < suhen.ToString.Length Then
                    '√
                    suhen0 = (suhen.ToString.Length - rouhen.ToString.Length) * 7
                    naide_x = xx + x + 5
                    rootkazu = 0
                    arcnaide_x = 0
                    rootnaide_x = 0
                    plusminusnaide_x2 = 0
                    plusminuskazu = 0
                    plusminusnaide_x = 0
                    For k As Integer = 0 To rouhen.Length - 1
                        If rouhen.Substring(k, 1) = "√" Then
                            g3.DrawString("√", fonttype1, Brushes.Black, naide_x + suhen0, yy - 12)
                            arcnaide_x = naide_x + 15 + 5
                            naide_x = naide_x + 15 + 2
                            rootkazu = 6
                            plusminusnaide_x2 = 2
                            rootStart_x = naide_x
                            rootKeta = rouhen.Length - rouhen.IndexOf("√")
                        ElseIf rouhen.Substring(k, 1) = "Æ" Then
                            g3.DrawString("+", fonttype1, Brushes.Black, naide_x + suhen0, yy - 14)
                            g3.DrawString("-", fonttype1, Brushes.Black, naide_x + suhen0, yy - 4)
                            naide_x = naide_x + 14
                        ElseIf rouhen.Substring(k, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, naide_x + suhen0 + 4, yy - 12)
                            naide_x = naide_x + 10
                        ElseIf rouhen.Substring(k, 1) >= "a" And rouhen.Substring(k, 1) <= "z" Then
                            g3.DrawString(rouhen.Substring(k, 1), fonttype3, Brushes.Black, naide_x + suhen0, yy - 12 - 5 + 2)
                            naide_x = naide_x + 14
                        Else
                            g3.DrawString(rouhen.Substring(k, 1), fonttype1, Brushes.Black, naide_x + suhen0, yy - 12)
                            naide_x = naide_x + 14
                        End If
                        If rootkazu = 6 Then
                            If rouhen.Substring(k, 1) = "+" Or rouhen.Substring(k, 1) = "-" Then
                                plusminusnaide_x = naide_x + 5 - 14
                            End If
                        End If
                    Next
                    ' Root overbar in the upper row, using the rootStart_x and rootKeta recorded
                    ' in the loop above.
                    If rouhen.IndexOf("√") >= 0 Then
                        g3.DrawLine(pen1b, rootStart_x + suhen0, yy - 11, rootStart_x + suhen0 + 15 * rootKeta - 7, yy - 11)
                    End If

                    ' The lower row here has only letters and plain characters, all at the
                    ' unlowered position, on the same 15 px grid.
                    For k As Integer = 0 To suhen.Length - 1
                        If suhen.Substring(k, 1) >= "a" And suhen.Substring(k, 1) <= "z" Then
                            g3.DrawString(suhen.Substring(k, 1), fonttype3, Brushes.Black, xx + x + 5 + 15 * k, 23 + yy - 12 - 5 + 2)
                        Else
                            g3.DrawString(suhen.Substring(k, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * k, 23 + yy - 12)
                        End If
                    Next
                    rouhen0 = suhen.ToString.Length * 13 + 5
                    g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + rouhen0 + 13, 25 + yy - 12)
                    x = x + rouhen0 + 7 + 5
                    y = y + suhen.ToString.Length + 1
                Else
                    '√
                    suhen0 = (rouhen.ToString.Length - suhen.ToString.Length) * 7
                    naide_x = xx + x + 5
                    rootkazu = 0
                    arcnaide_x = 0
                    rootnaide_x = 0
                    plusminusnaide_x2 = 0
                    plusminuskazu = 0
                    plusminusnaide_x = 0
                    For k As Integer = 0 To rouhen.Length - 1
                        If rouhen.Substring(k, 1) = "√" Then
                            g3.DrawString("√", fonttype1, Brushes.Black, naide_x, yy - 12)
                            arcnaide_x = naide_x + 15 + 5
                            naide_x = naide_x + 15 + 2
                            rootkazu = 6
                            plusminusnaide_x2 = 2
                        ElseIf rouhen.Substring(k, 1) = "Æ" Then
                            g3.DrawString("+", fonttype1, Brushes.Black, naide_x, yy - 14)
                            g3.DrawString("-", fonttype1, Brushes.Black, naide_x, yy - 4)
                            naide_x = naide_x + 14
                        ElseIf rouhen.Substring(k, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, naide_x + 4, yy - 12)
                            naide_x = naide_x + 10
                        ElseIf rouhen.Substring(k, 1) >= "a" And rouhen.Substring(k, 1) <= "z" Then
                            g3.DrawString(rouhen.Substring(k, 1), fonttype3, Brushes.Black, naide_x, yy - 12 - 5 + 2)
                            naide_x = naide_x + 14
                        Else
                            g3.DrawString(rouhen.Substring(k, 1), fonttype1, Brushes.Black, naide_x, yy - 12)
                            naide_x = naide_x + 14
                        End If
                        If rootkazu = 6 Then
                            If rouhen.Substring(k, 1) = "+" Or rouhen.Substring(k, 1) = "-" Then
                                plusminusnaide_x = naide_x + 5 - 14
                            End If
                        End If
                    Next
                    ' Same overbar rule as gyou2: it ends at the last + or - after the root when
                    ' there is one, otherwise 5 px past the row end.
                    If rootkazu = 6 Then
                        rootnaide_x = naide_x + 5
                        If rootnaide_x > plusminusnaide_x And plusminusnaide_x > 0 Then
                            g3.DrawLine(pen1b, arcnaide_x, yy - 11, plusminusnaide_x, yy - 11)
                        Else
                            g3.DrawLine(pen1b, arcnaide_x, yy - 11, rootnaide_x, yy - 11)
                        End If
                    End If
                    For k As Integer = 0 To suhen.Length - 1
                        If suhen.Substring(k, 1) >= "a" And suhen.Substring(k, 1) <= "z" Then
                            g3.DrawString(suhen.Substring(k, 1), fonttype3, Brushes.Black, xx + x + 5 + suhen0 + plusminusnaide_x2 + 15 * k, 23 + yy - 12 - 5 + 2)
                        Else
                            g3.DrawString(suhen.Substring(k, 1), fonttype1, Brushes.Black, xx + x + 5 + suhen0 + plusminusnaide_x2 + 15 * k, 23 + yy - 12)
                        End If
                    Next
                    rouhen0 = rouhen.ToString.Length * 14 + 5
                    g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + rouhen0 + 7 + rootkazu, 25 + yy - 12)
                    x = x + rouhen0 + 7 + 5 + rootkazu - 5
                    y = y + rouhen.ToString.Length + 1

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
            If y >= su * 2 Or x > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + x, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                suu = x
                y = 0
                yy = yy + yt
                x = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' Releases only the scratch tile; img3 and g3 stay open.
        gk.Dispose()
        imgk.Dispose()
    End Sub

    ''' <summary>
    ''' Asks before copying. Passing True to SetDataObject keeps the image on the clipboard after
    ''' the program exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim rct As DialogResult
        rct = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        '何が選択されたか調べる 
        If rct = DialogResult.Yes Then
            Dim pictureBox As PictureBox = DirectCast(PictureBox1, PictureBox)  ' クリックされたpictureBoxを取得

            If pictureBox.Image IsNot Nothing Then  ' 画像が設定されていれば
                Clipboard.SetDataObject(pictureBox.Image, True)  ' クリップボードにオブジェクトコピー（クリア付き）
            End If
            pictureBox = Nothing
            MessageBox.Show("クリックボードにコピーしました。") '""を入れるのを忘れないこと
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Picks the font set from Form81: the bold set when RadioButton1 is checked, the regular set
    ''' otherwise. This has to happen before the gyou2 calls below, which draw with these fonts.
    ''' </summary>
    Private Sub Form82_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Form81.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        Dim x, y As Integer

        ' Copies slots 1 to 100 from Form81. Slot 0 keeps its default, and mondai 101 to 120 stay
        ' Nothing.
        For i As Integer = 1 To 100
            mondai(i) = Form81.mondai(i)
            moniti(i) = Form81.moniti(i)
            monstkota(i) = Form81.monstkota(i)
            monkotas(i) = Form81.monkotas(i)
        Next

        ' Clears the whole page to white before the three blocks are drawn over it.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        ' Three blocks stacked 645 px apart, each reading its own 20 slots from base (j - 1) * 20.
        ' For j = 2 that means slots 21 to 40, drawn with a y offset of 645.
        For j As Integer = 1 To 3
            Select Case j
                Case 1
                    x = 0
                    y = 0
                    pic = Form81.g4can1
                Case 2
                    x = 0
                    y = 645
                    pic = Form81.g4can2
                Case 3
                    x = 0
                    y = 1290
                    pic = Form81.g4can3
            End Select
            ' The picture is drawn only when its x or y offset is nonzero. Slot 17 gives a square
            ' size, and 0 uses the overload without a size. For j = 2 the offset is moniti(38),
            ' moniti(39) and the size moniti(37).
            If moniti(18 + (j - 1) * 20) <> 0 Or moniti(19 + (j - 1) * 20) <> 0 Then
                If moniti(17 + (j - 1) * 20) <> 0 Then
                    g.DrawImage(pic, moniti(18 + (j - 1) * 20) + x, moniti(19 + (j - 1) * 20) + y, moniti(17 + (j - 1) * 20), moniti(17 + (j - 1) * 20))
                Else
                    g.DrawImage(pic, moniti(18 + (j - 1) * 20) + x, moniti(19 + (j - 1) * 20) + y)
                End If
            End If
            ' Block number label such as "2." at the left edge, with its y taken from slot b+1 and
            ' a wrap limit of 5.
            gyou2(0 + x, moniti(1 + (j - 1) * 20) + y, j.ToString + ".", 5)

            ' RadioButton40 chooses line-by-line text over a single text in slot b+20. In this
            ' mode slot b+1 is drawn at the block top, and slots b+2 to b+19 at their own y,
            ' wrapped at moniti slot b+20 or at 45 when that is 0.
            If Form81.RadioButton40.Checked = True Then
                If mondai(1 + (j - 1) * 20) <> "" Then
                    gyou2(20 + x, 0 + y, mondai(1 + (j - 1) * 20), 45)
                End If

                For i As Integer = 2 To 19
                    If mondai(i + (j - 1) * 20) <> "" Then
                        If moniti(20 + (j - 1) * 20) <> 0 Then
                            If mondai(i + (j - 1) * 20) <> "" Then
                                gyou2(20 + x, moniti(i + (j - 1) * 20) + y, mondai(i + (j - 1) * 20), moniti(20 + (j - 1) * 20))
                            End If
                        Else
                            If mondai(i + (j - 1) * 20) <> "" Then
                                gyou2(20 + x, moniti(i + (j - 1) * 20) + y, mondai(i + (j - 1) * 20), 45)
                            End If
                        End If
                    End If
                Next
            Else
                ' Otherwise only the text in slot b+20 is drawn, at the block top with a wrap
                ' limit of 45.
                If mondai(20 + (j - 1) * 20) <> "" Then
                    gyou2(20 + x, 0 + y, mondai(20 + (j - 1) * 20), 45)
                End If
            End If
        Next
        ' The picture box shows the img bitmap itself, so printing and the clipboard copy use
        ' exactly what was drawn here.
        PictureBox1.Image = img

    End Sub
End Class
