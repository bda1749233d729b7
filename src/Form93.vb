''' <summary>
''' Builds a printable worksheet page from problem data held by Form91, shows a reduced copy in
''' PictureBox1, and can print it or copy it to the clipboard. On Load it picks three fonts and
''' copies Form91's arrays and picture into this form. It then calls gyou2 many times to lay out
''' four problems in quadrants and a fifth section below them on the large bitmap img. gyou2 reads a
''' string that carries single-character layout markers for fractions, radicals, superscripts and
''' tall brackets, and it wraps lines by pixel width and character count. Finally img is scaled into
''' canvas for display, while printing draws img itself so the page keeps full resolution.
''' </summary>
Public Class Form93
    Dim memoryImage As Bitmap
    ''' <summary>
    ''' Display bitmap at 610x908. Load scales the whole of img into it through gc and hands it to
    ''' PictureBox1, so the on-screen image and the clipboard copy are the reduced version.
    ''' </summary>
    Public canvas As New Bitmap(610, 908)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Full-size page at 1300x1935. gyou2 and gkakko draw on it through g, and pd_PrintPage sends
    ''' it to the printer.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' img3 is the drawing target of gyou23 and kakko through g3; gyou2 never touches it.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    ''' <summary>
    ''' Load replaces this with Form91.pic before section 5 draws it, so the 600x600 bitmap created
    ''' here is not what ends up on the page.
    ''' </summary>
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)


    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)
    Dim fntgb As New Font("ＭＳ 明朝", 16, FontStyle.Bold)
    Dim fntgeb As New Font("Times New Roman", 16, FontStyle.Bold Or FontStyle.Italic)
    Dim fnttb As New Font("ＭＳ Ｐゴシック", 9, FontStyle.Bold)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20D)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12D)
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
    ''' Problem data is indexed from 1. Load copies slots 1 to 100 from Form91, so slot 0 of each
    ''' array and slots 101 to 121 of mondai are left unset by this form.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public monstkota(100) As String
    Public mondai(121) As String
    Public monnum As Integer
    ''' <summary>
    ''' Load sets these three before any gyou2 call. gyou2 passes them straight to DrawString, which
    ''' needs a font, so gyou2 and gyou23 can only run after Load has assigned them.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font
    ''' <summary>
    ''' Counts bytes in Shift_JIS, where half-width characters take one byte and full-width
    ''' characters take two. gyou2 compares this count with the string length to choose the
    ''' horizontal advance: "A" gives 1 and "あ" gives 2.
    ''' </summary>
    Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when it is shorter: sRight("abcde",
    ''' 2) is "de", and sRight("abc", 5) is "abc".
    ''' </summary>
    Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when it is shorter: sLeft("abcde",
    ''' 2) is "ab".
    ''' </summary>
    Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function
    ''' <summary>
    ''' Prints the page. The user picks a printer first and then adjusts the page setup;
    ''' pd_PrintPage does the actual drawing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim pd As New Printing.PrintDocument

        AddHandler pd.PrintPage, AddressOf pd_PrintPage

        Dim ppd As New PrintDialog
        ppd.Document = pd
        Dim pspd As New PageSetupDialog
        pspd.Document = pd
        ' Margins are in hundredths of an inch, so 150 gives 1.5 inches on each side. They are set
        ' before the dialog opens so it shows them as the starting values.
        pspd.PageSettings.Margins.Top = 150
        pspd.PageSettings.Margins.Bottom = 150
        pspd.PageSettings.Margins.Right = 150
        pspd.PageSettings.Margins.Left = 150

        ' Printing starts only if both dialogs return OK. Cancelling either one leaves nothing
        ' printed.
        If ppd.ShowDialog() = DialogResult.OK Then
            If pspd.ShowDialog() = DialogResult.OK Then
                pd.Print()
            End If
        End If

    End Sub
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim rect As Rectangle = e.MarginBounds
        ' img is stretched to fill the margin rectangle, so its aspect ratio follows the paper and
        ' margins rather than the bitmap's own 1300x1935.
        e.Graphics.DrawImage(img, rect)
        ' The whole worksheet fits on one sheet, so the job ends after this page.
        e.HasMorePages = False
    End Sub
    ''' <summary>
    ''' Draws a brace "{" on g3 whose height is set by bai. The glyph is rendered into a 30x60
    ''' scratch bitmap and then drawn at a fixed width of 30 and a height of bai, so bai 120 doubles
    ''' the source height. The brace's top-left lands 10 pixels left of and 13 pixels above (xx,
    ''' yy).
    ''' </summary>
    Public Sub kakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img As New Bitmap(30, 60)
        Dim g As Graphics = Graphics.FromImage(img)
        ' The scratch bitmap is filled white first, so the stretched brace covers what lies
        ' beneath it with a white box.
        g.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(img, xx - 10, yy - 13, 30, bai)
        ' The scratch bitmap and its Graphics are created and freed on every call, so repeated
        ' calls do not build up GDI objects.
        g.Dispose()
        img.Dispose()
    End Sub
    ''' <summary>
    ''' Same as kakko, but the stretched brace goes onto g, the full-size page img.
    ''' </summary>
    Public Sub gkakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img As New Bitmap(30, 60)
        Dim g1 As Graphics = Graphics.FromImage(img)
        g1.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g1.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(img, xx - 10, yy - 13, 30, bai)
        g1.Dispose()
        img.Dispose()
    End Sub
    ''' <summary>
    ''' Renders the marked-up text st onto the page img, starting at (xx, yy) and wrapping every su
    ''' units. h is the pixel offset within the current line and x is a width count in which
    ''' half-width characters add 1 and full-width characters add 2. Each loop pass consumes the
    ''' first character of st. Markers that span several characters cut out their payload and pad st
    ''' with spaces, so the fixed number of passes never runs out of string.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        ' Many of these integers are reused for different purposes in different branches. i, j, k,
        ' l, o, p and q are reset at the start of each fraction before they are used.
        Dim h, x, guide, suu, i, j, k, l, m, n, o, p, q, c, a1, a2 As Integer
        Dim a, b, d, e As String
        ' This 50x100 scratch bitmap is shared by the tall bracket and radical branches. Each of
        ' those branches fills it white again before drawing, so nothing from an earlier glyph
        ' shows through.
        Dim img As New Bitmap(50, 100)
        Dim gw As Graphics = Graphics.FromImage(img)
        ' siki lowers the plain characters drawn in a denominator. It can be switched by the Þ and
        ' Ý markers, and a radical inside a denominator also turns it on. It lasts for the rest of
        ' this call, not just the current fraction.
        Dim siki As Boolean = False
        ' Set by the ¶ marker. It tells the next character that reaches the final Else branch to
        ' draw the radical's overline from m to the current position.
        Dim rutosqrt As Boolean = False
        ' guide is the line pitch: every wrap moves yy down 40 pixels. The extra 12 on yy leaves
        ' room above the first line for raised numerators and overlines, which are drawn at yy-11
        ' to yy-14.
        guide = 40
        yy = 12 + yy
        h = 0
        x = 0
        ' The For bound is taken once from the original length, and st shrinks by one character
        ' per pass. Every branch that removes more than one character appends spaces so st keeps
        ' at least one character for the Remove at the end of the pass. Any padding left over is
        ' drawn as blank half-width characters at the end of the text.
        For moji = 1 To st.Length
            ' These two markers only switch siki. The GoTo skips all drawing, but the wrap check
            ' and the removal of the marker still run.
            If Strings.Left(st, 1) = "Þ" Then
                siki = True
                GoTo jump
            ElseIf Strings.Left(st, 1) = "Ý" Then
                siki = False
                GoTo jump
            End If
            ' Lowercase Latin letters are drawn in the italic variable font fonttype3, 4 pixels
            ' higher than the other text. m and w advance 22 pixels and the rest advance 15.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, moji) < "{" Then
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + h, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    h = h + 22
                Else
                    h = h + 15
                End If
                x += 1
            ElseIf Strings.Left(st, 1) = "~" Then        ''まるがっこ
                g.DrawString("3", fonttype2, Brushes.Black, xx + h + 3, yy)
                h = h + 12
                x += 1
            ElseIf Strings.Left(st, 1) = "¡" Then        ''かくがっこ
                g.DrawString("4", fonttype2, Brushes.Black, xx + h + 3, yy)
                h = h + 12
                x += 1
            ElseIf Strings.Left(st, 1) = "Í" Then        '' じょうこうつき かっこ
                gw.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gw.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img, xx + h + 5, yy - 12, 50, 200)
                h = h + 11
                x += 1
            ElseIf Strings.Left(st, 1) = "Ì" Then        '' じょうこうつき かっこ
                gw.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gw.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(img, xx + h + 3, yy - 12, 50, 200)
                h = h + 14 - 5 + 3
                x += 1
            ElseIf Strings.Left(st, 1) = "Ú" Then        '' じょうこうつき かっこ
                gw.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gw.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img, xx + h + 5, yy - 12, 50, 200)
                h = h + 11
                x += 1
            ElseIf Strings.Left(st, 1) = "Ù" Then        '' じょうこうつき かっこ
                gw.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gw.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(img, xx + h + 3, yy - 12, 50, 200)
                h = h + 14 - 5 + 3
                x += 1
            ElseIf Strings.Left(st, 1) = "&" Then        ''直線付き（根号）数字
                st = st.Remove(0, 1) & "   "
                ' The closing & has to be present. Otherwise IndexOf returns -1 and Strings.Left
                ' is given a negative length, which raises an exception.
                suu = st.IndexOf("&")
                a = Strings.Left(st, suu)
                e = ""
                For l = 1 To a.Length + 2
                    e += " "
                Next
                st = st.Remove(0, suu) & e
                ' The √ sign takes 19 pixels. After it, each payload character is drawn and
                ' advanced on its own, using the same kinds of rules as the main loop but with
                ' different spacing.
                g.DrawString("√", fonttype1, Brushes.Black, xx + h + 3, yy)
                h = h + 19
                x += 1
                d = a
                For n = 1 To a.Length
                    If Strings.Left(d, 1) >= "a" And Strings.Left(d, moji) < "{" Then
                        g.DrawString(Strings.Left(d, 1), fonttype3, Brushes.Black, xx + h, yy - 6 + 3)
                        If Strings.Left(d, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            h = h + 18
                        Else
                            h = h + 18
                        End If
                        x += 1
                    ElseIf Strings.Left(d, 1) = "^" Then
                        g.DrawString("2", fonttype2, Brushes.Black, xx + h, yy)
                        h = h + 10
                        x += 1
                    ElseIf Strings.Left(d, 1) >= "'" And Strings.Left(d, 1) < ":" Then
                        g.DrawString(Strings.Left(d, 1), fonttype1, Brushes.Black, xx + h, yy - 6 + 7)
                        h = h + 15
                        x += 1
                    Else
                        g.DrawString(Strings.Left(d, 1), fonttype1, Brushes.Black, xx + h, yy - 6 + 7)
                        h = h + 23
                        x += 1
                    End If
                    d = d.Remove(0, 1)
                Next
                ' The overline runs at yy+1, from a point calculated back from the end of the
                ' payload (16 pixels per character, plus 10) to 5 pixels past the last character.
                ' For a 2-character payload it starts at xx+h-22.
                g.DrawLine(pen1b, xx + h - a.Length * 16 + 10, yy + 1, xx + h + 5, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then        ''直線付き（根号）数字
                st = st.Remove(0, 1) & "   "
                suu = st.IndexOf("@")
                a = Strings.Left(st, suu)
                e = ""
                For l = 1 To a.Length + 2
                    e += " "
                Next
                st = st.Remove(0, suu) & e
                g.DrawString(a, fonttype1, Brushes.Black, xx + h + 3, yy)
                h = h + a.Length * 16
                x += a.Length
            ElseIf Strings.Left(st, 1) = "¢" Then        ''直線付き（根号）数字
                st = st.Remove(0, 1) & "   "
                suu = st.IndexOf("¢")
                a = Strings.Left(st, suu)
                e = ""
                For l = 1 To a.Length + 2
                    e += " "
                Next
                st = st.Remove(0, suu) & e
                g.DrawString(a, fonttype1, Brushes.Black, xx + h + 3, yy)
                h = h + a.Length * 16
                x += a.Length
                g.DrawArc(pen1b, xx + h - a.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then        ''プラスマイナス
                g.DrawString("+", fonttype1, Brushes.Black, xx + h + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + h + 3, yy + 8)
                h = h + 17
                x += 1
            ElseIf Strings.Left(st, 1) = "^" Then        ''じょうつきすう
                g.DrawString("2", fonttype2, Brushes.Black, xx + h + 3, yy)
                h = h + 12
                x += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then        ''じょうつきすう（2をジョウこう）
                g.DrawString("2", fonttype2, Brushes.Black, xx + h + 3, yy - 12)
                h = h + 12
                x += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then        ''じょうつきすう（3をジョウこう）
                g.DrawString("3", fonttype2, Brushes.Black, xx + h + 3, yy - 12)
                h = h + 12
                x += 1
            ElseIf Strings.Left(st, 1) = "¶" Then
                gw.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gw.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img, xx + h + 5, yy - 12, 50, 180)
                g.FillRectangle(Brushes.White, xx + h + 17, yy - 12, 8, 12)
                h = h + 13
                x += 1
                rutosqrt = True
                m = xx + h + 3        ''分数以降実行していないがエラー
            Else
                ' Fraction written as #numerator/denominator#. For "#12/5#x", dropping # gives
                ' "12/5#x  ", so a = "12". Removing "12/" and padding leaves "5#x…", so b = "5".
                ' The last removal at the end of the pass drops the closing #. The padding
                ' includes a full-width space, so padding that reaches the drawing stage advances
                ' 28 pixels, not 14.
                If Strings.Left(st, 1) = "#" Then        ''ぶんすう
                    st = st.Remove(0, 1) & "  "

                    suu = st.IndexOf("/")
                    a = Strings.Left(st, suu)
                    st = st.Remove(0, suu + 1) & "                   　  "
                    suu = st.IndexOf("#")
                    b = Strings.Left(st, suu)
                    st = st.Remove(0, suu) & "                    　 "

                    ' A 2-pixel gap before every fraction. The two cases below draw a numerator of
                    ' "0" as a plain 0, and a denominator of "1" as the plain numerator.
                    h = h + 2
                    If a = "0" Then
                        g.DrawString("0", fonttype1, Brushes.Black, xx + h, yy)
                        h = h + 15
                        x += 1
                    ElseIf b = "1" Then
                        g.DrawString(a, fonttype1, Brushes.Black, xx + h, yy)
                        h = h + a.Length * 15
                        x += a.ToString.Length
                    ElseIf a.ToString.Length < b.ToString.Length Then       'ぶん上が短い時

                        p = (b.ToString.Length - a.ToString.Length) * 7
                        i = xx + h + 5
                        j = 0
                        k = 0
                        l = 0
                        q = 0       ''SQRT つながり補正
                        o = 0       ''かっこ適切な長さで終わる修正
                        ' i is the absolute x cursor for the numerator. Ordinary characters
                        ' advance 14 pixels, the superscript 2 advances 10, and √ advances 17.
                        For n = 0 To a.Length - 1
                            ' a1 keeps the x just after the √, and a2 counts the characters from
                            ' the √ to the end of the numerator. Together they size the overline
                            ' drawn after this loop.
                            If a.Substring(n, 1) = "√" Then        '√だけ実行のため
                                g.DrawString("√", fonttype1, Brushes.Black, i + p, yy - 12)
                                k = i + 15 + 5
                                i = i + 15 + 2
                                j = 6
                                q = 2
                                a1 = i
                                a2 = a.Length - a.IndexOf("√")
                            ElseIf a.Substring(n, 1) = "Æ" Then        ''プラスマイナス
                                g.DrawString("+", fonttype1, Brushes.Black, i + p, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, i + p, yy - 4)
                                i = i + 14
                            ElseIf a.Substring(n, 1) = "^" Then        ''じょうつきすう
                                g.DrawString("2", fonttype2, Brushes.Black, i + p + 4, yy - 12)
                                i = i + 10
                            ElseIf a.Substring(n, 1) >= "a" And a.Substring(n, 1) <= "z" Then
                                g.DrawString(a.Substring(n, 1), fonttype3, Brushes.Black, i + p, yy - 12 - 5 + 2)
                                i = i + 14
                            Else
                                g.DrawString(a.Substring(n, 1), fonttype1, Brushes.Black, i + p, yy - 12)
                                i = i + 14
                            End If
                            ' After a √, each + or - sets o to 9 pixels left of the new cursor,
                            ' which is just before that sign. The last such sign decides o. In
                            ' this branch o is not used afterwards.
                            If j = 6 Then       'SQRTのあとに None を設定して上下の幅を合わせる
                                If a.Substring(n, 1) = "+" Or a.Substring(n, 1) = "-" Then
                                    o = i + 5 - 14
                                End If
                            End If
                        Next
                        If a.IndexOf("√") >= 0 Then              ''分数　上の　直線
                            ' The overline at yy-11 covers 15 pixels per character from the √ to
                            ' the end of the numerator, less 7. For "√2", a2 = 2, so the line is
                            ' 23 pixels long.
                            g.DrawLine(pen1b, a1 + p, yy - 11, a1 + p + 15 * a2 - 7, yy - 11)
                        End If
                        ' The denominator is drawn 23 pixels below the numerator row, one
                        ' character every 15 pixels, starting at xx+h+5 with no centring shift.
                        For n = 0 To b.Length - 1        ''分数　下
                            If b.Substring(n, 1) >= "a" And b.Substring(n, 1) <= "z" Then
                                g.DrawString(b.Substring(n, 1), fonttype3, Brushes.Black, xx + h + 5 + 15 * n, 23 + yy - 12 - 5 + 2)
                            ElseIf b.Substring(n, 1) = "^" Then        ''じょうつきすう
                                g.DrawString("2", fonttype2, Brushes.Black, xx + h + 5 + 15 * n, 23 + yy - 12 + 2)
                            ElseIf b.Substring(n, 1) = "ß" Then        ''√あり数字
                                g.DrawString("√", fonttype1, Brushes.Black, xx + h + 5 + 15 * n, 23 + yy - 8)
                                siki = True
                                g.DrawLine(pen1b, xx + h + 15 + 15 * (n + 1), 25 + yy - 9, xx + h + 15 + 15 * (n + 1) + 10, 25 + yy - 9)

                            ElseIf b.Substring(n, 1) = "á" Then        ''２けた√あり数字
                                g.DrawString("√", fonttype1, Brushes.Black, xx + h + 5 + 15 * n, 23 + yy - 8)
                                siki = True
                                g.DrawLine(pen1b, xx + h + 15 + 15 * (n + 1), 25 + yy - 9, xx + h + 15 + 15 * (n + 1) + 25, 25 + yy - 9)
                            Else
                                If siki = False Then
                                    g.DrawString(b.Substring(n, 1), fonttype1, Brushes.Black, xx + h + 5 + 15 * n, 23 + yy - 12)
                                    g.DrawString(b.Substring(n, 1), fonttype1, Brushes.Black, xx + h + 5 + 15 * n, 23 + yy - 12)
                                Else
                                    g.DrawString(b.Substring(n, 1), fonttype1, Brushes.Black, xx + h + 5 + 15 * n, 23 + yy - 8)
                                End If
                            End If
                        Next
                        ' The bar at yy+13 is measured from the denominator: 13 pixels per
                        ' character plus 5. For b = "12", c = 31, so the bar runs from xx+h+5 to
                        ' xx+h+44 and h moves on by 43.
                        c = b.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + h + 5, 25 + yy - 12, xx + h + c + 13, 25 + yy - 12)                 ''分数　線
                        h = h + c + 7 + 5      '9ケタ目を消すのと終端の 分母考え
                        ' The width count grows by the denominator length plus 1 for the bar's
                        ' margin, not by the number of characters consumed.
                        x = x + b.ToString.Length + 1
                    Else        'ぶん上が同じか長い時

                        ' Numerator as long as or longer than the denominator: this time p shifts
                        ' the denominator to centre it. For a = "12" and b = "3", p = 7.
                        p = (a.ToString.Length - b.ToString.Length) * 7
                        i = xx + h + 5
                        j = 0
                        k = 0
                        l = 0
                        q = 0       ''SQRT つながり補正
                        o = 0       ''かっこ適切な長さで終わる修正
                        ' Same numerator rules as above, but with no offset p. k marks where the
                        ' radical's overline starts (20 pixels past the √'s left edge). j = 6
                        ' widens the bar, and q = 2 nudges the denominator right when the
                        ' numerator holds a radical.
                        For n = 0 To a.Length - 1
                            If a.Substring(n, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, i, yy - 12)
                                k = i + 15 + 5
                                i = i + 15 + 2
                                j = 6
                                q = 2
                            ElseIf a.Substring(n, 1) = "Æ" Then        ''プラスマイナス
                                g.DrawString("+", fonttype1, Brushes.Black, i, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, i, yy - 4)
                                i = i + 14
                            ElseIf a.Substring(n, 1) = "^" Then        ''じょうつきすう
                                g.DrawString("2", fonttype2, Brushes.Black, i + 4, yy - 12)
                                i = i + 10
                            ElseIf a.Substring(n, 1) >= "a" And a.Substring(n, 1) <= "z" Then
                                g.DrawString(a.Substring(n, 1), fonttype3, Brushes.Black, i, yy - 12 - 5)
                                i = i + 14
                            Else
                                g.DrawString(a.Substring(n, 1), fonttype1, Brushes.Black, i, yy - 12)
                                i = i + 14
                            End If
                            If j = 6 Then       'SQRTのあとに None を設定して上下の幅を合わせる
                                If a.Substring(n, 1) = "+" Or a.Substring(n, 1) = "-" Then
                                    o = i + 5 - 14
                                End If
                            End If

                        Next
                        ' The radical's overline ends 5 pixels past the numerator. If a + or -
                        ' followed the √ and lies before that end, the line stops at o instead, so
                        ' it covers only the term under the root.
                        If j = 6 Then       'SQRTのあとに None を設定して上下の幅を合わせる
                            l = i + 5
                            If l > o And o > 0 Then
                                g.DrawLine(pen1b, k, yy - 11, o, yy - 11)
                            Else
                                g.DrawLine(pen1b, k, yy - 11, l, yy - 11)
                            End If
                        End If
                        ' Denominator characters are placed at xx+h+5+p+q+15n, so a short
                        ' denominator is centred under a longer numerator.
                        For n = 0 To b.Length - 1        ''分数　下
                            If b.Substring(n, 1) >= "a" And b.Substring(n, 1) <= "z" Then

                                g.DrawString(b.Substring(n, 1), fonttype3, Brushes.Black, xx + h + 5 + p + q + 15 * n, 23 + yy - 12 - 5 + 0)
                            ElseIf b.Substring(n, 1) = "^" Then        ''じょうつきすう
                                g.DrawString("2", fonttype2, Brushes.Black, xx + h + 5 + p + q + 15 * n, 23 + yy - 12 + 2)
                            ElseIf b.Substring(n, 1) = "ß" Then        ''√あり数字
                                g.DrawString("√", fonttype1, Brushes.Black, xx + h + 5 + p + q + 15 * n, 23 + yy - 8)
                                siki = True
                                g.DrawLine(pen1b, xx + h + 15 + p + q + 15 * (n + 1), 25 + yy - 9, xx + h + 15 + p + q + 15 * (n + 1) + 10, 25 + yy - 9)
                            ElseIf b.Substring(n, 1) = "á" Then        ''２けた√あり数字
                                g.DrawString("√", fonttype1, Brushes.Black, xx + h + 5 + p + q + 15 * n, 23 + yy - 8)
                                siki = True
                                g.DrawLine(pen1b, xx + h + 15 + p + q + 15 * (n + 1), 25 + yy - 9, xx + h + 15 + p + q + 15 * (n + 1) + 25, 25 + yy - 9)
                            Else
                                If siki = False Then
                                    g.DrawString(b.Substring(n, 1), fonttype1, Brushes.Black, xx + h + 5 + p + q + 15 * n, 23 + yy - 12)
                                Else
                                    g.DrawString(b.Substring(n, 1), fonttype1, Brushes.Black, xx + h + 5 + p + q + 15 * n, 23 + yy - 8)
                                End If
                            End If
                        Next
                        ' Here the bar is measured from the numerator: 14 pixels per character
                        ' plus 5, plus j when a radical is present. For a = "12" with no √, c =
                        ' 33, the bar runs from xx+h+5 to xx+h+40, and h moves on by 40.
                        c = a.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + h + 5, 25 + yy - 12, xx + h + c + 7 + j, 25 + yy - 12)                 ''分数　線
                        h = h + c + 7 + 5 + j - 5     '9ケタ目を消すのと終端の 分母考え
                        x = x + a.ToString.Length + 1
                    End If
                Else        '' #
                    ' Any other character is drawn in fonttype1 at line height. Its advance
                    ' depends on whether it is half-width or full-width in Shift_JIS.
                    g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + h, yy)
                    ' One byte per character means half-width: advance 14 pixels and count 1.
                    ' Otherwise the character is full-width: advance 28 pixels (12 for the degree
                    ' sign) and count 2.
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        h = h + 14  ''半角のとき
                        x += 1
                    Else
                        If Strings.Left(st, 1) = "°" Then
                            h = h + 12
                        Else
                            h = h + 28
                        End If
                        x += 2      ''全角のとき

                    End If
                End If
                ' Closes the tall radical begun by a ¶ marker. The overline runs at yy-12 from m
                ' to the end of the item just drawn, then the flag is cleared so it is drawn only
                ' once.
                If rutosqrt = True Then
                    g.DrawLine(pen1b, m, yy - 12, h + xx, yy - 12)
                    rutosqrt = False
                End If
            End If
' Every pass arrives here, including the ones where a Þ or Ý marker jumped past the drawing code.
jump:
            ' A line wraps when the width count reaches twice su or the pixel offset passes 27
            ' times su. With su = 21 that is 42 half-width units or more than 567 pixels; with su
            ' = 5 it is 10 units or 135 pixels.
            If x >= su * 2 Or h > 27 * su Then
                ' If the next character is a comma or full stop, it is drawn at the end of the
                ' current line so it does not start the new one. The current character is dropped
                ' and a space appended to keep the length, and the removal at the end of the pass
                ' then drops the punctuation.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + h, yy)
                    st = st & " "
                    st = st.Remove(0, 1)

                End If
                k = h
                x = 0
                yy = yy + guide
                h = 0
            End If
            ' Consumes the character (or closing marker) handled in this pass.
            st = st.Remove(0, 1)
        Next
        ' Frees the shared scratch bitmap used by the bracket and radical branches.
        gw.Dispose()
        img.Dispose()
    End Sub
    ''' <summary>
    ''' Same markup rules, spacing and wrapping as gyou2, line for line, except that every glyph and
    ''' line is drawn on g3, so the output lands in the 300x600 img3 rather than the page. A change
    ''' to the markup rules has to be made in both methods to keep them in step.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim h, x, guide, suu, i, j, k, l, m, n, o, p, q, c, a1, a2 As Integer
        Dim a, b, d, e As String
        Dim img As New Bitmap(50, 100)
        Dim gw As Graphics = Graphics.FromImage(img)
        Dim siki As Boolean = False
        Dim rutosqrt As Boolean = False
        guide = 40
        yy = 12 + yy
        h = 0
        x = 0
        For moji = 1 To st.Length
            If Strings.Left(st, 1) = "Þ" Then
                siki = True
                GoTo jump
            ElseIf Strings.Left(st, 1) = "Ý" Then
                siki = False
                GoTo jump
            End If
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, moji) < "{" Then
                ' From here on every draw call uses g3. The coordinates are the same as in gyou2,
                ' so positions given for the page apply unchanged to img3.
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + h, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    h = h + 22
                Else
                    h = h + 15
                End If
                x += 1
            ElseIf Strings.Left(st, 1) = "~" Then        ''まるがっこ
                g3.DrawString("3", fonttype2, Brushes.Black, xx + h + 3, yy)
                h = h + 12
                x += 1
            ElseIf Strings.Left(st, 1) = "¡" Then        ''かくがっこ
                g3.DrawString("4", fonttype2, Brushes.Black, xx + h + 3, yy)
                h = h + 12
                x += 1
            ElseIf Strings.Left(st, 1) = "Í" Then        '' じょうこうつき かっこ
                gw.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gw.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(img, xx + h + 5, yy - 12, 50, 200)
                h = h + 11
                x += 1
            ElseIf Strings.Left(st, 1) = "Ì" Then        '' じょうこうつき かっこ
                gw.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gw.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(img, xx + h + 3, yy - 12, 50, 200)
                h = h + 14 - 5 + 3
                x += 1
            ElseIf Strings.Left(st, 1) = "Ú" Then        '' じょうこうつき かっこ
                gw.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gw.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(img, xx + h + 5, yy - 12, 50, 200)
                h = h + 11
                x += 1
            ElseIf Strings.Left(st, 1) = "Ù" Then        '' じょうこうつき かっこ
                gw.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gw.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(img, xx + h + 3, yy - 12, 50, 200)
                h = h + 14 - 5 + 3
                x += 1
            ElseIf Strings.Left(st, 1) = "&" Then        ''直線付き（根号）数字
                st = st.Remove(0, 1) & "   "
                suu = st.IndexOf("&")
                a = Strings.Left(st, suu)
                e = ""
                For l = 1 To a.Length + 2
                    e += " "
                Next
                st = st.Remove(0, suu) & e
                g3.DrawString("√", fonttype1, Brushes.Black, xx + h + 3, yy)
                h = h + 19
                x += 1
                d = a
                For n = 1 To a.Length
                    If Strings.Left(d, 1) >= "a" And Strings.Left(d, moji) < "{" Then
                        g3.DrawString(Strings.Left(d, 1), fonttype3, Brushes.Black, xx + h, yy - 6 + 3)
                        If Strings.Left(d, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            h = h + 18
                        Else
                            h = h + 18
                        End If
                        x += 1
                    ElseIf Strings.Left(d, 1) = "^" Then
                        g3.DrawString("2", fonttype2, Brushes.Black, xx + h, yy)
                        h = h + 10
                        x += 1
                    ElseIf Strings.Left(d, 1) >= "'" And Strings.Left(d, 1) < ":" Then
                        g3.DrawString(Strings.Left(d, 1), fonttype1, Brushes.Black, xx + h, yy - 6 + 7)
                        h = h + 15
                        x += 1
                    Else
                        g3.DrawString(Strings.Left(d, 1), fonttype1, Brushes.Black, xx + h, yy - 6 + 7)
                        h = h + 23
                        x += 1
                    End If
                    d = d.Remove(0, 1)
                Next
                g3.DrawLine(pen1b, xx + h - a.Length * 16 + 10, yy + 1, xx + h + 5, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then        ''直線付き（根号）数字
                st = st.Remove(0, 1) & "   "
                suu = st.IndexOf("@")
                a = Strings.Left(st, suu)
                e = ""
                For l = 1 To a.Length + 2
                    e += " "
                Next
                st = st.Remove(0, suu) & e
                g3.DrawString(a, fonttype1, Brushes.Black, xx + h + 3, yy)
                h = h + a.Length * 16
                x += a.Length
            ElseIf Strings.Left(st, 1) = "¢" Then        ''直線付き（根号）数字
                st = st.Remove(0, 1) & "   "
                suu = st.IndexOf("¢")
                a = Strings.Left(st, suu)
                e = ""
                For l = 1 To a.Length + 2
                    e += " "
                Next
                st = st.Remove(0, suu) & e
                g3.DrawString(a, fonttype1, Brushes.Black, xx + h + 3, yy)
                h = h + a.Length * 16
                x += a.Length
                g3.DrawArc(pen1b, xx + h - a.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then        ''プラスマイナス
                g3.DrawString("+", fonttype1, Brushes.Black, xx + h + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + h + 3, yy + 8)
                h = h + 17
                x += 1
            ElseIf Strings.Left(st, 1) = "^" Then        ''じょうつきすう
                g3.DrawString("2", fonttype2, Brushes.Black, xx + h + 3, yy)
                h = h + 12
                x += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then        ''じょうつきすう（2をジョウこう）
                g3.DrawString("2", fonttype2, Brushes.Black, xx + h + 3, yy - 12)
                h = h + 12
                x += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then        ''じょうつきすう（3をジョウこう）
                g3.DrawString("3", fonttype2, Brushes.Black, xx + h + 3, yy - 12)
                h = h + 12
                x += 1
            ElseIf Strings.Left(st, 1) = "¶" Then
                gw.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gw.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(img, xx + h + 5, yy - 12, 50, 180)
                g3.FillRectangle(Brushes.White, xx + h + 17, yy - 12, 8, 12)
                h = h + 13
                x += 1
                rutosqrt = True
                m = xx + h + 3        ''分数以降実行していないがエラー
            Else
                If Strings.Left(st, 1) = "#" Then        ''ぶんすう
                    st = st.Remove(0, 1) & "  "

                    suu = st.IndexOf("/")
                    a = Strings.Left(st, suu)
                    st = st.Remove(0, suu + 1) & "                   　  "
                    suu = st.IndexOf("#")
                    b = Strings.Left(st, suu)
                    st = st.Remove(0, suu) & "                    　 "

                    h = h + 2
                    If a = "0" Then
                        g3.DrawString("0", fonttype1, Brushes.Black, xx + h, yy)
                        h = h + 15
                        x += 1
                    ElseIf b = "1" Then
                        g3.DrawString(a, fonttype1, Brushes.Black, xx + h, yy)
                        h = h + a.Length * 15
                        x += a.ToString.Length
                    ElseIf a.ToString.Length < b.ToString.Length Then       'ぶん上が短い時

                        p = (b.ToString.Length - a.ToString.Length) * 7
                        i = xx + h + 5
                        j = 0
                        k = 0
                        l = 0
                        q = 0       ''SQRT つながり補正
                        o = 0       ''かっこ適切な長さで終わる修正
                        For n = 0 To a.Length - 1
                            If a.Substring(n, 1) = "√" Then        '√だけ実行のため
                                g3.DrawString("√", fonttype1, Brushes.Black, i + p, yy - 12)
                                k = i + 15 + 5
                                i = i + 15 + 2
                                j = 6
                                q = 2
                                a1 = i
                                a2 = a.Length - a.IndexOf("√")
                            ElseIf a.Substring(n, 1) = "Æ" Then        ''プラスマイナス
                                g3.DrawString("+", fonttype1, Brushes.Black, i + p, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, i + p, yy - 4)
                                i = i + 14
                            ElseIf a.Substring(n, 1) = "^" Then        ''じょうつきすう
                                g3.DrawString("2", fonttype2, Brushes.Black, i + p + 4, yy - 12)
                                i = i + 10
                            ElseIf a.Substring(n, 1) >= "a" And a.Substring(n, 1) <= "z" Then
                                g3.DrawString(a.Substring(n, 1), fonttype3, Brushes.Black, i + p, yy - 12 - 5 + 2)
                                i = i + 14
                            Else
                                g3.DrawString(a.Substring(n, 1), fonttype1, Brushes.Black, i + p, yy - 12)
                                i = i + 14
                            End If
                            If j = 6 Then       'SQRTのあとに None を設定して上下の幅を合わせる
                                If a.Substring(n, 1) = "+" Or a.Substring(n, 1) = "-" Then
                                    o = i + 5 - 14
                                End If
                            End If
                        Next
                        If a.IndexOf("√") >= 0 Then              ''分数　上の　直線
                            g3.DrawLine(pen1b, a1 + p, yy - 11, a1 + p + 15 * a2 - 7, yy - 11)
                        End If
                        For n = 0 To b.Length - 1        ''分数　下
                            If b.Substring(n, 1) >= "a" And b.Substring(n, 1) <= "z" Then
                                g3.DrawString(b.Substring(n, 1), fonttype3, Brushes.Black, xx + h + 5 + 15 * n, 23 + yy - 12 - 5 + 2)
                            ElseIf b.Substring(n, 1) = "^" Then        ''じょうつきすう
                                g3.DrawString("2", fonttype2, Brushes.Black, xx + h + 5 + 15 * n, 23 + yy - 12 + 2)
                            ElseIf b.Substring(n, 1) = "ß" Then        ''√あり数字
                                g3.DrawString("√", fonttype1, Brushes.Black, xx + h + 5 + 15 * n, 23 + yy - 8)
                                siki = True
                                g3.DrawLine(pen1b, xx + h + 15 + 15 * (n + 1), 25 + yy - 9, xx + h + 15 + 15 * (n + 1) + 10, 25 + yy - 9)

                            ElseIf b.Substring(n, 1) = "á" Then        ''２けた√あり数字
                                g3.DrawString("√", fonttype1, Brushes.Black, xx + h + 5 + 15 * n, 23 + yy - 8)
                                siki = True
                                g3.DrawLine(pen1b, xx + h + 15 + 15 * (n + 1), 25 + yy - 9, xx + h + 15 + 15 * (n + 1) + 25, 25 + yy - 9)
                            Else
                                If siki = False Then
                                    g3.DrawString(b.Substring(n, 1), fonttype1, Brushes.Black, xx + h + 5 + 15 * n, 23 + yy - 12)
                                    g3.DrawString(b.Substring(n, 1), fonttype1, Brushes.Black, xx + h + 5 + 15 * n, 23 + yy - 12)
                                Else
                                    g3.DrawString(b.Substring(n, 1), fonttype1, Brushes.Black, xx + h + 5 + 15 * n, 23 + yy - 8)
                                End If
                            End If
                        Next
                        c = b.ToString.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + h + 5, 25 + yy - 12, xx + h + c + 13, 25 + yy - 12)                 ''分数　線
                        h = h + c + 7 + 5      '9ケタ目を消すのと終端の 分母考え
                        x = x + b.ToString.Length + 1
                    Else        'ぶん上が同じか長い時

                        p = (a.ToString.Length - b.ToString.Length) * 7
                        i = xx + h + 5
                        j = 0
                        k = 0
                        l = 0
                        q = 0       ''SQRT つながり補正
                        o = 0       ''かっこ適切な長さで終わる修正
                        For n = 0 To a.Length - 1
                            If a.Substring(n, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, i, yy - 12)
                                k = i + 15 + 5
                                i = i + 15 + 2
                                j = 6
                                q = 2
                            ElseIf a.Substring(n, 1) = "Æ" Then        ''プラスマイナス
                                g3.DrawString("+", fonttype1, Brushes.Black, i, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, i, yy - 4)
                                i = i + 14
                            ElseIf a.Substring(n, 1) = "^" Then        ''じょうつきすう
                                g3.DrawString("2", fonttype2, Brushes.Black, i + 4, yy - 12)
                                i = i + 10
                            ElseIf a.Substring(n, 1) >= "a" And a.Substring(n, 1) <= "z" Then
                                g3.DrawString(a.Substring(n, 1), fonttype3, Brushes.Black, i, yy - 12 - 5)
                                i = i + 14
                            Else
                                g3.DrawString(a.Substring(n, 1), fonttype1, Brushes.Black, i, yy - 12)
                                i = i + 14
                            End If
                            If j = 6 Then       'SQRTのあとに None を設定して上下の幅を合わせる
                                If a.Substring(n, 1) = "+" Or a.Substring(n, 1) = "-" Then
                                    o = i + 5 - 14
                                End If
                            End If

                        Next
                        If j = 6 Then       'SQRTのあとに None を設定して上下の幅を合わせる
                            l = i + 5
                            If l > o And o > 0 Then
                                g3.DrawLine(pen1b, k, yy - 11, o, yy - 11)
                            Else
                                g3.DrawLine(pen1b, k, yy - 11, l, yy - 11)
                            End If
                        End If
                        For n = 0 To b.Length - 1        ''分数　下
                            If b.Substring(n, 1) >= "a" And b.Substring(n, 1) <= "z" Then

                                g3.DrawString(b.Substring(n, 1), fonttype3, Brushes.Black, xx + h + 5 + p + q + 15 * n, 23 + yy - 12 - 5 + 0)
                            ElseIf b.Substring(n, 1) = "^" Then        ''じょうつきすう
                                g3.DrawString("2", fonttype2, Brushes.Black, xx + h + 5 + p + q + 15 * n, 23 + yy - 12 + 2)
                            ElseIf b.Substring(n, 1) = "ß" Then        ''√あり数字
                                g3.DrawString("√", fonttype1, Brushes.Black, xx + h + 5 + p + q + 15 * n, 23 + yy - 8)
                                siki = True
                                g3.DrawLine(pen1b, xx + h + 15 + p + q + 15 * (n + 1), 25 + yy - 9, xx + h + 15 + p + q + 15 * (n + 1) + 10, 25 + yy - 9)
                            ElseIf b.Substring(n, 1) = "á" Then        ''２けた√あり数字
                                g3.DrawString("√", fonttype1, Brushes.Black, xx + h + 5 + p + q + 15 * n, 23 + yy - 8)
                                siki = True
                                g3.DrawLine(pen1b, xx + h + 15 + p + q + 15 * (n + 1), 25 + yy - 9, xx + h + 15 + p + q + 15 * (n + 1) + 25, 25 + yy - 9)
                            Else
                                If siki = False Then
                                    g3.DrawString(b.Substring(n, 1), fonttype1, Brushes.Black, xx + h + 5 + p + q + 15 * n, 23 + yy - 12)
                                Else
                                    g3.DrawString(b.Substring(n, 1), fonttype1, Brushes.Black, xx + h + 5 + p + q + 15 * n, 23 + yy - 8)
                                End If
                            End If
                        Next
                        c = a.ToString.Length * 14 + 5
                        g3.DrawLine(pen1b, xx + h + 5, 25 + yy - 12, xx + h + c + 7 + j, 25 + yy - 12)                 ''分数　線
                        h = h + c + 7 + 5 + j - 5     '9ケタ目を消すのと終端の 分母考え
                        x = x + a.ToString.Length + 1
                    End If
                Else        '' #
                    g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + h, yy)
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        h = h + 14  ''半角のとき
                        x += 1
                    Else
                        If Strings.Left(st, 1) = "°" Then
                            h = h + 12
                        Else
                            h = h + 28
                        End If
                        x += 2      ''全角のとき

                    End If
                End If
                If rutosqrt = True Then
                    g3.DrawLine(pen1b, m, yy - 12, h + xx, yy - 12)
                    rutosqrt = False
                End If
            End If
jump:
            ' Same wrap rule as gyou2: twice su in width units or 27 times su in pixels. With su =
            ' 21 a line can reach 567 pixels, which is wider than img3.
            If x >= su * 2 Or h > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + h, yy)
                    st = st & " "
                    st = st.Remove(0, 1)

                End If
                k = h
                x = 0
                yy = yy + guide
                h = 0
            End If
            st = st.Remove(0, 1)
        Next
        gw.Dispose()
        img.Dispose()
    End Sub
    ''' <summary>
    ''' After a Yes/No prompt, copies the image shown in PictureBox1 (the reduced canvas, not the
    ''' full-size page) to the clipboard.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult
        result = MessageBox.Show(
                    "クリックボードにコピーしますか？",
                    "",
                    MessageBoxButtons.YesNo,          'ボタン
                    MessageBoxIcon.Information)
        If result = DialogResult.Yes Then
            With PictureBox1
                If .Image IsNot Nothing Then
                    ' The True argument keeps the image on the clipboard after the application
                    ' exits.
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With

            ' The confirmation appears after any Yes answer, including when the picture box has no
            ' image and nothing was copied.
            System.Windows.Forms.MessageBox.Show("クリックボードにコピーしました。")
        End If

    End Sub
    ''' <summary>
    ''' Builds the whole page once, when the form opens. The fonts have to be chosen and the data
    ''' copied before the first gyou2 call, because gyou2 reads fonttype1 to fonttype3 and the
    ''' drawing below reads these arrays.
    ''' </summary>
    Private Sub Form93_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' When Form91.RadioButton1 is checked, the bold set is used: bold serif body text, bold
        ' small Gothic for superscripts, and bold italic for letters.
        If Form91.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else

            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        ' A new Bitmap starts out transparent. Painting it white gives the printed page and the
        ' scaled display an opaque background.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)

        ' Each problem uses a block of ten slots. Slot 1 of a block holds the question and answer
        ' text, and slots 2 to 9 hold sub-lines with their y offsets in moniti.
        For m = 1 To 100
            mondai(m) = Form91.mondai(m)
            moniti(m) = Form91.moniti(m)
            monstkota(m) = Form91.monstkota(m)
            monkotas(m) = Form91.monkotas(m)
        Next
        ' Section 5 draws this picture at a position and size read from moniti(77) to moniti(79).
        pic = Form91.pic

        Dim a1, b1 As Integer
        ' Four problems in a 2x2 grid. Each quadrant origin is (0 or 655, 10 or 655), so problem 3
        ' starts at (0, 655).
        For Fu11 = 1 To 4
            Select Case Fu11
                Case 1
                    a1 = 0
                    b1 = 10
                Case 2
                    a1 = 655
                    b1 = 10
                Case 3
                    a1 = 0
                    b1 = 655
                Case 4
                    a1 = 655
                    b1 = 655
            End Select
            ' The problem number, such as "2.", uses a width of 5, which is far larger than a
            ' short label needs.
            gyou2(0 + a1, 0 + b1, Fu11.ToString & ".", 5)
            ' The question for problem n comes from slot 1+(n-1)*10 (1, 11, 21, 31). It wraps at
            ' 42 width units, starting 20 pixels in from the label.
            gyou2(20 + a1, 0 + b1, mondai(1 + (Fu11 - 1) * 10), 21)
            For i = 2 To 9
                ' Sub-lines are indented 100 pixels, each at its own y offset from moniti. Empty
                ' slots are skipped, so their positions stay blank.
                If monstkota(i + (Fu11 - 1) * 10) <> "" Then
                    gyou2(100 + a1, moniti(i + (Fu11 - 1) * 10) + b1, monstkota(i + (Fu11 - 1) * 10), 21)
                End If
            Next
            ' The answer line for every problem sits 500 pixels below the quadrant origin. Its
            ' text comes from monkotas in the same slot as the question.
            gyou2(100 + a1, 500 + b1, "答え  " & monkotas(1 + (Fu11 - 1) * 10), 21)
        Next

        ' Section 5 sits below the grid at y = 1300 and can use the full page width.
        a1 = 0
        b1 = 1300
        ' The picture is drawn only when its x or y position is non-zero. A size in moniti(77)
        ' makes it square at that size; zero draws it at its own pixel size.
        If moniti(78) <> 0 Or moniti(79) <> 0 Then
            If moniti(77) <> 0 Then
                g.DrawImage(pic, moniti(78) + a1, moniti(79) + b1, moniti(77), moniti(77))
            Else
                g.DrawImage(pic, moniti(78) + a1, moniti(79) + b1)
            End If
        End If
        gyou2(0 + a1, 0 + b1, "5.", 5)
        ' RadioButton40 on Form91 chooses the heading: mondai(61) at the y offset in moniti(61),
        ' or mondai(80) at the top of the section.
        If Form91.RadioButton40.Checked = True Then
            If mondai(61) <> "" Then
                gyou2(20 + a1, moniti(61) + b1, mondai(61), 45)
            End If
            ' Sub-lines come from slots 62 to 79. When a picture is placed, they wrap at the width
            ' stored in moniti(80) so the text can clear the picture; otherwise they wrap at 45.
            ' For i of 17 to 19, the y offsets are moniti(77) to moniti(79), the same slots that
            ' hold the picture's size and position.
            For i = 2 To 19
                If monstkota(i + 60) <> "" Then
                    If moniti(78) <> 0 Or moniti(79) <> 0 Then
                        gyou2(20 + a1, moniti(i + 60) + b1, monstkota(i + 60), moniti(80))
                    Else
                        If monstkota(i + 60) <> "" Then
                            gyou2(20 + a1, moniti(i + 60) + b1, monstkota(i + 60), 45)
                        End If
                    End If
                End If
            Next
        Else
            If mondai(80) <> "" Then
                gyou2(20 + a1, 0 + b1, mondai(80), 45)
            End If
            For i = 2 To 19
                If monstkota(i + 60) <> "" Then
                    If moniti(78) <> 0 Or moniti(79) <> 0 Then
                        gyou2(20 + a1, moniti(i + 60) + b1, monstkota(i + 60), moniti(80))
                    Else
                        If monstkota(i + 60) <> "" Then
                            gyou2(20 + a1, moniti(i + 60) + b1, monstkota(i + 60), 45)
                        End If
                    End If
                End If
            Next

        End If

        ' Vertical divider between the left and right quadrants. It stops at y = 1250, above
        ' section 5.
        g.DrawLine(pen1b, 650, 0, 650, 1250)
        ' Scales the page to the display size: 610/1300 and 908/1935 are both about 0.469, so the
        ' aspect ratio is kept.
        gc.DrawImage(img, 0, 0, 610, 908)
        PictureBox1.Image = canvas
    End Sub
End Class
