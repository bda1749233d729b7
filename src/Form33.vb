''' <summary>
''' Builds a printable sheet of six numbered problems and shows a scaled copy of it. On load it
''' takes a font choice and the problem, position and answer arrays from form31. It then calls gyou2
''' once per piece of text to draw each block onto the 1300×1935 bitmap img, in two columns of three
''' rows, and shrinks img into canvas for PictureBox1. gyou2 and its twin gyou23 read a marked-up
''' string one character at a time, turning marker characters into fractions, roots, brackets and
''' raised digits and wrapping lines against a width budget. Both read fonttype1 to fonttype3, which
''' Load assigns before any drawing; printing sends the full-size img while the clipboard gets the
''' scaled canvas.
''' </summary>
Public Class form33
    Dim memoryImage As Bitmap '画面クリア時に表示する画像
    ''' <summary>
    ''' On-screen copy of the sheet; 610×908 keeps the ratio of img's 1300×1935 (both about 0.672
    ''' wide per unit of height), so the downscale at the end of Load does not distort the layout.
    ''' </summary>
    Public canvas As Bitmap = New Bitmap(610, 908)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Full-resolution sheet; gyou2, gkakko and the column divider draw here through g,
    ''' pd_PrintPage prints it and Load scales it into canvas.
    ''' </summary>
    Dim img As Bitmap = New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As Bitmap = New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Narrow 300×600 surface reached through g3; in this class only gyou23 and kakko draw on it.
    ''' </summary>
    Dim img3 As Bitmap = New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As Bitmap = New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As Bitmap = New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    Dim fntcm As Font = New System.Drawing.Font("Times New Roman", 23) '題名
    Dim fnts As Font = New System.Drawing.Font("ＭＳ Ｐ明朝", 16) '見出し
    Dim fnt As Font = New System.Drawing.Font("ＭＳ 明朝", 20) '本文
    Dim fntn As Font = New System.Drawing.Font("ＭＳ 明朝", 20, FontStyle.Italic) '仮名日本語     
    Dim fnti As Font = New System.Drawing.Font("ＭＳ 明朝", 20, FontStyle.Italic) '人名（教科書由来の人名）
    Dim fntc As Font = New System.Drawing.Font("Times New Roman", 26) '記号；｛
    Dim fntcc As Font = New System.Drawing.Font("Times New Roman", 22, FontStyle.Italic) '記号：（かっこ等）
    Dim fntccb As Font = New System.Drawing.Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic) '記号:（かっこ等；太）
    Dim fntgb As Font = New System.Drawing.Font("ＭＳ 明朝", 16, FontStyle.Bold) '解答集見出し
    Dim fntgeb As Font = New System.Drawing.Font("Times New Roman", 16, FontStyle.Bold Or FontStyle.Italic) '解答集見出し
    Dim fnttb As Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9, FontStyle.Bold) '解答集見出し
    Dim fntg As Font = New System.Drawing.Font("ＭＳ 明朝", 16) '解答集
    Dim fntgi As Font = New System.Drawing.Font("ＭＳ 明朝", 16, FontStyle.Italic) '仮名日本語（解答集）　
    Dim fntge As Font = New System.Drawing.Font("Times New Roman", 16, FontStyle.Italic) 'ローマ文字（解答集）　
    ''' <summary>
    ''' Together with fnttb and fntccb this forms the bold set that Load assigns to fonttype1 to
    ''' fonttype3 when form31.RadioButton1 is checked; fnt, fntt and fntcc form the regular set used
    ''' otherwise.
    ''' </summary>
    Dim fntb As Font = New System.Drawing.Font("ＭＳ 明朝", 20, FontStyle.Bold) '本文ゴシック体
    Dim fnt1 As Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 20) 'ゴシック体
    Dim fntt As Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12)  'ゴシック体；読解用（小）
    Dim fnte As Font = New System.Drawing.Font("Times New Roman", 32, FontStyle.Italic) '教科書題名

    ''' <summary>
    ''' pen1b draws every line and arc in this class: fraction bars, root overlines, the arc of the
    ''' "¢" construct and the column divider.
    ''' </summary>
    Dim pen1b As Pen = New Pen(Color.Black, 1) '黒
    Dim pen2b As Pen = New Pen(Color.Black, 2) '黒太
    Dim pen3b As Pen = New Pen(Color.Black, 3) '黒太
    Dim pen4b As Pen = New Pen(Color.Black, 4) '黒太
    Dim hpen As Pen = New Pen(Color.Black, 1) '点線（・）
    Dim npen As Pen = New Pen(Color.Black, 1) '数字用二重線方向
    Dim pen1r As Pen = New System.Drawing.Pen(Color.Red, 1) '赤色細

    Dim rnd As Random = New Random()
    ''' <summary>
    ''' Load fills slots 1 to 100 from form31 and leaves slot 0 alone. The six blocks use slots 1 to
    ''' 60, ten per block: slot 1 of a block holds the stem (mondai) and the answer (monkotas), and
    ''' slots 2 to 9 hold sub-items (monstkota) with their y offsets (moniti). mondai has 122 slots,
    ''' but only 1 to 100 are copied.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public monstkota(100) As String
    Public mondai(121) As String

    Public monnum As Integer

    ''' <summary>
    ''' Body, small-digit and letter fonts for gyou2 and gyou23. They stay Nothing until form33_Load
    ''' runs, and Graphics.DrawString throws ArgumentNullException on a Nothing font, so the
    ''' renderers only work after Load.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font

    ''' <summary>
    ''' Counts bytes under Shift_JIS, where single-byte characters take one byte and full-width
    ''' Japanese characters take two, e.g. LenB("a") = 1 but LenB("あ") = 2. gyou2 and gyou23 compare
    ''' this with the character count to choose between the narrow 14 px and the wide 28 px advance.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    '//文字列の右から指定文字数を取り出す
    Public Shared Function sRight(ByVal stTarget As String, _
            ByVal iLength As Integer) As String

        ' Asking for more characters than exist returns the whole string, e.g. sRight("abc", 5) =
        ' "abc" while sRight("abcde", 2) = "de". A negative length passes this check and makes
        ' Substring throw ArgumentOutOfRangeException.
        If (iLength > stTarget.Length) Then
            Return stTarget
        End If

        Return stTarget.Substring(stTarget.Length - iLength)
    End Function
    '//文字列の左から指定文字数を取り出す
    Public Shared Function sLeft(ByVal stTarget As String, _
            ByVal iLength As Integer) As String

        ' Same guard as sRight: sLeft("abc", 5) = "abc" and sLeft("abcde", 2) = "ab". A negative
        ' length reaches Substring and throws ArgumentOutOfRangeException.
        If (iLength > stTarget.Length) Then
            Return stTarget
        End If

        Return stTarget.Substring(0, iLength)
    End Function
    ''' <summary>
    ''' Prints the full-size sheet. The print dialog picks the printer, the page-setup dialog then
    ''' shows the 150 margins set below, and pd.Print raises PrintPage, which pd_PrintPage answers
    ''' with a single page. Cancelling either dialog prints nothing.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
       Handles Button1.Click


        '印刷するためのオブジェクトを作成
        Dim pd As New System.Drawing.Printing.PrintDocument()
        'PrintPageイベントハンドラの追加
        AddHandler pd.PrintPage, AddressOf Me.pd_PrintPage
        '印刷ダイアログを表示する
        Dim pdl As New PrintDialog()
        pdl.Document = pd
        'マージンの設定
        Dim ps As New PageSetupDialog()
        ' Document is assigned before the margins are set, so the dialog edits and shows the page
        ' settings that pd prints with.
        ps.Document = pd
        ' Margins are in hundredths of an inch, so 150 on each side leaves 1.5 inches;
        ' pd_PrintPage fits the image inside these margins.
        ps.PageSettings.Margins.Top = 150
        ps.PageSettings.Margins.Bottom = 150
        ps.PageSettings.Margins.Right = 150
        ps.PageSettings.Margins.Left = 150

        ' The page-setup dialog appears only after the print dialog returns OK, and both must
        ' return OK to print.
        If pdl.ShowDialog() = DialogResult.OK Then
            If ps.ShowDialog() = DialogResult.OK Then
                pd.Print()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stretches img to e.MarginBounds whatever that rectangle's shape. The 1300×1935 sheet
    ''' therefore keeps its proportions only when the margin rectangle has the same ratio; a page
    ''' 850 by 1100 hundredths of an inch with 150 margins gives a 550×800 rectangle.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As System.Object, _
        ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        '印刷する内容
        Dim rect As System.Drawing.Rectangle = e.MarginBounds
        e.Graphics.DrawImage(img, rect)

        'これ以上印刷するデータがないことを通知する
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Draws a "{" in fntc on a 30×60 white tile, then stretches the tile onto img3 through g3, 30
    ''' wide and bai tall, with its top-left 10 px left of and 13 px above (xx, yy); bai = 120
    ''' doubles the brace's height. The white tile covers anything already drawn under that 30×bai
    ''' box. The tile and its Graphics are released on every call.
    ''' </summary>
    Public Sub kakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)

        Dim img5 As Bitmap = New Bitmap(30, 60)
        Dim g5 As Graphics = Graphics.FromImage(img5)
        g5.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g5.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(img5, xx - 10, yy - 13, 30, bai)
        g5.Dispose()
        img5.Dispose()
    End Sub

    ''' <summary>
    ''' Same brace tile as kakko, but drawn on the full sheet img through g.
    ''' </summary>
    Public Sub gkakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        Dim img5 As Bitmap = New Bitmap(30, 60)
        Dim g5 As Graphics = Graphics.FromImage(img5)
        g5.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g5.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(img5, xx - 10, yy - 13, 30, bai)
        g5.Dispose()
        img5.Dispose()
    End Sub


    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim sa1, sa, haba, haba2, lineflag, lineflag2 As Integer
        Dim img9 As Bitmap = New Bitmap(50, 100)

        Dim g9 As Graphics = Graphics.FromImage(img9)

        Dim kflag As Boolean
        kflag = False
        Dim aflag As Boolean
        aflag = False

        ' Line pitch: each wrap moves yy down by 40.
        haba = 40
        ' Every drawing position is relative to this baseline, 12 px below the yy passed in, which
        ' leaves room for numerators and raised digits drawn at yy - 12.
        yy = 12 + yy
        Dim x As Integer = 0
        Dim i As Integer = 0

        '線の始点
        Dim k0, k1, l0, l1, l2 As Integer
        Dim u2 As String
        Dim stt1, stt2 As String
        Dim i1, i2 As Integer
        ' Each pass works on the first character of st; y is the pass counter.
        For y As Integer = 1 To st.Length
            ' "Þ" sets kflag and "Ý" clears it; neither marker draws or advances. kflag is read
            ' only by the denominator loops of fractions, which draw denominator characters 4 px
            ' lower (yy - 8 instead of yy - 12) while it is set.
            If Strings.Left(st, 1) = "Þ" Then
                kflag = True

            ElseIf Strings.Left(st, 1) = "Ý" Then
                kflag = False

            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, y) < "{" Then
                ' Letters are drawn in italic fonttype3 at yy - 4, advancing 22 px for "m" and "w"
                ' and 15 px for the rest.
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + x, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15
                End If
                i = i + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                ' "~" and "¡" draw a small "3" and "4" in fonttype2 on the baseline and advance 12
                ' px; "^" further down does the same with "2".
                g.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                i = i + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                i = i + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                ' "Í" and "Ì" draw "(" and ")", and "Ú" and "Ù" draw "{" and "}". Each is drawn on
                ' the reused 50×100 white tile g9, which is stretched to 50×200, so the bracket is
                ' twice as tall and reaches from 12 px above the baseline over the line below.
                ' Characters drawn afterwards paint over the tile's white background.
                g9.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g9.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img9, xx + x + 5, yy - 12, 50, 200)

                x = x + 11
                i = i + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                g9.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g9.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(img9, xx + x + 3, yy - 12, 50, 200)
                ' Closing bracket advance: 14 - 5 + 3 = 12 px, against 11 px for an opening one.
                x = x + 14 - 5 + 3
                i = i + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                g9.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g9.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img9, xx + x + 5, yy - 12, 50, 200)


                x = x + 11
                i = i + 1

            ElseIf Strings.Left(st, 1) = "Ù" Then
                g9.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g9.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(img9, xx + x + 3, yy - 12, 50, 200)


                x = x + 14 - 5 + 3
                i = i + 1

            ElseIf Strings.Left(st, 1) = "&" Then
                ' "&body&" draws a root. The opening "&" is dropped, i1 finds the closing "&", and
                ' stt1 takes the body. st is then cut to start at that closing "&", which the
                ' bottom of the pass removes, with stt1.Length + 2 spaces added after the first 3.
                ' For body "12" the sign takes 19 px and the digits 30, so the line at yy + 1 runs
                ' from 27 to 54 px past the starting x. Without a closing "&", IndexOf returns -1
                ' and Strings.Left throws ArgumentException.
                st = st.Remove(0, 1)
                st = st & "   "

                i1 = st.IndexOf("&")
                stt1 = Strings.Left(st, i1)
                u2 = ""
                For a As Integer = 1 To stt1.Length + 2
                    u2 = u2 & " "
                Next a
                st = st.Remove(0, i1) & u2
                g.DrawString("√", fonttype1, Brushes.Black, xx + x + 3, yy)

                x = x + 19
                i = i + 1

                stt2 = stt1
                ' Inside the root, letters advance 18 px, "^" becomes a small "2" advancing 10 px,
                ' characters from "'" to "9" advance 15 px and anything else 23 px; i grows by one
                ' per character.
                For x3 As Integer = 1 To stt1.Length
                    If Strings.Left(stt2, 1) >= "a" And Strings.Left(stt2, y) < "{" Then
                        g.DrawString(Strings.Left(stt2, 1), fonttype3, Brushes.Black, xx + x, yy - 6 + 3)
                        If Strings.Left(stt2, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            x = x + 18
                        Else
                            x = x + 18
                        End If
                        i = i + 1
                    ElseIf Strings.Left(stt2, 1) = "^" Then
                        g.DrawString("2", fonttype2, Brushes.Black, xx + x, yy)
                        x = x + 10
                        i = i + 1
                    ElseIf Strings.Left(stt2, 1) >= "'" And Strings.Left(stt2, 1) < ":" Then
                        g.DrawString(Strings.Left(stt2, 1), fonttype1, Brushes.Black, xx + x, yy - 6 + 7)
                        x = x + 15
                        i = i + 1

                    Else
                        g.DrawString(Strings.Left(stt2, 1), fonttype1, Brushes.Black, xx + x, yy - 6 + 7)
                        x = x + 23
                        i = i + 1
                    End If
                    stt2 = stt2.Remove(0, 1)
                Next x3
                '線の長さ
                g.DrawLine(pen1b, xx + x - (stt1.Length) * 16 + 10, yy + 1, xx + x + 5, yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then
                ' "@text@" draws the enclosed text as one string in fonttype1 and advances 16 px
                ' and one column per character. The wrap test runs only at the end of the pass, so
                ' the text stays on one line.
                st = st.Remove(0, 1)
                st = st & "   "

                i1 = st.IndexOf("@")
                stt1 = Strings.Left(st, i1)
                u2 = ""
                For a As Integer = 1 To stt1.Length + 2
                    u2 = u2 & " "
                Next a
                st = st.Remove(0, i1) & u2
                g.DrawString(stt1, fonttype1, Brushes.Black, xx + x + 3, yy)

                x = x + stt1.Length * 16
                i = i + stt1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                ' "¢text¢" draws like "@" and adds an arc over the text: the top part of a 24×10
                ' ellipse, from 185° sweeping 170°, centred on the text. For two characters x
                ' grows 32 px and the arc's box starts 8 px past the old x.
                st = st.Remove(0, 1)
                st = st & "   "

                i1 = st.IndexOf("¢")
                stt1 = Strings.Left(st, i1)
                u2 = ""
                For a As Integer = 1 To stt1.Length + 2
                    u2 = u2 & " "
                Next a
                st = st.Remove(0, i1) & u2
                g.DrawString(stt1, fonttype1, Brushes.Black, xx + x + 3, yy)


                x = x + stt1.Length * 16
                i = i + stt1.Length


                g.DrawArc(pen1b, xx + x - stt1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)


            ElseIf Strings.Left(st, 1) = "Æ" Then
                ' "Æ" stacks "+" 2 px above and "-" 8 px below the baseline into a plus-minus sign
                ' 17 px wide.
                g.DrawString("+", fonttype1, Brushes.Black, xx + x + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + x + 3, yy + 8)
                x = x + 17
                i = i + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                i = i + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                ' "Ò" and "Ó" draw "2" and "3" 12 px above the baseline, whereas "^", "~" and "¡"
                ' sit on it.
                g.DrawString("2", fonttype2, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                i = i + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                i = i + 1

            ElseIf Strings.Left(st, 1) = "¶" Then
                ' "¶" draws a root sign stretched from the tile to 50×180, blanks an 8×12 patch
                ' just right of its top, and arms aflag with k1 as the overline's left end. The
                ' overline itself comes after the next character that reaches the final Else, a
                ' plain character or a fraction, and runs from k1 to the new x, so it covers that
                ' one item.
                g9.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g9.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img9, xx + x + 5, yy - 12, 50, 180)
                g.FillRectangle(Brushes.White, xx + x + 17, yy - 12, 8, 12)

                x = x + 13
                i = i + 1
                aflag = True
                k1 = xx + x + 3
            Else
                ' "#num/den#" is a fraction: the numerator is cut at "/" and the denominator at
                ' the closing "#". st is padded with spaces, one of them full-width, so the
                ' remaining passes still have characters to remove. A missing "/" or closing "#"
                ' makes IndexOf return -1 and Strings.Left throw ArgumentException.
                If Strings.Left(st, 1) = "#" Then
                    Dim sf As Integer
                    Dim xx1 As Integer
                    st = st.Remove(0, 1)
                    st = st & "  "
                    i1 = st.IndexOf("/")
                    stt1 = Strings.Left(st, i1)
                    st = st.Remove(0, i1 + 1)
                    st = st & "                   " & "　" & "  "
                    i2 = st.IndexOf("#")
                    stt2 = Strings.Left(st, i2)
                    st = st.Remove(0, i2) & "                    " & "　" & " "
                    x = x + 2
                    ' A numerator of "0" draws a plain "0", and a denominator of "1" draws the
                    ' numerator inline, so "#0/5#" prints 0 and "#3/1#" prints 3, neither with a
                    ' bar.
                    If stt1 = "0" Then
                        g.DrawString("0", fonttype1, Brushes.Black, xx + x, yy)
                        x = x + 15
                        i = i + 1
                    ElseIf stt2 = "1" Then
                        g.DrawString(stt1, fonttype1, Brushes.Black, xx + x, yy)
                        x = x + stt1.Length * 15
                        i = i + stt1.ToString.Length
                    Else
                        ' Stacked layout: numerator at yy - 12, denominator at yy + 11 and bar at
                        ' yy + 13. The shorter part is pushed right by sf, 7 px per character of
                        ' difference, to centre it against the longer one.
                        If stt1.ToString.Length < stt2.ToString.Length Then
                            sf = (stt2.ToString.Length - stt1.ToString.Length) * 7
                            xx1 = xx + x + 5
                            lineflag = 0
                            lineflag2 = 0
                            k0 = 0
                            l0 = 0
                            For y2 As Integer = 0 To stt1.Length - 1
                                ' A "√" in the numerator moves the characters after it 17 px
                                ' right. l2 counts characters from the "√" to the end of the
                                ' numerator and sets the length of the overline drawn after the
                                ' loop.
                                If stt1.Substring(y2, 1) = "√" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx1 + sf, yy - 12)
                                    k0 = xx1 + 15 + 5
                                    xx1 = xx1 + 15 + 2
                                    lineflag = 6
                                    lineflag2 = 2
                                    l1 = xx1
                                    l2 = stt1.Length - stt1.IndexOf("√")
                                ElseIf stt1.Substring(y2, 1) = "Æ" Then
                                    g.DrawString("+", fonttype1, Brushes.Black, xx1 + sf, yy - 14)
                                    g.DrawString("-", fonttype1, Brushes.Black, xx1 + sf, yy - 4)
                                    xx1 = xx1 + 14
                                ElseIf stt1.Substring(y2, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, xx1 + sf + 4, yy - 12)
                                    xx1 = xx1 + 10
                                ElseIf stt1.Substring(y2, 1) >= "a" And stt1.Substring(y2, 1) <= "z" Then
                                    g.DrawString(stt1.Substring(y2, 1), fonttype3, Brushes.Black, xx1 + sf, yy - 12 - 5 + 2)
                                    xx1 = xx1 + 14
                                Else
                                    g.DrawString(stt1.Substring(y2, 1), fonttype1, Brushes.Black, xx1 + sf, yy - 12)
                                    xx1 = xx1 + 14
                                End If
                                ' Once a root is open, each "+" or "-" sets l0 to 5 px past the
                                ' point where that sign starts. This branch does not read l0; the
                                ' longer-numerator branch stops the overline there.
                                If lineflag = 6 Then
                                    If stt1.Substring(y2, 1) = "+" Or stt1.Substring(y2, 1) = "-" Then
                                        l0 = xx1 + 5 - 14
                                    End If
                                End If
                            Next
                            ' The overline starts where the characters after the root begin and
                            ' runs 15 px per counted character less 7, so numerator "√3" gives l2
                            ' = 2 and a 23 px line.
                            If stt1.IndexOf("√") >= 0 Then

                                '線の長さ
                                g.DrawLine(pen1b, l1 + sf, yy - 11, l1 + sf + 15 * l2 - 7, yy - 11)

                            End If
                            ' Denominator characters sit at a fixed 15 px pitch from the
                            ' fraction's left edge. "ß" and "á" draw a root with a 10 px or 25 px
                            ' overline and set kflag, which lowers the rest of this denominator
                            ' and later denominators in this call until "Ý" clears it.
                            For y2 As Integer = 0 To stt2.Length - 1
                                If stt2.Substring(y2, 1) >= "a" And stt2.Substring(y2, 1) <= "z" Then
                                    g.DrawString(stt2.Substring(y2, 1), fonttype3, Brushes.Black, xx + x + 5 + 15 * y2, 23 + yy - 12 - 5 + 2)
                                ElseIf stt2.Substring(y2, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, xx + x + 5 + 15 * y2, 23 + yy - 12 + 2)

                                ElseIf stt2.Substring(y2, 1) = "ß" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + 15 * y2, 23 + yy - 8)
                                    kflag = True
                                    g.DrawLine(pen1b, xx + x + 15 + 15 * (y2 + 1), 25 + yy - 9, xx + x + 15 + 15 * (y2 + 1) + 10, 25 + yy - 9)
                                ElseIf stt2.Substring(y2, 1) = "á" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + 15 * y2, 23 + yy - 8)
                                    kflag = True
                                    g.DrawLine(pen1b, xx + x + 15 + 15 * (y2 + 1), 25 + yy - 9, xx + x + 15 + 15 * (y2 + 1) + 25, 25 + yy - 9)

                                Else
                                    If kflag = False Then
                                        g.DrawString(stt2.Substring(y2, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * y2, 23 + yy - 12)
                                        g.DrawString(stt2.Substring(y2, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * y2, 23 + yy - 12)
                                    Else
                                        g.DrawString(stt2.Substring(y2, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * y2, 23 + yy - 8)
                                    End If

                                End If
                            Next y2
                            ' Here the bar width follows the denominator: sa = 13 px per character
                            ' + 5. For "#1/12#", sf = 7 centres the "1" and sa = 31; the bar runs
                            ' from 5 to 44 px past x, x advances 43 px and i advances 3.
                            sa1 = 7
                            sa = stt2.ToString.Length * 13 + 5
                            '線の長さ
                            g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + sa + 13, 25 + yy - 12)
                            x = x + sa + sa1 + 5
                            i = i + stt2.ToString.Length + 1
                        Else
                            ' The numerator is at least as long as the denominator, so the
                            ' denominator is centred by sf. When the numerator holds a root, the
                            ' denominator moves 2 px further (lineflag2) and the bar gains
                            ' lineflag = 6 px.
                            sf = (stt1.ToString.Length - stt2.ToString.Length) * 7
                            xx1 = xx + x + 5
                            lineflag = 0
                            lineflag2 = 0
                            k0 = 0
                            l0 = 0
                            For y2 As Integer = 0 To stt1.Length - 1
                                If stt1.Substring(y2, 1) = "√" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx1, yy - 12)
                                    k0 = xx1 + 15 + 5
                                    xx1 = xx1 + 15 + 2
                                    lineflag = 6
                                    lineflag2 = 2
                                ElseIf stt1.Substring(y2, 1) = "Æ" Then
                                    g.DrawString("+", fonttype1, Brushes.Black, xx1, yy - 14)
                                    g.DrawString("-", fonttype1, Brushes.Black, xx1, yy - 4)
                                    xx1 = xx1 + 14
                                ElseIf stt1.Substring(y2, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, xx1 + 4, yy - 12)
                                    xx1 = xx1 + 10
                                ElseIf stt1.Substring(y2, 1) >= "a" And stt1.Substring(y2, 1) <= "z" Then
                                    g.DrawString(stt1.Substring(y2, 1), fonttype3, Brushes.Black, xx1, yy - 12 - 5)
                                    xx1 = xx1 + 14
                                Else
                                    g.DrawString(stt1.Substring(y2, 1), fonttype1, Brushes.Black, xx1, yy - 12)
                                    xx1 = xx1 + 14
                                End If
                                If lineflag = 6 Then
                                    If stt1.Substring(y2, 1) = "+" Or stt1.Substring(y2, 1) = "-" Then
                                        l0 = xx1 + 5 - 14
                                    End If
                                End If
                            Next
                            ' The overline runs from k0, 20 px past the root sign's left edge, to
                            ' l1, the end of the numerator plus 5. If a "+" or "-" after the root
                            ' set l0 to an earlier point, it stops at l0 instead, so "√2+1" covers
                            ' only the 2.
                            If lineflag = 6 Then
                                l1 = xx1 + 5
                                If l1 > l0 And l0 > 0 Then

                                    '線の長さ
                                    g.DrawLine(pen1b, k0, yy - 11, l0, yy - 11)
                                Else
                                    '線の長さ
                                    g.DrawLine(pen1b, k0, yy - 11, l1, yy - 11)
                                End If
                            End If
                            For y2 As Integer = 0 To stt2.Length - 1
                                If stt2.Substring(y2, 1) >= "a" And stt2.Substring(y2, 1) <= "z" Then
                                    g.DrawString(stt2.Substring(y2, 1), fonttype3, Brushes.Black, xx + x + 5 + sf + lineflag2 + 15 * y2, 23 + yy - 12 - 5 + 0)
                                ElseIf stt2.Substring(y2, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, xx + x + 5 + sf + lineflag2 + 15 * y2, 23 + yy - 12 + 2)
                                ElseIf stt2.Substring(y2, 1) = "ß" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + sf + lineflag2 + 15 * y2, 23 + yy - 8)
                                    kflag = True
                                    g.DrawLine(pen1b, xx + x + 15 + sf + lineflag2 + 15 * (y2 + 1), 25 + yy - 9, xx + x + 15 + sf + lineflag2 + 15 * (y2 + 1) + 10, 25 + yy - 9)
                                ElseIf stt2.Substring(y2, 1) = "á" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + sf + lineflag2 + 15 * y2, 23 + yy - 8)
                                    kflag = True
                                    g.DrawLine(pen1b, xx + x + 15 + sf + lineflag2 + 15 * (y2 + 1), 25 + yy - 9, xx + x + 15 + sf + lineflag2 + 15 * (y2 + 1) + 25, 25 + yy - 9)
                                Else
                                    If kflag = False Then
                                        g.DrawString(stt2.Substring(y2, 1), fonttype1, Brushes.Black, xx + x + 5 + sf + lineflag2 + 15 * y2, 23 + yy - 12)
                                    Else
                                        g.DrawString(stt2.Substring(y2, 1), fonttype1, Brushes.Black, xx + x + 5 + sf + lineflag2 + 15 * y2, 23 + yy - 8)
                                    End If

                                End If
                            Next y2
                            sa1 = 7
                            ' Here the bar width follows the numerator: 14 px per character + 5.
                            ' For "#12/5#", sf = 7 and sa = 33; the bar runs from 5 to 40 px past
                            ' x, x advances 40 px and i advances 3.
                            sa = stt1.ToString.Length * 14 + 5
                            '線の長さ
                            g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + sa + sa1 + lineflag, 25 + yy - 12)
                            x = x + sa + sa1 + 5 + lineflag - 5
                            i = i + stt1.ToString.Length + 1
                        End If
                    End If
                Else
                    ' Any other character is drawn as it is. If its Shift_JIS byte count equals
                    ' its length it takes 14 px and one column; otherwise it takes 28 px and two
                    ' columns. "°" lands in the two-byte branch but advances only 12 px, while
                    ' still counting two columns.
                    g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + x, yy)
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        x = x + 14
                        i = i + 1
                    Else
                        If Strings.Left(st, 1) = "°" Then
                            x = x + 12
                        Else
                            x = x + 28
                        End If
                        i = i + 2
                    End If

                End If
                ' Completes a "¶" root: the overline runs at yy - 12 from k1 to the current x,
                ' spanning whatever this pass just drew.
                If aflag = True Then

                    '線の長さ
                    g.DrawLine(pen1b, k1, yy - 12, x + xx, yy - 12)
                    aflag = False
                End If
            End If

            ' Wrap check after every pass. If the next character is "。", "，", "," or "｡", it is
            ' drawn at the end of this line and skipped, by appending a space and removing one
            ' character, so such a mark does not open the next line. For su = 5, as used for block
            ' numbers, the limit is 10 columns or 135 px.
            If i >= su * 2 Or x > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + x, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If

                haba2 = x
                i = 0
                ' New line: yy moves down 40 and x and i reset; xx is unchanged, so wrapped lines
                ' start at the same left edge as the first.
                yy = yy + haba
                x = 0
            End If
            st = st.Remove(0, 1)

        Next y
        ' The tile for stretched brackets and roots is created once per call and released here.
        g9.Dispose()
        img9.Dispose()

    End Sub
    ''' <summary>
    ''' Same parser, metrics and wrapping rules as gyou2, line for line, except that every mark goes
    ''' to img3 through g3; a change to the markup handling in one of the two does not reach the
    ''' other. img3 is 300 px wide, so su = 11 gives a 297 px budget against that width.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim sa1, sa, haba, haba2, lineflag, lineflag2 As Integer
        Dim img9 As Bitmap = New Bitmap(50, 100)

        Dim g9 As Graphics = Graphics.FromImage(img9)

        Dim kflag As Boolean
        kflag = False
        Dim aflag As Boolean
        aflag = False

        haba = 40
        yy = 12 + yy
        Dim x As Integer = 0
        Dim i As Integer = 0

        '線の始点
        Dim k0, k1, l0, l1, l2 As Integer
        Dim u2 As String
        Dim stt1, stt2 As String
        Dim i1, i2 As Integer
        For y As Integer = 1 To st.Length
            If Strings.Left(st, 1) = "Þ" Then
                kflag = True

            ElseIf Strings.Left(st, 1) = "Ý" Then
                kflag = False

            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, y) < "{" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + x, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15
                End If
                i = i + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                i = i + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                i = i + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                g9.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g9.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(img9, xx + x + 5, yy - 12, 50, 200)

                x = x + 11
                i = i + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                g9.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g9.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(img9, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                i = i + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                g9.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g9.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(img9, xx + x + 5, yy - 12, 50, 200)


                x = x + 11
                i = i + 1

            ElseIf Strings.Left(st, 1) = "Ù" Then
                g9.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g9.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(img9, xx + x + 3, yy - 12, 50, 200)


                x = x + 14 - 5 + 3
                i = i + 1

            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1)
                st = st & "   "

                i1 = st.IndexOf("&")
                stt1 = Strings.Left(st, i1)
                u2 = ""
                For a As Integer = 1 To stt1.Length + 2
                    u2 = u2 & " "
                Next a
                ' As in gyou2, st now starts at the closing "&" with the body's length plus two
                ' spaces appended, so the fixed pass count still finds characters to remove.
                st = st.Remove(0, i1) & u2
                g3.DrawString("√", fonttype1, Brushes.Black, xx + x + 3, yy)

                x = x + 19
                i = i + 1

                stt2 = stt1
                For x3 As Integer = 1 To stt1.Length
                    If Strings.Left(stt2, 1) >= "a" And Strings.Left(stt2, y) < "{" Then
                        g3.DrawString(Strings.Left(stt2, 1), fonttype3, Brushes.Black, xx + x, yy - 6 + 3)
                        If Strings.Left(stt2, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            x = x + 18
                        Else
                            x = x + 18
                        End If
                        i = i + 1
                    ElseIf Strings.Left(stt2, 1) = "^" Then
                        g3.DrawString("2", fonttype2, Brushes.Black, xx + x, yy)
                        x = x + 10
                        i = i + 1
                    ElseIf Strings.Left(stt2, 1) >= "'" And Strings.Left(stt2, 1) < ":" Then
                        g3.DrawString(Strings.Left(stt2, 1), fonttype1, Brushes.Black, xx + x, yy - 6 + 7)
                        x = x + 15
                        i = i + 1

                    Else
                        g3.DrawString(Strings.Left(stt2, 1), fonttype1, Brushes.Black, xx + x, yy - 6 + 7)
                        x = x + 23
                        i = i + 1
                    End If
                    stt2 = stt2.Remove(0, 1)
                Next x3
                '線の長さ
                g3.DrawLine(pen1b, xx + x - (stt1.Length) * 16 + 10, yy + 1, xx + x + 5, yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1)
                st = st & "   "

                i1 = st.IndexOf("@")
                stt1 = Strings.Left(st, i1)
                u2 = ""
                For a As Integer = 1 To stt1.Length + 2
                    u2 = u2 & " "
                Next a
                st = st.Remove(0, i1) & u2
                g3.DrawString(stt1, fonttype1, Brushes.Black, xx + x + 3, yy)

                x = x + stt1.Length * 16
                i = i + stt1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1)
                st = st & "   "

                i1 = st.IndexOf("¢")
                stt1 = Strings.Left(st, i1)
                u2 = ""
                For a As Integer = 1 To stt1.Length + 2
                    u2 = u2 & " "
                Next a
                st = st.Remove(0, i1) & u2
                g3.DrawString(stt1, fonttype1, Brushes.Black, xx + x + 3, yy)


                x = x + stt1.Length * 16
                i = i + stt1.Length


                g3.DrawArc(pen1b, xx + x - stt1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)


            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, xx + x + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + x + 3, yy + 8)
                x = x + 17
                i = i + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                i = i + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                i = i + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                i = i + 1

            ElseIf Strings.Left(st, 1) = "¶" Then
                g9.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g9.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(img9, xx + x + 5, yy - 12, 50, 180)
                g3.FillRectangle(Brushes.White, xx + x + 17, yy - 12, 8, 12)

                x = x + 13
                i = i + 1
                aflag = True
                k1 = xx + x + 3
            Else
                If Strings.Left(st, 1) = "#" Then
                    Dim sf As Integer
                    Dim xx1 As Integer
                    st = st.Remove(0, 1)
                    st = st & "  "
                    i1 = st.IndexOf("/")
                    stt1 = Strings.Left(st, i1)
                    st = st.Remove(0, i1 + 1)
                    st = st & "                   " & "　" & "  "
                    i2 = st.IndexOf("#")
                    stt2 = Strings.Left(st, i2)
                    st = st.Remove(0, i2) & "                    " & "　" & " "
                    x = x + 2
                    If stt1 = "0" Then
                        g3.DrawString("0", fonttype1, Brushes.Black, xx + x, yy)
                        x = x + 15
                        i = i + 1
                    ElseIf stt2 = "1" Then
                        g3.DrawString(stt1, fonttype1, Brushes.Black, xx + x, yy)
                        x = x + stt1.Length * 15
                        i = i + stt1.ToString.Length
                    Else
                        ' Same centring as gyou2: the shorter part shifts right 7 px per character
                        ' of difference, so 1 over 12 gives sf = 7.
                        If stt1.ToString.Length < stt2.ToString.Length Then
                            sf = (stt2.ToString.Length - stt1.ToString.Length) * 7
                            xx1 = xx + x + 5
                            lineflag = 0
                            lineflag2 = 0
                            k0 = 0
                            l0 = 0
                            For y2 As Integer = 0 To stt1.Length - 1
                                If stt1.Substring(y2, 1) = "√" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx1 + sf, yy - 12)
                                    k0 = xx1 + 15 + 5
                                    xx1 = xx1 + 15 + 2
                                    lineflag = 6
                                    lineflag2 = 2
                                    l1 = xx1
                                    l2 = stt1.Length - stt1.IndexOf("√")
                                ElseIf stt1.Substring(y2, 1) = "Æ" Then
                                    g3.DrawString("+", fonttype1, Brushes.Black, xx1 + sf, yy - 14)
                                    g3.DrawString("-", fonttype1, Brushes.Black, xx1 + sf, yy - 4)
                                    xx1 = xx1 + 14
                                ElseIf stt1.Substring(y2, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, xx1 + sf + 4, yy - 12)
                                    xx1 = xx1 + 10
                                ElseIf stt1.Substring(y2, 1) >= "a" And stt1.Substring(y2, 1) <= "z" Then
                                    g3.DrawString(stt1.Substring(y2, 1), fonttype3, Brushes.Black, xx1 + sf, yy - 12 - 5 + 2)
                                    xx1 = xx1 + 14
                                Else
                                    g3.DrawString(stt1.Substring(y2, 1), fonttype1, Brushes.Black, xx1 + sf, yy - 12)
                                    xx1 = xx1 + 14
                                End If
                                If lineflag = 6 Then
                                    If stt1.Substring(y2, 1) = "+" Or stt1.Substring(y2, 1) = "-" Then
                                        l0 = xx1 + 5 - 14
                                    End If
                                End If
                            Next
                            If stt1.IndexOf("√") >= 0 Then

                                '線の長さ
                                g3.DrawLine(pen1b, l1 + sf, yy - 11, l1 + sf + 15 * l2 - 7, yy - 11)

                            End If
                            For y2 As Integer = 0 To stt2.Length - 1
                                If stt2.Substring(y2, 1) >= "a" And stt2.Substring(y2, 1) <= "z" Then
                                    g3.DrawString(stt2.Substring(y2, 1), fonttype3, Brushes.Black, xx + x + 5 + 15 * y2, 23 + yy - 12 - 5 + 2)
                                ElseIf stt2.Substring(y2, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, xx + x + 5 + 15 * y2, 23 + yy - 12 + 2)

                                ElseIf stt2.Substring(y2, 1) = "ß" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + 15 * y2, 23 + yy - 8)
                                    kflag = True
                                    g3.DrawLine(pen1b, xx + x + 15 + 15 * (y2 + 1), 25 + yy - 9, xx + x + 15 + 15 * (y2 + 1) + 10, 25 + yy - 9)
                                ElseIf stt2.Substring(y2, 1) = "á" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + 15 * y2, 23 + yy - 8)
                                    kflag = True
                                    g3.DrawLine(pen1b, xx + x + 15 + 15 * (y2 + 1), 25 + yy - 9, xx + x + 15 + 15 * (y2 + 1) + 25, 25 + yy - 9)

                                Else
                                    If kflag = False Then
                                        g3.DrawString(stt2.Substring(y2, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * y2, 23 + yy - 12)
                                        g3.DrawString(stt2.Substring(y2, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * y2, 23 + yy - 12)
                                    Else
                                        g3.DrawString(stt2.Substring(y2, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * y2, 23 + yy - 8)
                                    End If

                                End If
                            Next y2
                            sa1 = 7
                            sa = stt2.ToString.Length * 13 + 5
                            '線の長さ
                            g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + sa + 13, 25 + yy - 12)
                            x = x + sa + sa1 + 5
                            i = i + stt2.ToString.Length + 1
                        Else
                            sf = (stt1.ToString.Length - stt2.ToString.Length) * 7
                            xx1 = xx + x + 5
                            lineflag = 0
                            lineflag2 = 0
                            k0 = 0
                            l0 = 0
                            For y2 As Integer = 0 To stt1.Length - 1
                                If stt1.Substring(y2, 1) = "√" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx1, yy - 12)
                                    k0 = xx1 + 15 + 5
                                    xx1 = xx1 + 15 + 2
                                    lineflag = 6
                                    lineflag2 = 2
                                ElseIf stt1.Substring(y2, 1) = "Æ" Then
                                    g3.DrawString("+", fonttype1, Brushes.Black, xx1, yy - 14)
                                    g3.DrawString("-", fonttype1, Brushes.Black, xx1, yy - 4)
                                    xx1 = xx1 + 14
                                ElseIf stt1.Substring(y2, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, xx1 + 4, yy - 12)
                                    xx1 = xx1 + 10
                                ElseIf stt1.Substring(y2, 1) >= "a" And stt1.Substring(y2, 1) <= "z" Then
                                    g3.DrawString(stt1.Substring(y2, 1), fonttype3, Brushes.Black, xx1, yy - 12 - 5)
                                    xx1 = xx1 + 14
                                Else
                                    g3.DrawString(stt1.Substring(y2, 1), fonttype1, Brushes.Black, xx1, yy - 12)
                                    xx1 = xx1 + 14
                                End If
                                If lineflag = 6 Then
                                    If stt1.Substring(y2, 1) = "+" Or stt1.Substring(y2, 1) = "-" Then
                                        l0 = xx1 + 5 - 14
                                    End If
                                End If
                            Next
                            If lineflag = 6 Then
                                l1 = xx1 + 5
                                If l1 > l0 And l0 > 0 Then

                                    '線の長さ
                                    g3.DrawLine(pen1b, k0, yy - 11, l0, yy - 11)
                                Else
                                    '線の長さ
                                    g3.DrawLine(pen1b, k0, yy - 11, l1, yy - 11)
                                End If
                            End If
                            For y2 As Integer = 0 To stt2.Length - 1
                                If stt2.Substring(y2, 1) >= "a" And stt2.Substring(y2, 1) <= "z" Then
                                    g3.DrawString(stt2.Substring(y2, 1), fonttype3, Brushes.Black, xx + x + 5 + sf + lineflag2 + 15 * y2, 23 + yy - 12 - 5 + 0)
                                ElseIf stt2.Substring(y2, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, xx + x + 5 + sf + lineflag2 + 15 * y2, 23 + yy - 12 + 2)
                                ElseIf stt2.Substring(y2, 1) = "ß" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + sf + lineflag2 + 15 * y2, 23 + yy - 8)
                                    kflag = True
                                    g3.DrawLine(pen1b, xx + x + 15 + sf + lineflag2 + 15 * (y2 + 1), 25 + yy - 9, xx + x + 15 + sf + lineflag2 + 15 * (y2 + 1) + 10, 25 + yy - 9)
                                ElseIf stt2.Substring(y2, 1) = "á" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + sf + lineflag2 + 15 * y2, 23 + yy - 8)
                                    kflag = True
                                    g3.DrawLine(pen1b, xx + x + 15 + sf + lineflag2 + 15 * (y2 + 1), 25 + yy - 9, xx + x + 15 + sf + lineflag2 + 15 * (y2 + 1) + 25, 25 + yy - 9)
                                Else
                                    If kflag = False Then
                                        g3.DrawString(stt2.Substring(y2, 1), fonttype1, Brushes.Black, xx + x + 5 + sf + lineflag2 + 15 * y2, 23 + yy - 12)
                                    Else
                                        g3.DrawString(stt2.Substring(y2, 1), fonttype1, Brushes.Black, xx + x + 5 + sf + lineflag2 + 15 * y2, 23 + yy - 8)
                                    End If

                                End If
                            Next y2
                            sa1 = 7
                            sa = stt1.ToString.Length * 14 + 5
                            '線の長さ
                            g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + sa + sa1 + lineflag, 25 + yy - 12)
                            x = x + sa + sa1 + 5 + lineflag - 5
                            i = i + stt1.ToString.Length + 1
                        End If
                    End If
                Else
                    g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + x, yy)
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        x = x + 14
                        i = i + 1
                    Else
                        If Strings.Left(st, 1) = "°" Then
                            x = x + 12
                        Else
                            x = x + 28
                        End If
                        i = i + 2
                    End If

                End If
                If aflag = True Then

                    '線の長さ
                    g3.DrawLine(pen1b, k1, yy - 12, x + xx, yy - 12)
                    aflag = False
                End If
            End If

            ' The wrap test uses su exactly as in gyou2: i against su*2 columns and x against
            ' 27*su pixels.
            If i >= su * 2 Or x > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + x, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If

                haba2 = x
                i = 0
                yy = yy + haba
                x = 0
            End If
            st = st.Remove(0, 1)

        Next y
        g9.Dispose()
        img9.Dispose()

    End Sub

    ''' <summary>
    ''' Offers to copy the picture box image to the clipboard; that image is the 610×908 canvas, not
    ''' the full-size img.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        '何が選択されたか調べる 
        If result = DialogResult.Yes Then
            With PictureBox1
                If Not .Image Is Nothing Then
                    ' Passing True keeps the data on the clipboard after the program exits.
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Builds the whole sheet once, when the form loads. It picks fonts, clears img to white,
    ''' copies the problem data from form31, draws the six blocks and scales img onto canvas.
    ''' fonttype1 to fonttype3 are set first because every gyou2 call reads them.
    ''' </summary>
    Private Sub form33_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        If form31.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        ' A new Bitmap starts fully transparent, so this white fill gives the printed sheet and
        ' the canvas an opaque background behind the text.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        Dim x1, y1 As Integer
        ' Copies slots 1 to 100 element by element into this form's arrays, so form31's arrays
        ' need at least 101 slots, and later reassignments of their elements are not seen here.
        For j As Integer = 1 To 100
            mondai(j) = form31.mondai(j)
            moniti(j) = form31.moniti(j)
            monstkota(j) = form31.monstkota(j)
            monkotas(j) = form31.monkotas(j)
        Next
        ' Block positions: y = 1 to 3 fill the left column at heights 10, 655 and 1300, and y = 4
        ' to 6 the right column at x = 655 with the same heights. Block y reads slots (y - 1)*10 +
        ' 1 to (y - 1)*10 + 9, so block 5 sits at (655, 655) and uses slots 41 to 49.
        For y As Integer = 1 To 6
            Select Case y
                Case 1
                    x1 = 0
                    y1 = 10
                Case 2
                    x1 = 0
                    y1 = 655
                Case 3
                    x1 = 0
                    y1 = 1300
                Case 4
                    x1 = 655
                    y1 = 10
                Case 5
                    x1 = 655
                    y1 = 655
                Case 6
                    x1 = 655
                    y1 = 1300
            End Select

            ' The block number, e.g. "3.", uses a small su of 5. The stem follows 20 px to the
            ' right with su = 21, at most 42 columns or 567 px per line. The stem must not be
            ' Nothing, because gyou2 reads its Length; an empty stem draws nothing.
            gyou2(0 + x1, 0 + y1, y.ToString + ".", 5)
            gyou2(20 + x1, 0 + y1, mondai(1 + (y - 1) * 10), 21)

            For x As Integer = 2 To 9
                ' Sub-items are indented 100 px and placed moniti pixels below the block top; an
                ' empty entry is skipped, and a Nothing entry also equals "" in Visual Basic and
                ' is skipped too.
                If monstkota(x + (y - 1) * 10) <> "" Then
                    gyou2(100 + x1, moniti(x + (y - 1) * 10) + y1, monstkota(x + (y - 1) * 10), 21)
                End If
            Next
            ' The answer line sits 500 px below the block top, after the prefix "答え  "; a Nothing
            ' answer leaves just that prefix.
            gyou2(100 + x1, 500 + y1, "答え  " + monkotas(1 + (y - 1) * 10), 21)
        Next y
        ' Divider between the columns at x = 650, between the left blocks starting at 0 and the
        ' right ones starting at 655.
        g.DrawLine(pen1b, 650, 0, 650, 1910)

        ' Shrinks the 1300×1935 sheet to 610×908, about 0.47 of full size, and shows it; printing
        ' still uses the full-size img.
        gc.DrawImage(img, 0, 0, 610, 908)
        PictureBox1.Image = canvas
    End Sub
End Class
