''' <summary>
''' Builds twelve fill-in-the-blank algebra proofs as bitmaps and hands up to three of them to other
''' forms. Each monN calls syoki to whiten the bitmaps and reset the per-problem arrays. It then
''' fills question lines, full proof lines, blank answers, answer positions and line offsets,
''' drawing each question line into img with gyou2. gyou2 and gyou23 parse one inline markup for
''' superscripts, roots, fractions and tall brackets; gyou23 draws Button7's answer list into img3.
''' Button8 builds the three chosen problems in turn, copying each into its own 20-slot block of the
''' Public arrays, then reopens Form22 and Form23.
''' </summary>
Public Class Form21
    Inherits System.Windows.Forms.Form

    Public canvas As New Bitmap(1300, 1935) '一問全体
    ''' <summary>
    ''' Field initializers run in declaration order, so each bitmap must stay above the
    ''' Graphics.FromImage line that wraps it. Swapping a pair would hand Nothing to FromImage and
    ''' make constructing the form fail.
    ''' </summary>
    Public gc As Graphics = Graphics.FromImage(canvas)
    Public pic As New Bitmap(600, 600) 'グラフ
    Dim pg As Graphics = Graphics.FromImage(pic)
    Public g4can1 As New Bitmap(600, 50) '4行用
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)

    ''' <summary>
    ''' img is the question surface, 1300 by 600 pixels. gyou2 and gkakko draw into it through g,
    ''' syoki whitens it, and every monN puts it into PictureBox1.
    ''' </summary>
    Dim img As New Bitmap(1300, 600) '問題表示用
    Dim g As Graphics = Graphics.FromImage(img) '定義1
    ''' <summary>
    ''' The methods that draw brackets declare their own local img2 and g2, which shadow this 600 by
    ''' 600 field pair inside those methods.
    ''' </summary>
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2) '定義1
    ''' <summary>
    ''' img3 is the answer surface drawn by gyou23 and kakko through g3. Button7 places answers on
    ''' three rows starting at y 0, 50 and 100, which is why it is only 140 pixels tall.
    ''' </summary>
    Dim img3 As New Bitmap(1090, 140) '問題表示用
    Dim g3 As Graphics = Graphics.FromImage(img3) '定義1
    Dim img4 As New Bitmap(600, 600) 'g4can1用
    Dim g4 As Graphics = Graphics.FromImage(img4) '定義1

    ''' <summary>
    ''' fnt (20 pt) is the body font for text, brackets, roots and fraction parts. fntcc (Times
    ''' italic 22) is for lowercase letters, fntt (12 pt) draws the small exponent digits, and fntc
    ''' (Times 26) is the brace font of kakko and gkakko.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)

    ''' <summary>
    ''' pen1b, one pixel wide and black, draws every root overbar, fraction bar and arc in gyou2 and
    ''' gyou23.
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
    ''' Returns the number of bytes the string takes in Shift_JIS. The renderers compare this with
    ''' the character count to tell a half-width character from a full-width one: "a" gives 1 byte,
    ''' "証" gives 2.
    ''' </summary>
    Public Shared Function LenB(stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength is larger than its
    ''' length; sRight("abc", 5) gives "abc". A negative iLength passes the test, so Substring
    ''' starts past the end and throws.
    ''' </summary>
    Public Shared Function sRight(stTarget As String, iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength exceeds its length. A
    ''' negative iLength reaches Substring(0, iLength), which throws.
    ''' </summary>
    Public Shared Function sLeft(stTarget As String, iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Draws a brace of height bai into img3. The glyph is drawn first into a white 30 by 60
    ''' bitmap, then DrawImage scales it to 30 wide and bai tall with its corner at (xx-10, yy-13).
    ''' With bai = 120 the brace is twice its drawn height. The opaque white background also covers
    ''' whatever lies under that 30 by bai box.
    ''' </summary>
    Public Sub kakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img2 As New Bitmap(30, 60)
        Dim g2 As Graphics = Graphics.FromImage(img2)
        g2.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g2.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(img2, xx - 10, yy - 13, 30, bai)
        g2.Dispose()
        img2.Dispose()
    End Sub

    ''' <summary>
    ''' Same as kakko, except that the stretched brace goes into the question surface img through g.
    ''' </summary>
    Public Sub gkakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img2 As New Bitmap(30, 60)
        Dim g2 As Graphics = Graphics.FromImage(img2)
        g2.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g2.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(img2, xx - 10, yy - 13, 30, bai)
        g2.Dispose()
        img2.Dispose()
    End Sub

    ''' <summary>
    ''' Store filled by Button8 for three problems in a row. Slots 1-20 hold the first, 21-40 the
    ''' second and 41-60 the third. mondai holds the question lines, monstkota the completed lines,
    ''' monkotas the blank answers and moniti each line's y offset. Button8 leaves slots 0 and
    ''' 61-100 as they are.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100), mondai(100), monstkota(100) As String
    Public monnum As Integer

    ''' <summary>
    ''' State of the problem most recently built by a monN, indexed 1 to 20. monst holds its
    ''' question lines, stkota the completed proof lines and mkota the answer for blank (i) in the
    ''' same markup. syoki blanks entries 1-20 before each build.
    ''' </summary>
    Public mkota(20), monst(20), stkota(20) As String
    ''' <summary>
    ''' itist(i) packs where answer (i) goes in img3: the row is value \ 1000 and x is value mod
    ''' 1000, so 1350 means row 1 at x 350. miti(i) is the y offset passed to gyou2 for question
    ''' line i.
    ''' </summary>
    Public itist(20), miti(20) As Integer

    ''' <summary>
    ''' Draws markup string st into img from (xx, yy+12), handling one leading character per pass.
    ''' It wraps to a new 40-pixel line when xp, a count of half-width units, reaches 2*su or the
    ''' pixel advance sx passes 27*su. Þ and Ý toggle ksen. ~, ¡ and ^ give exponents 3, 4 and 2,
    ''' and Ò and Ó give a raised 2 and 3. Í Ì Ú Ù are tall brackets and Æ is plus-minus.
    ''' &amp;…&amp; is a root, @…@ a plain run, ¢…¢ a run under an arc, and #num/den# a fraction.
    ''' </summary>
    Public Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim xp As Integer
        Dim sx As Integer
        Dim sy As Integer
        Dim xp2 As Integer
        Dim st1 As String
        Dim st2 As String
        Dim gx1 As Integer
        Dim gx2 As Integer
        Dim gx3 As Integer
        Dim gx4 As Integer
        Dim gx5 As Integer
        Dim gx6 As Integer
        Dim gx As Integer
        Dim gxLen As Integer
        Dim gxLen2 As Integer
        ' Scratch bitmap for the tall brackets, reused for each one and disposed when the string
        ' is done.
        Dim img2 As New Bitmap(50, 100)
        Dim g2 As Graphics = Graphics.FromImage(img2)
        ' ksen lowers plain denominator characters by 4 px. Þ or a ß/á root in a denominator sets
        ' it, only Ý clears it, and otherwise it stays set for the rest of the string.
        Dim ksen As Boolean
        ksen = False
        ' sy is the line pitch. yy moves down 12 px so the first line sits just below the given y.
        sy = 40
        yy = 12 + yy
        sx = 0
        xp = 0
        Dim bngt As Integer

        ' The pass count is fixed by the starting length, and each pass ends by removing one
        ' character. Markers that swallow several characters at once (&, @, ¢, #) append spaces to
        ' make up the difference, so later passes still find characters to remove. Those extra
        ' spaces are drawn as trailing blanks.
        For moji = 1 To st.Length
            ' Þ and Ý draw nothing, but they still use a pass and are still checked for wrapping.
            If Strings.Left(st, 1) = "Þ" Then
                ksen = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                ksen = False
            Else


                ' Lowercase ASCII letters are drawn in italic Times, 4 px higher to line up with
                ' the body font. m and w advance 22 px and other letters 15 px; each counts as one
                ' half-width unit.
                If (Strings.Left(st, 1) >= "a" And Strings.Left(st, moji) < "{") Then
                    g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + sx, yy - 6 + 2)
                    If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                        sx = sx + 22
                    Else
                        sx = sx + 15
                    End If
                    xp = xp + 1
                Else
                    ' ~, ¡ and ^ draw a 12-point 3, 4 or 2 at the top of the current line so it
                    ' reads as an exponent, then advance 12 px. An answer such as "(10a+5)^"
                    ' therefore shows a small 2 after the bracket.
                    If Strings.Left(st, 1) = "~" Then
                        g.DrawString("3", fntt, Brushes.Black, xx + sx + 3, yy)
                        sx = sx + 12
                        xp = xp + 1
                    ElseIf Strings.Left(st, 1) = "¡" Then
                        g.DrawString("4", fntt, Brushes.Black, xx + sx + 3, yy)
                        sx = sx + 12
                        xp = xp + 1
                    ElseIf Strings.Left(st, 1) = "Í" Then
                        '通常の括弧
                        g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        g2.DrawString("(", fnt, Brushes.Black, -7, 0)
                        ' The 50 by 100 scratch image is stretched to 50 by 200, doubling the
                        ' bracket's height so it can span a stacked fraction. Its white fill
                        ' paints over that whole box, hiding anything already drawn there.
                        g.DrawImage(img2, xx + sx + 5, yy - 12, 50, 200)
                        sx = sx + 11
                        xp = xp + 1
                    ElseIf Strings.Left(st, 1) = "Ì" Then
                        g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        g2.DrawString(")", fnt, Brushes.Black, -4, 0)
                        g.DrawImage(img2, xx + sx + 3, yy - 12, 50, 200)
                        ' Closing brackets advance 12 px (14 - 5 + 3), opening brackets 11 px.
                        sx = sx + 14 - 5 + 3
                        xp = xp + 1
                    ElseIf Strings.Left(st, 1) = "Ú" Then
                        g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        g2.DrawString("{", fnt, Brushes.Black, -7, 0)
                        g.DrawImage(img2, xx + sx + 5, yy - 12, 50, 200)
                        sx = sx + 11
                        xp = xp + 1
                    ElseIf Strings.Left(st, 1) = "Ù" Then
                        g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        g2.DrawString("}", fnt, Brushes.Black, -4, 0)
                        g.DrawImage(img2, xx + sx + 3, yy - 12, 50, 200)
                        sx = sx + 14 - 5 + 3
                        xp = xp + 1
                    ElseIf Strings.Left(st, 1) = "&" Then
                        ' Root &…&: drop the opening mark, pad with three spaces, find the closing
                        ' & and take the text between as st1. Without a closing &, IndexOf gives
                        ' -1 and Strings.Left throws ArgumentException.
                        st = st.Remove(0, 1) & "   "
                        bngt = st.IndexOf("&")
                        st1 = Strings.Left(st, bngt)
                        st2 = ""
                        ' st1.Length + 2 spaces, together with the three already added, replace
                        ' the characters this pass swallows beyond its own one.
                        For i = 1 To st1.Length + 2
                            st2 = st2 & " "
                        Next
                        ' Leaves st starting at the closing &, which the pass's final Remove
                        ' drops.
                        st = st.Remove(0, bngt) & st2

                        g.DrawString("√", fnt, Brushes.Black, xx + sx + 3, yy)
                        g.DrawString(st1, fnt, Brushes.Black, xx + sx + 3 + 19, yy)
                        ' Trace for "&3&": √ goes at sx+3 and the 3 at sx+22. sx grows by 1*16+24
                        ' = 40, xp by 2, and the overbar covers the last 16 px at yy+1.
                        sx = sx + st1.Length * 16 + 24
                        xp = xp + st1.Length + 1
                        g.DrawLine(pen1b, xx + sx - (st1.Length * 16), yy + 1, xx + sx, yy + 1)
                    ElseIf Strings.Left(st, 1) = "@" Then
                        ' @…@ draws the enclosed text in a single DrawString and advances 16 px
                        ' per character. Letters inside are not italicized and no markup inside is
                        ' read.
                        st = st.Remove(0, 1) & "   "
                        bngt = st.IndexOf("@")
                        st1 = Strings.Left(st, bngt)
                        st2 = ""
                        For i = 1 To st1.Length + 2
                            st2 = st2 & " "
                        Next
                        st = st.Remove(0, bngt) & st2

                        g.DrawString(st1, fnt, Brushes.Black, xx + sx + 3, yy)
                        sx = sx + st1.Length * 16
                        xp = xp + st1.Length

                    ElseIf Strings.Left(st, 1) = "¢" Then
                        ' ¢…¢ is parsed and drawn like @…@ and then gets an arc above it.
                        st = st.Remove(0, 1) & "   "
                        bngt = st.IndexOf("¢")
                        st1 = Strings.Left(st, bngt)
                        st2 = ""
                        For i = 1 To st1.Length + 2
                            st2 = st2 & " "
                        Next
                        st = st.Remove(0, bngt) & st2

                        g.DrawString(st1, fnt, Brushes.Black, xx + sx + 3, yy)
                        sx = sx + st1.Length * 16
                        xp = xp + st1.Length
                        ' The arc is 24 by 10 px, starting at 185° and sweeping 170°, the upper
                        ' half in GDI+'s clockwise angles. For a two-character run ending at X,
                        ' the text spans X-32 to X and the arc spans X-24 to X.
                        g.DrawArc(pen1b, xx + sx - (st1.Length * 8) - 8, yy - 2, 24, 10, 185, 170)
                    ElseIf Strings.Left(st, 1) = "Æ" Then
                        ' Æ stacks + over - 10 px apart to form a plus-minus sign, then advances
                        ' 17 px.
                        g.DrawString("+", fnt, Brushes.Black, xx + sx + 3, yy - 2)
                        g.DrawString("-", fnt, Brushes.Black, xx + sx + 3, yy + 8)
                        sx = sx + 17
                        xp = xp + 1
                    ElseIf Strings.Left(st, 1) = "^" Then
                        ' ^ is the squared marker used throughout the problem strings: a small 2,
                        ' 12 px advance.
                        g.DrawString("2", fntt, Brushes.Black, xx + sx + 3, yy)
                        sx = sx + 12
                        xp = xp + 1
                    ElseIf Strings.Left(st, 1) = "Ò" Then
                        ' Ò and Ó draw the small 2 or 3 another 12 px higher than ^ and ~ do.
                        g.DrawString("2", fntt, Brushes.Black, xx + sx + 3, yy - 12)
                        sx = sx + 12
                        xp = xp + 1
                    ElseIf Strings.Left(st, 1) = "Ó" Then
                        g.DrawString("3", fntt, Brushes.Black, xx + sx + 3, yy - 12)
                        sx = sx + 12
                        xp = xp + 1
                    ElseIf Strings.Left(st, 1) = "#" Then
                        ' Fraction #num/den#: st1 takes the text before the first /, st2 the text
                        ' up to the next #, and st is left starting at that closing #. A missing /
                        ' or # gives IndexOf -1, and Strings.Left throws. For "#1/2#", st1 = "1"
                        ' and st2 = "2".
                        st = st.Remove(0, 1) & "  "
                        bngt = st.IndexOf("/")
                        st1 = Strings.Left(st, bngt)
                        ' The 22-character paddings on each cut let a fraction swallow up to about
                        ' 46 characters before the fixed pass count outruns the string.
                        st = st.Remove(0, bngt + 1) & "                   　  "
                        bngt = st.IndexOf("#")
                        st2 = Strings.Left(st, bngt)
                        st = st.Remove(0, bngt) & "                    　 "

                        ' x, used in the traces below, means xx+sx after this 2-px gap.
                        sx = sx + 2
                        ' A numerator of exactly "0" draws only 0 and ignores the denominator.
                        If st1 = "0" Then
                            g.DrawString("0", fnt, Brushes.Black, xx + sx, yy)
                            sx = sx + 15
                            xp = xp + 1
                        Else
                            ' A denominator of exactly "1" draws the numerator inline at 15 px per
                            ' character, with no bar.
                            If st2 = "1" Then
                                g.DrawString(st1, fnt, Brushes.Black, xx + sx, yy)
                                sx = sx + st1.Length * 15
                                xp = xp + st1.ToString.Length

                            Else


                                ' Stacked fraction: the numerator row sits at yy-12, the
                                ' denominator at yy+11 and the bar at yy+13. The shorter part is
                                ' shifted right by 7 px per character of length difference, half
                                ' the 14-px pitch, so both parts are centered. This branch is
                                ' taken when the denominator is longer.
                                If st1.ToString.Length < st2.ToString.Length Then
                                    ' Example "#1/12#": gxLen = (2-1)*7 = 7, so the 1 is drawn at
                                    ' x+12 while the denominator digits sit at x+5 and x+20.
                                    gxLen = (st2.ToString.Length - st1.ToString.Length) * 7
                                    gx1 = xx + sx + 5
                                    gx2 = 0
                                    gx3 = 0
                                    gx4 = 0
                                    gx6 = 0
                                    gx5 = 0
                                    For a = 0 To st1.Length - 1
                                        ' When the numerator holds a √, gx marks where its overbar
                                        ' starts, just past the 17-px glyph. gxLen2 counts the
                                        ' characters from the √ to the end of st1, the √ included.
                                        If st1.Substring(a, 1) = "√" Then
                                            g.DrawString("√", fnt, Brushes.Black, gx1 + gxLen, yy - 12)
                                            gx3 = gx1 + 15 + 5
                                            gx1 = gx1 + 15 + 2
                                            gx2 = 6
                                            gx6 = 2
                                            gx = gx1
                                            gxLen2 = st1.Length - st1.IndexOf("√")
                                        ElseIf st1.Substring(a, 1) = "Æ" Then
                                            g.DrawString("+", fnt, Brushes.Black, gx1 + gxLen, yy - 14)
                                            g.DrawString("-", fnt, Brushes.Black, gx1 + gxLen, yy - 4)
                                            gx1 = gx1 + 14
                                        ElseIf st1.Substring(a, 1) = "^" Then
                                            g.DrawString("2", fntt, Brushes.Black, gx1 + gxLen + 4, yy - 12)
                                            gx1 = gx1 + 10
                                        ElseIf st1.Substring(a, 1) >= "a" And st1.Substring(a, 1) <= "z" Then
                                            g.DrawString(st1.Substring(a, 1), fntcc, Brushes.Black, gx1 + gxLen, yy - 12 - 5 + 2)
                                            gx1 = gx1 + 14
                                        Else
                                            g.DrawString(st1.Substring(a, 1), fnt, Brushes.Black, gx1 + gxLen, yy - 12)
                                            gx1 = gx1 + 14
                                        End If
                                        If gx2 = 6 Then
                                            If st1.Substring(a, 1) = "+" Or st1.Substring(a, 1) = "-" Then
                                                gx5 = gx1 + 5 - 14
                                            End If
                                        End If
                                    Next
                                    If st1.IndexOf("√") >= 0 Then
                                        ' The root's overbar at yy-11 runs 15*gxLen2 - 7 px. For
                                        ' "√3" that is 15*2-7 = 23 px.
                                        g.DrawLine(pen1b, gx + gxLen, yy - 11, gx + gxLen + 15 * (gxLen2) - 7, yy - 11)
                                    End If
                                    ' Denominator characters sit on a fixed 15-px pitch from x+5,
                                    ' 23 px below the numerator row. Letters use the italic font
                                    ' and ^ the small 2.
                                    For a = 0 To st2.Length - 1
                                        If st2.Substring(a, 1) >= "a" And st2.Substring(a, 1) <= "z" Then
                                            g.DrawString(st2.Substring(a, 1), fntcc, Brushes.Black, xx + sx + 5 + (15 * a), 23 + yy - 12 - 5 + 2)
                                        ElseIf st2.Substring(a, 1) = "^" Then
                                            g.DrawString("2", fntt, Brushes.Black, xx + sx + 5 + (15 * a), 23 + yy - 12 + 2)
                                        ElseIf st2.Substring(a, 1) = "ß" Then
                                            ' ß and á draw a root in the denominator with a 10- or
                                            ' 25-px overbar starting 25 px right of the root's x.
                                            ' They set ksen so the following plain denominator
                                            ' characters drop 4 px under that bar.
                                            g.DrawString("√", fnt, Brushes.Black, xx + sx + 5 + (15 * a), 23 + yy - 8)
                                            ksen = True
                                            g.DrawLine(pen1b, xx + sx + 15 + (15 * (a + 1)), 25 + yy - 9, xx + sx + 15 + (15 * (a + 1)) + 10, 25 + yy - 9)
                                        ElseIf st2.Substring(a, 1) = "á" Then
                                            g.DrawString("√", fnt, Brushes.Black, xx + sx + 5 + (15 * a), 23 + yy - 8)
                                            ksen = True
                                            g.DrawLine(pen1b, xx + sx + 15 + (15 * (a + 1)), 25 + yy - 9, xx + sx + 15 + (15 * (a + 1)) + 25, 25 + yy - 9)
                                        Else
                                            ' A plain denominator character goes at yy+11, or at
                                            ' yy+15 while ksen is set.
                                            If ksen = False Then
                                                g.DrawString(st2.Substring(a, 1), fnt, Brushes.Black, xx + sx + 5 + (15 * a), 23 + yy - 12)
                                                g.DrawString(st2.Substring(a, 1), fnt, Brushes.Black, xx + sx + 5 + (15 * a), 23 + yy - 12)
                                            Else
                                                g.DrawString(st2.Substring(a, 1), fnt, Brushes.Black, xx + sx + 5 + (15 * a), 23 + yy - 8)
                                            End If
                                        End If
                                    Next
                                    ' The bar is 13 px per denominator character plus 5, then 13
                                    ' more. For "#1/12#", gx4 = 31, the bar runs from x+5 to x+44,
                                    ' sx grows by 43 and xp by 3.
                                    gx4 = (st2.ToString.Length * 13) + 5
                                    g.DrawLine(pen1b, xx + sx + 5, 25 + yy - 12, xx + sx + gx4 + 13, 25 + yy - 12)
                                    sx = sx + gx4 + 7 + 5
                                    xp = xp + st2.ToString.Length + 1
                                Else
                                    ' This branch handles a numerator at least as long as the
                                    ' denominator. The numerator starts at x+5, and the
                                    ' denominator is shifted by gxLen, plus gx6 = 2 when the
                                    ' numerator holds a root. gx2 = 6 both flags a root and
                                    ' lengthens the bar and advance by 6 px.
                                    gxLen = (st1.ToString.Length - st2.ToString.Length) * 7
                                    gx1 = xx + sx + 5
                                    gx2 = 0
                                    gx3 = 0
                                    gx4 = 0
                                    gx6 = 0
                                    gx5 = 0
                                    For a = 0 To st1.Length - 1
                                        If st1.Substring(a, 1) = "√" Then
                                            g.DrawString("√", fnt, Brushes.Black, gx1, yy - 12)
                                            gx3 = gx1 + 15 + 5
                                            gx1 = gx1 + 15 + 2
                                            gx2 = 6
                                            gx6 = 2
                                        ElseIf st1.Substring(a, 1) = "Æ" Then
                                            g.DrawString("+", fnt, Brushes.Black, gx1, yy - 14)
                                            g.DrawString("-", fnt, Brushes.Black, gx1, yy - 4)
                                            gx1 = gx1 + 14
                                        ElseIf st1.Substring(a, 1) = "^" Then
                                            g.DrawString("2", fntt, Brushes.Black, gx1 + 4, yy - 12)
                                            gx1 = gx1 + 10
                                        ElseIf st1.Substring(a, 1) >= "a" And st1.Substring(a, 1) <= "z" Then
                                            g.DrawString(st1.Substring(a, 1), fntcc, Brushes.Black, gx1, yy - 12 - 5)
                                            gx1 = gx1 + 14
                                        Else
                                            g.DrawString(st1.Substring(a, 1), fnt, Brushes.Black, gx1, yy - 12)
                                            gx1 = gx1 + 14
                                        End If
                                        ' After a √, each + or - in the numerator moves gx5 to 5
                                        ' px into that sign, so gx5 ends at the last such sign.
                                        If gx2 = 6 Then
                                            If st1.Substring(a, 1) = "+" Or st1.Substring(a, 1) = "-" Then
                                                gx5 = gx1 + 5 - 14
                                            End If
                                        End If
                                    Next
                                    ' The root's overbar at yy-11 runs from gx3 either to gx5,
                                    ' when a sign followed the √, or to 5 px past the numerator's
                                    ' end. Trace "#√3+1/2#": √ at x+5, 3 at x+22, + at x+36. The
                                    ' bar runs from x+25 to x+41 and stops at the +, leaving the 1
                                    ' uncovered.
                                    If gx2 = 6 Then
                                        gx4 = gx1 + 5
                                        If gx4 > gx5 And gx5 > 0 Then
                                            g.DrawLine(pen1b, gx3, yy - 11, gx5, yy - 11)
                                        Else
                                            g.DrawLine(pen1b, gx3, yy - 11, gx4, yy - 11)
                                        End If
                                    End If
                                    ' Denominator characters start at x+5+gxLen+gx6. For
                                    ' "#√3+1/2#", gxLen = 3*7 = 21, so the 2 lands at x+28.
                                    For a = 0 To st2.Length - 1
                                        If st2.Substring(a, 1) >= "a" And st2.Substring(a, 1) <= "z" Then
                                            g.DrawString(st2.Substring(a, 1), fntcc, Brushes.Black, xx + sx + 5 + gxLen + gx6 + (15 * a), 23 + yy - 12 - 5 + 2)
                                        ElseIf st2.Substring(a, 1) = "^" Then
                                            g.DrawString("2", fntt, Brushes.Black, xx + sx + 5 + gxLen + gx6 + (15 * a), 23 + yy - 12 + 2)
                                        ElseIf st2.Substring(a, 1) = "ß" Then
                                            g.DrawString("√", fnt, Brushes.Black, xx + sx + 5 + gxLen + gx6 + (15 * a), 23 + yy - 8)
                                            ksen = True
                                            g.DrawLine(pen1b, xx + sx + 15 + gxLen + gx6 + (15 * (a + 1)), 25 + yy - 9, xx + sx + 15 + gxLen + gx6 + (15 * (a + 1)) + 10, 25 + yy - 9)
                                        ElseIf st2.Substring(a, 1) = "á" Then
                                            g.DrawString("√", fnt, Brushes.Black, xx + sx + 5 + gxLen + gx6 + (15 * a), 23 + yy - 8)
                                            ksen = True
                                            g.DrawLine(pen1b, xx + sx + 15 + gxLen + gx6 + (15 * (a + 1)), 25 + yy - 9, xx + sx + 15 + gxLen + gx6 + (15 * (a + 1)) + 25, 25 + yy - 9)
                                        Else
                                            If ksen = False Then
                                                g.DrawString(st2.Substring(a, 1), fnt, Brushes.Black, xx + sx + 5 + gxLen + gx6 + (15 * a), 23 + yy - 12)
                                            Else
                                                g.DrawString(st2.Substring(a, 1), fnt, Brushes.Black, xx + sx + 5 + gxLen + gx6 + (15 * a), 23 + yy - 8)
                                            End If
                                        End If
                                    Next
                                    ' The bar spans x+5 to x+gx4+7+gx2, with gx4 = 14 per
                                    ' numerator character plus 5, and sx grows by gx4+7+gx2. For
                                    ' "#1/2#", gx4 = 19, the bar ends at x+26, sx grows by 26 (28
                                    ' with the earlier gap) and xp by 2.
                                    gx4 = (st1.ToString.Length * 14) + 5
                                    g.DrawLine(pen1b, xx + sx + 5, 25 + yy - 12, xx + sx + gx4 + 7 + gx2, 25 + yy - 12)
                                    sx = sx + gx4 + 7 + 5 + gx2 - 5
                                    xp = xp + st1.ToString.Length + 1
                                End If
                            End If
                        End If
                    Else
                        ' Any other character is drawn alone in the body font.
                        g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + sx, yy)
                        ' One Shift_JIS byte means half-width: 14 px and one unit. Anything else
                        ' is full-width: 28 px and two units, except ° which advances only 12 px
                        ' but still counts two units.
                        If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                            sx = sx + 14
                            xp = xp + 1
                        Else
                            If Strings.Left(st, 1) = "°" Then
                                sx = sx + 12
                            Else
                                sx = sx + 14 * 2
                            End If
                            xp = xp + 2
                        End If
                    End If
                End If
            End If

            ' Wrap test. With su = 44 the limits are xp 88 and sx 1188. A line of only full-width
            ' characters adds 28 px each, so sx reaches 1204 at the 43rd character and wraps
            ' there, before xp gets to 88.
            If xp >= su * 2 Or sx > 27 * su Then
                ' The first character of st is still the one just drawn, so position 2 is the next
                ' one. A period or comma there is drawn at the end of this line, so it never
                ' starts the next.
                If (Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡") Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + sx, yy)
                    ' The punctuation is consumed here without its own pass. Adding a space before
                    ' removing the current character keeps the string long enough, and the final
                    ' Remove then drops the punctuation.
                    st += " "
                    st = st.Remove(0, 1)
                End If
                xp2 = sx
                xp = 0
                ' The next line starts 40 px lower at the left margin.
                yy = yy + sy
                sx = 0
            End If
            ' Removes the character handled in this pass, or the closing mark of a paired
            ' construct.
            st = st.Remove(0, 1)
        Next
        ' Disposes the scratch bitmap and its Graphics; everything drawn stays in img.
        g2.Dispose()
        img2.Dispose()
    End Sub

    ''' <summary>
    ''' Same renderer as gyou2, but it draws into img3 through g3 for the answer list. It has no Þ/Ý
    ''' or ksen handling and no ß/á denominator roots, so those characters are drawn as plain
    ''' characters. Some exponent and letter offsets in fraction numerators are 2 px lower. Its
    ''' fraction paddings are 42 and 38 characters against gyou2's 22 and 22, so longer fractions
    ''' fit the fixed pass count.
    ''' </summary>
    Public Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim xp As Integer
        Dim sx As Integer
        Dim sy As Integer
        Dim xp2 As Integer
        Dim st1 As String
        Dim st2 As String
        Dim gx1 As Integer
        Dim gx2 As Integer
        Dim gx3 As Integer
        Dim gx4 As Integer
        Dim gx5 As Integer
        Dim gx6 As Integer
        Dim gx As Integer
        Dim gxLen As Integer
        Dim gxLen2 As Integer
        Dim img2 As New Bitmap(50, 100)
        Dim g2 As Graphics = Graphics.FromImage(img2)

        sy = 40
        yy = 12 + yy
        sx = 0
        xp = 0
        Dim bngt As Integer

        ' The same one-character-per-pass rule as gyou2 applies: each paired marker pads st so the
        ' fixed loop count never runs out of characters.
        For moji = 1 To st.Length

            If (Strings.Left(st, 1) >= "a" And Strings.Left(st, moji) < "{") Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + sx, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    sx = sx + 22
                Else
                    sx = sx + 15
                End If
                xp = xp + 1
            Else
                If Strings.Left(st, 1) = "~" Then
                    g3.DrawString("3", fntt, Brushes.Black, xx + sx + 3, yy)
                    sx = sx + 12
                    xp = xp + 1
                ElseIf Strings.Left(st, 1) = "¡" Then
                    g3.DrawString("4", fntt, Brushes.Black, xx + sx + 3, yy)
                    sx = sx + 12
                    xp = xp + 1
                ElseIf Strings.Left(st, 1) = "Í" Then
                    '通常の括弧
                    g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                    g2.DrawString("(", fnt, Brushes.Black, -7, 0)
                    g3.DrawImage(img2, xx + sx + 5, yy - 12, 50, 200)
                    sx = sx + 11
                    xp = xp + 1
                ElseIf Strings.Left(st, 1) = "Ì" Then
                    g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                    g2.DrawString(")", fnt, Brushes.Black, -4, 0)
                    g3.DrawImage(img2, xx + sx + 3, yy - 12, 50, 200)
                    sx = sx + 14 - 5 + 3
                    xp = xp + 1
                ElseIf Strings.Left(st, 1) = "Ú" Then
                    g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                    g2.DrawString("{", fnt, Brushes.Black, -7, 0)
                    g3.DrawImage(img2, xx + sx + 5, yy - 12, 50, 200)
                    sx = sx + 11
                    xp = xp + 1
                ElseIf Strings.Left(st, 1) = "Ù" Then
                    g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                    g2.DrawString("}", fnt, Brushes.Black, -4, 0)
                    g3.DrawImage(img2, xx + sx + 3, yy - 12, 50, 200)
                    sx = sx + 14 - 5 + 3
                    xp = xp + 1
                ElseIf Strings.Left(st, 1) = "&" Then
                    st = st.Remove(0, 1) & "   "
                    bngt = st.IndexOf("&")
                    st1 = Strings.Left(st, bngt)
                    st2 = ""
                    For i = 1 To st1.Length + 2
                        st2 = st2 & " "
                    Next
                    st = st.Remove(0, bngt) & st2

                    g3.DrawString("√", fnt, Brushes.Black, xx + sx + 3, yy)
                    g3.DrawString(st1, fnt, Brushes.Black, xx + sx + 3 + 19, yy)
                    sx = sx + st1.Length * 16 + 24
                    xp = xp + st1.Length + 1
                    g3.DrawLine(pen1b, xx + sx - (st1.Length * 16), yy + 1, xx + sx, yy + 1)
                ElseIf Strings.Left(st, 1) = "@" Then
                    st = st.Remove(0, 1) & "   "
                    bngt = st.IndexOf("@")
                    st1 = Strings.Left(st, bngt)
                    st2 = ""
                    For i = 1 To st1.Length + 2
                        st2 = st2 & " "
                    Next
                    st = st.Remove(0, bngt) & st2

                    g3.DrawString(st1, fnt, Brushes.Black, xx + sx + 3, yy)
                    sx = sx + st1.Length * 16
                    xp = xp + st1.Length

                ElseIf Strings.Left(st, 1) = "¢" Then
                    st = st.Remove(0, 1) & "   "
                    bngt = st.IndexOf("¢")
                    st1 = Strings.Left(st, bngt)
                    st2 = ""
                    For i = 1 To st1.Length + 2
                        st2 = st2 & " "
                    Next
                    st = st.Remove(0, bngt) & st2

                    g3.DrawString(st1, fnt, Brushes.Black, xx + sx + 3, yy)
                    sx = sx + st1.Length * 16
                    xp = xp + st1.Length
                    g3.DrawArc(pen1b, xx + sx - (st1.Length * 8) - 8, yy - 2, 24, 10, 185, 170)
                ElseIf Strings.Left(st, 1) = "Æ" Then
                    g3.DrawString("+", fnt, Brushes.Black, xx + sx + 3, yy - 2)
                    g3.DrawString("-", fnt, Brushes.Black, xx + sx + 3, yy + 8)
                    sx = sx + 17
                    xp = xp + 1
                ElseIf Strings.Left(st, 1) = "^" Then
                    g3.DrawString("2", fntt, Brushes.Black, xx + sx + 3, yy)
                    sx = sx + 12
                    xp = xp + 1
                ElseIf Strings.Left(st, 1) = "Ò" Then
                    g3.DrawString("2", fntt, Brushes.Black, xx + sx + 3, yy - 12)
                    sx = sx + 12
                    xp = xp + 1
                ElseIf Strings.Left(st, 1) = "Ó" Then
                    g3.DrawString("3", fntt, Brushes.Black, xx + sx + 3, yy - 12)
                    sx = sx + 12
                    xp = xp + 1
                ElseIf Strings.Left(st, 1) = "#" Then
                    st = st.Remove(0, 1) & "  "
                    bngt = st.IndexOf("/")
                    st1 = Strings.Left(st, bngt)
                    st = st.Remove(0, bngt + 1) & "                                       　  "
                    bngt = st.IndexOf("#")
                    st2 = Strings.Left(st, bngt)
                    st = st.Remove(0, bngt) & "                                    　 "

                    sx = sx + 2
                    If st1 = "0" Then
                        g3.DrawString("0", fnt, Brushes.Black, xx + sx, yy)
                        sx = sx + 15
                        xp = xp + 1
                    Else
                        If st2 = "1" Then
                            g3.DrawString(st1, fnt, Brushes.Black, xx + sx, yy)
                            sx = sx + st1.Length * 15
                            xp = xp + st1.ToString.Length

                        Else


                            If st1.ToString.Length < st2.ToString.Length Then
                                gxLen = (st2.ToString.Length - st1.ToString.Length) * 7
                                gx1 = xx + sx + 5
                                gx2 = 0
                                gx3 = 0
                                gx4 = 0
                                gx6 = 0
                                gx5 = 0
                                For a = 0 To st1.Length - 1
                                    If st1.Substring(a, 1) = "√" Then
                                        g3.DrawString("√", fnt, Brushes.Black, gx1 + gxLen, yy - 12)
                                        gx3 = gx1 + 15 + 5
                                        gx1 = gx1 + 15 + 2
                                        gx2 = 6
                                        gx6 = 2
                                        gx = gx1
                                        gxLen2 = st1.Length - st1.IndexOf("√")
                                    ElseIf st1.Substring(a, 1) = "Æ" Then
                                        g3.DrawString("+", fnt, Brushes.Black, gx1 + gxLen, yy - 14)
                                        g3.DrawString("-", fnt, Brushes.Black, gx1 + gxLen, yy - 4)
                                        gx1 = gx1 + 14
                                    ElseIf st1.Substring(a, 1) = "^" Then
                                        g3.DrawString("2", fntt, Brushes.Black, gx1 + gxLen + 4, yy - 12 + 2)
                                        gx1 = gx1 + 10
                                    ElseIf st1.Substring(a, 1) >= "a" And st1.Substring(a, 1) <= "z" Then
                                        g3.DrawString(st1.Substring(a, 1), fntcc, Brushes.Black, gx1 + gxLen, yy - 12 - 5 + 2)
                                        gx1 = gx1 + 14
                                    Else
                                        g3.DrawString(st1.Substring(a, 1), fnt, Brushes.Black, gx1 + gxLen, yy - 12)
                                        gx1 = gx1 + 14
                                    End If
                                    If gx2 = 6 Then
                                        If st1.Substring(a, 1) = "+" Or st1.Substring(a, 1) = "-" Then
                                            gx5 = gx1 + 5 - 14
                                        End If
                                    End If
                                Next
                                If st1.IndexOf("√") >= 0 Then
                                    g3.DrawLine(pen1b, gx + gxLen, yy - 11, gx + gxLen + 15 * (gxLen2) - 7, yy - 11)
                                End If
                                ' Denominators here know only letters, ^ and plain characters.
                                For a = 0 To st2.Length - 1
                                    If st2.Substring(a, 1) >= "a" And st2.Substring(a, 1) <= "z" Then
                                        g3.DrawString(st2.Substring(a, 1), fntcc, Brushes.Black, xx + sx + 5 + (15 * a), 23 + yy - 12 - 5 + 2)
                                    ElseIf st2.Substring(a, 1) = "^" Then
                                        g3.DrawString("2", fntt, Brushes.Black, xx + sx + 5 + (15 * a), 23 + yy - 12 + 2)
                                    Else
                                        g3.DrawString(st2.Substring(a, 1), fnt, Brushes.Black, xx + sx + 5 + (15 * a), 23 + yy - 12)
                                    End If
                                Next
                                gx4 = (st2.ToString.Length * 13) + 5
                                g3.DrawLine(pen1b, xx + sx + 5, 25 + yy - 12, xx + sx + gx4 + 13, 25 + yy - 12)
                                sx = sx + gx4 + 7 + 5
                                xp = xp + st2.ToString.Length + 1
                            Else
                                gxLen = (st1.ToString.Length - st2.ToString.Length) * 7
                                gx1 = xx + sx + 5
                                gx2 = 0
                                gx3 = 0
                                gx4 = 0
                                gx6 = 0
                                gx5 = 0
                                For a = 0 To st1.Length - 1
                                    If st1.Substring(a, 1) = "√" Then
                                        g3.DrawString("√", fnt, Brushes.Black, gx1, yy - 12)
                                        gx3 = gx1 + 15 + 5
                                        gx1 = gx1 + 15 + 2
                                        gx2 = 6
                                        gx6 = 2
                                    ElseIf st1.Substring(a, 1) = "Æ" Then
                                        g3.DrawString("+", fnt, Brushes.Black, gx1, yy - 14)
                                        g3.DrawString("-", fnt, Brushes.Black, gx1, yy - 4)
                                        gx1 = gx1 + 14
                                    ElseIf st1.Substring(a, 1) = "^" Then
                                        g3.DrawString("2", fntt, Brushes.Black, gx1 + 4, yy - 12)
                                        gx1 = gx1 + 10
                                    ElseIf st1.Substring(a, 1) >= "a" And st1.Substring(a, 1) <= "z" Then
                                        g3.DrawString(st1.Substring(a, 1), fntcc, Brushes.Black, gx1, yy - 12 - 5 + 2)
                                        gx1 = gx1 + 14
                                    Else
                                        g3.DrawString(st1.Substring(a, 1), fnt, Brushes.Black, gx1, yy - 12)
                                        gx1 = gx1 + 14
                                    End If
                                    If gx2 = 6 Then
                                        If st1.Substring(a, 1) = "+" Or st1.Substring(a, 1) = "-" Then
                                            gx5 = gx1 + 5 - 14
                                        End If
                                    End If
                                Next
                                If gx2 = 6 Then
                                    gx4 = gx1 + 5
                                    If gx4 > gx5 And gx5 > 0 Then
                                        g3.DrawLine(pen1b, gx3, yy - 11, gx5, yy - 11)
                                    Else
                                        g3.DrawLine(pen1b, gx3, yy - 11, gx4, yy - 11)
                                    End If
                                End If
                                For a = 0 To st2.Length - 1
                                    If st2.Substring(a, 1) >= "a" And st2.Substring(a, 1) <= "z" Then
                                        g3.DrawString(st2.Substring(a, 1), fntcc, Brushes.Black, xx + sx + 5 + gxLen + gx6 + (15 * a), 23 + yy - 12 - 5 + 2)
                                    ElseIf st2.Substring(a, 1) = "^" Then
                                        g3.DrawString("2", fntt, Brushes.Black, xx + sx + 5 + gxLen + gx6 + (15 * a), 23 + yy - 12 + 2)
                                    Else
                                        g3.DrawString(st2.Substring(a, 1), fnt, Brushes.Black, xx + sx + 5 + gxLen + gx6 + (15 * a), 23 + yy - 12)
                                    End If
                                Next
                                gx4 = (st1.ToString.Length * 14) + 5
                                g3.DrawLine(pen1b, xx + sx + 5, 25 + yy - 12, xx + sx + gx4 + 7 + gx2, 25 + yy - 12)
                                sx = sx + gx4 + 7 + 5 + gx2 - 5
                                xp = xp + st1.ToString.Length + 1
                            End If
                        End If
                    End If
                Else
                    g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + sx, yy)
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        sx = sx + 14
                        xp = xp + 1
                    Else
                        If Strings.Left(st, 1) = "°" Then
                            sx = sx + 12
                        Else
                            sx = sx + 14 * 2
                        End If
                        xp = xp + 2
                    End If
                End If
            End If

            ' Same wrapping and trailing-punctuation rule as gyou2, applied to the answer rows.
            If xp >= su * 2 Or sx > 27 * su Then
                If (Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡") Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + sx, yy)
                    st += " "
                    st = st.Remove(0, 1)
                End If
                xp2 = sx
                xp = 0
                yy = yy + sy
                sx = 0
            End If
            st = st.Remove(0, 1)
        Next
        g2.Dispose()
        img2.Dispose()
    End Sub

    ''' <summary>
    ''' Prepares a new problem. It whitens img and img3 over the sizes of PictureBox1 and
    ''' PictureBox3, reattaches them, and resets entries 1 to 20 of the per-problem arrays; index 0
    ''' is not touched. Every monN calls it first. It is the only place img3 is cleared, so answers
    ''' drawn by Button7 stay until the next problem is built.
    ''' </summary>
    Public Sub syoki()
        g.FillRectangle(Brushes.White, 0, 0, PictureBox1.Width, PictureBox1.Height)
        PictureBox1.Image = img
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3

        ' Clears the lines, answers and positions of the previous problem, so a problem with fewer
        ' lines or blanks leaves those slots empty. Button7 relies on that to skip unused blanks.
        For i = 1 To 20
            monst(i) = ""
        Next
        For i = 1 To 20
            mkota(i) = ""
            stkota(i) = ""
        Next
        For i = 1 To 20
            itist(i) = 0
            miti(i) = 0
        Next
    End Sub

    ''' <summary>
    ''' Problem 1: the square of a two-digit number ending in 5. shou holds the question lines with
    ''' numbered blanks, stkota the same lines filled in, and mkota(i) the answer to blank (i). Each
    ''' shou line is drawn at a y offset that miti repeats afterwards.
    ''' </summary>
    Public Sub mon1()
        Dim shou(20) As String
        Call syoki()

        shou(1) = "　1の位が5で2桁の数の2乗は，10の位の数とその数に1を加えた数の積の(　(1)　)倍に25を加えた数であることを次のように証明した。(1)から(5)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        shou(2) = "　証明"
        shou(3) = "　aを1～9の整数とすると，1の位が5で2桁の数は(  (2)  )と表すことができる。"
        shou(4) = "　　(     (3)     )=(　　　(4)　　　)"
        shou(5) = "　　　　　　　　　 =(　　　(5)　　　)"
        shou(6) = "　よって，1の位が5で2桁の数の2乗は，10の位の数とその数に1を加えた数の積の(　(1)　)倍に25を加えた数である。"
        ' shou(20) states the problem without blanks. It is not drawn here but is copied into
        ' monst(20) with the other lines.
        shou(20) = "　1の位が5で2桁の数の2乗は，10の位の数とその数に1を加えた数の積の100倍に25を加えた数であることを証明しなさい。"

        stkota(1) = "　1の位が5で2桁の数の2乗は，10の位の数とその数に1を加えた数の積の100倍に25を加えた数であることを次のように証明した。(1)から(5)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "　証明"
        stkota(3) = "　aを1～9の整数とすると，1の位が5で2桁の数は10a+5と表すことができる。"
        stkota(4) = "　　(10a+5)^=100a^+100a+25"
        stkota(5) = "　　 　　　 =100a(a+1)+25"
        stkota(6) = "　よって，1の位が5で2桁の数の2乗は，10の位の数とその数に1を加えた数の積の100倍に25を加えた数である。"

        ' These strings use the same markup, so gyou23 draws "(10a+5)^" with a small raised 2.
        mkota(1) = "100"
        mkota(2) = "10a+5"
        mkota(3) = "(10a+5)^"
        mkota(4) = "100a^+100a+25"
        mkota(5) = "100a(a+1)+25"

        ' Answers 1 to 3 go on row 0 at x 0, 300 and 600, and 4 and 5 on row 1 at x 0 and 300;
        ' 1300 decodes to row 1, x 300.
        itist(1) = 0
        itist(2) = 300
        itist(3) = 600
        itist(4) = 1000
        itist(5) = 1300

        ' monst takes all 20 entries, including the empty ones and shou(20).
        For i = 1 To 20
            monst(i) = shou(i)
        Next

        ' The 問 label is drawn at x 0 with su 5; the question lines start at x 20. The first line
        ' gets 140 px, room for three wrapped lines, before 証明 at y 140.
        Call gyou2(0, 0, "問", 5)
        Call gyou2(20, 0, shou(1), 45)
        Call gyou2(20, 140, shou(2), 44)
        Call gyou2(20, 180, shou(3), 44)
        Call gyou2(20, 220, shou(4), 44)
        Call gyou2(20, 260, shou(5), 44)
        Call gyou2(20, 300, shou(6), 44)

        ' miti(i) is the y passed to gyou2 for shou(i); it has to change with those calls, since
        ' Button8 copies it out as the line positions.
        miti(1) = 0
        miti(2) = 140
        miti(3) = 180
        miti(4) = 220
        miti(5) = 260
        miti(6) = 300

        ' Reattaches img so PictureBox1 shows the lines just drawn.
        PictureBox1.Image = img

    End Sub

    ''' <summary>
    ''' Problem 2: the product of two-digit numbers with equal tens digits whose units digits sum to
    ''' 10. It follows the mon1 sequence with seven lines and five blanks.
    ''' </summary>
    Public Sub mon2()
        Dim shou(20) As String
        Call syoki()

        shou(1) = "　10の位が等しく，10の位と1の位の和が10の2桁の数の積は，10の位の数とその数に1を加えた数の積の100倍に1の位の数の積を加えた数であることを次のように証明した。(1)から(5)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        shou(2) = "　証明"
        shou(3) = "　aを1～9の整数，bとcを0～9の整数とすると，2つの数は10a+bと(  (1)  )と表すことができ，(　(2)　)=10となる。"
        shou(4) = "　　(10a+b)(   (1)   )=(　　　(3)　　　)"
        shou(5) = "　　　　　　　　　    =(　　　(4)　　　)"
        shou(6) = "　　　　　　　　　    =(　　　(5)　　　)"
        shou(7) = "　よって，10の位が等しく，10の位と1の位の和が10の2桁の数の積は，10の位の数とその数に1を加えた数の積の100倍に1の位の数の積を加えた数である。"
        shou(20) = "　10の位が等しく，10の位と1の位の和が10の2桁の数の積は，10の位の数とその数に1を加えた数の積の100倍に1の位の数の積を加えた数であることを証明しなさい。"

        stkota(1) = "　10の位が等しく，10の位と1の位の和が10の2桁の数の積は，10の位の数とその数に1を加えた数の積の100倍に1の位の数の積を加えた数であることを次のように証明した。(1)から(5)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "　証明"
        stkota(3) = "　aを1～9の整数，bとcを0～9の整数とすると，2つの数は10a+bと10a+cと表すことができ，b+c=10となる。"
        stkota(4) = "　　(10a+b)(10a+c)=100a^+10(b+c)a+bc"
        stkota(5) = "　　 　　　       =100a^+100a+bc"
        stkota(6) = "　　 　　　       =100a(a+1)+bc"
        stkota(7) = "　よって，10の位が等しく，10の位と1の位の和が10の2桁の数の積は，10の位の数とその数に1を加えた数の積の100倍に1の位の数の積を加えた数である。"

        mkota(1) = "10a+c"
        mkota(2) = "b+c"
        mkota(3) = "100a^+10(b+c)a+bc"
        mkota(4) = "100a^+100a+bc"
        mkota(5) = "100a(a+1)+bc"

        itist(1) = 0
        itist(2) = 300
        itist(3) = 600
        itist(4) = 1000
        itist(5) = 1300
        For i = 1 To 20
            monst(i) = shou(i)
        Next

        Call gyou2(0, 0, "問", 5)
        Call gyou2(20, 0, shou(1), 45)
        Call gyou2(20, 140, shou(2), 44)
        Call gyou2(20, 180, shou(3), 44)
        ' shou(3) gets 80 px (y 180 to 260), room for two wrapped lines, and miti(4) below follows
        ' the same gap.
        Call gyou2(20, 260, shou(4), 44)
        Call gyou2(20, 300, shou(5), 44)
        Call gyou2(20, 340, shou(6), 44)
        Call gyou2(20, 380, shou(7), 44)

        miti(1) = 0
        miti(2) = 140
        miti(3) = 180
        miti(4) = 260
        miti(5) = 300
        miti(6) = 340
        miti(7) = 380

        PictureBox1.Image = img

    End Sub

    ''' <summary>
    ''' Problem 3: two-digit numbers with equal units digits whose tens digits sum to 10. Its lines,
    ''' answer rows and y offsets are laid out exactly like mon2.
    ''' </summary>
    Public Sub mon3()
        Dim shou(20) As String
        Call syoki()

        shou(1) = "　10の位の和が10で，1の位が等しい2桁の数の積は，10の位の数の積と1の位の数の和に1の位の2乗を加えた数であることを次のように証明した。(1)から(5)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        shou(2) = "　証明"
        shou(3) = "　aとbを1～9の整数，cを0～9の整数とすると，2つの数は10a+cと(  (1)  )と表すことができ，(　(2)　)=10となる。"
        shou(4) = "　　(10a+c)(   (1)   )=(　　　(3)　　　)"
        shou(5) = "　　　　　　　　　    =(　　　(4)　　　)"
        shou(6) = "　　　　　　　　　    =(　　　(5)　　　)"
        shou(7) = "　よって，10の位の和が10で，1の位が等しい2桁の数の積は，10の位の数の積と1の位の数の和に1の位の2乗を加えた数である。"
        shou(20) = "　10の位の和が10で，1の位が等しい2桁の数の積は，10の位の数の積と1の位の数の和に1の位の2乗を加えた数であることを証明しなさい。"

        stkota(1) = "　10の位の和が10で，1の位が等しい2桁の数の積は，10の位の数の積と1の位の数の和に1の位の2乗を加えた数であることを次のように証明した。(1)から(5)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "　証明"
        stkota(3) = "　aとbを1～9の整数，cを0～9の整数とすると，2つの数は10a+cと10b+cと表すことができ，a+b=10となる。"
        stkota(4) = "　　(10a+c)(10b+c)=100ab+10(a+b)c+c^"
        stkota(5) = "　　 　　　       =100ab+100c+c^"
        stkota(6) = "　　 　　　       =100(ab+c)+c^"
        stkota(7) = "　よって，10の位の和が10で，1の位が等しい2桁の数の積は，10の位の数の積と1の位の数の和に1の位の2乗を加えた数である。"

        mkota(1) = "10b+c"
        mkota(2) = "a+b"
        mkota(3) = "100ab+10(a+b)c+c^"
        mkota(4) = "100ab+100c+c^"
        mkota(5) = "100(ab+c)+c^"

        itist(1) = 0
        itist(2) = 300
        itist(3) = 600
        itist(4) = 1000
        itist(5) = 1300
        For i = 1 To 20
            monst(i) = shou(i)
        Next

        Call gyou2(0, 0, "問", 5)
        Call gyou2(20, 0, shou(1), 45)
        Call gyou2(20, 140, shou(2), 44)
        Call gyou2(20, 180, shou(3), 44)
        Call gyou2(20, 260, shou(4), 44)
        Call gyou2(20, 300, shou(5), 44)
        Call gyou2(20, 340, shou(6), 44)
        Call gyou2(20, 380, shou(7), 44)

        miti(1) = 0
        miti(2) = 140
        miti(3) = 180
        miti(4) = 260
        miti(5) = 300
        miti(6) = 340
        miti(7) = 380

        PictureBox1.Image = img

    End Sub

    ''' <summary>
    ''' Problem 4: the sum of two consecutive odd numbers is a multiple of 4, with seven blanks. Its
    ''' shorter opening line leaves only 80 px before 証明 at y 80, and each later line gets 40 px.
    ''' </summary>
    Public Sub mon4()
        Dim shou(20) As String
        Call syoki()

        shou(1) = "　連続する2つの奇数の和は4の倍数になることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        shou(2) = "証明"
        shou(3) = "　nを整数とすると，連続する2つの奇数は，2n+1，(　(1)　)とおける。"
        shou(4) = "　　この2数の和は"
        shou(5) = "　　　(2n+1)+((　(1)　))=2n+1+(　(1)　)"
        shou(6) = "　　　　　　　　　　　　=(　(2)　)"
        shou(7) = "　　　　　　　　　　　　=(　(3)　)"
        shou(8) = "  (　(4)　)は(　(5)　)なので，(　(3)　)は(　(6)　)である。"
        shou(9) = "  よって，(　　　　(7)　　　　)は4の倍数になる。"
        shou(20) = "　連続する2つの奇数の和は4の倍数になることを証明しなさい。"

        stkota(1) = "　連続する2つの奇数の和は4の倍数になることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "証明"
        stkota(3) = "　nを整数とすると，連続する2つの奇数は，2n+1，2n+3とおける。"
        stkota(4) = "　　この2数の和は"
        stkota(5) = "　　　(2n+1)+(2n+3)=2n+1+2n+3"
        stkota(6) = "　　　　　　　　   =4n+4"
        stkota(7) = "　　　　　　　　　 =4(n+1)"
        stkota(8) = "  (n+1)は整数なので，4(n+1)は4の倍数である。"
        stkota(9) = "  よって，連続する2つの奇数の和は4の倍数になる。"

        mkota(1) = "2n+3"
        mkota(2) = "4n+4"
        mkota(3) = "4(n+1)"
        mkota(4) = "(n+1)"
        mkota(5) = "整数"
        mkota(6) = "4の倍数"
        mkota(7) = "連続する2つの奇数の和"
        ' Answer rows: x 0, 350 and 700 on row 0; x 0, 350 and 700 on row 1 (1000 to 1700); and
        ' 2000, x 0 on row 2, where the long worded answer (7) has the whole row.
        itist(1) = 0
        itist(2) = 350
        itist(3) = 700
        itist(4) = 1000
        itist(5) = 1350
        itist(6) = 1700
        itist(7) = 2000
        For i = 1 To 20
            monst(i) = shou(i)
        Next

        Call gyou2(0, 0, "問", 5)
        Call gyou2(20, 0, shou(1), 45)
        Call gyou2(20, 80, shou(2), 44)
        Call gyou2(20, 120, shou(3), 44)
        Call gyou2(20, 160, shou(4), 44)
        Call gyou2(20, 200, shou(5), 44)
        Call gyou2(20, 240, shou(6), 44)
        Call gyou2(20, 280, shou(7), 44)
        Call gyou2(20, 320, shou(8), 44)
        Call gyou2(20, 360, shou(9), 44)

        miti(1) = 0
        miti(2) = 80
        miti(3) = 120
        miti(4) = 160
        miti(5) = 200
        miti(6) = 240
        miti(7) = 280
        miti(8) = 320
        miti(9) = 360

        PictureBox1.Image = img

    End Sub

    ''' <summary>
    ''' Problem 5: the product of consecutive odd numbers plus 1 is a multiple of 4. It has eight
    ''' lines and the same answer layout as mon4.
    ''' </summary>
    Public Sub mon5()
        Dim shou(20) As String
        Call syoki()

        shou(1) = "　連続する奇数の積に1を加えた数は，4の倍数になることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        shou(2) = "証明"
        shou(3) = "　nを整数とすると，連続する2つの奇数は，2n-1，(　(1)　)とおける。"
        shou(4) = "　　連続する奇数の積に1を加えた数は"
        shou(5) = "　　　(2n-1)((　(1)　))+1=(　  (2)  　)"
        shou(6) = "　　　　　　　　　　 　　=(　(3)　)"
        shou(7) = "  nは整数なので(　(4)　)も(　(5)　)であり，(　(3)　)は(　(6)　)である。"
        shou(8) = "  よって，(　　　　(7)　　　　)は4の倍数になる。"
        shou(20) = "　連続する奇数の積に1を加えた数は，4の倍数になることを証明しなさい。"

        stkota(1) = "　連続する奇数の積に1を加えた数は，4の倍数になることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "証明"
        stkota(3) = "　nを整数とすると，連続する2つの奇数は，2n-1，2n+1とおける。"
        stkota(4) = "　　連続する奇数の積に1を加えた数は"
        stkota(5) = "　　　(2n-1)(2n+1)+1=4n^-1+1"
        stkota(6) = "　　　　　　　　　　=4n^"
        stkota(7) = "  nは整数なのでn^も整数であり，4n^は4の倍数である。"
        stkota(8) = "  よって，連続する奇数の積に1を加えた数は4の倍数になる。"

        mkota(1) = "2n+1"
        mkota(2) = "4n^-1+1"
        mkota(3) = "4n^"
        mkota(4) = "n^"
        mkota(5) = "整数"
        mkota(6) = "4の倍数"
        mkota(7) = "連続する奇数の積に1加えた数"
        itist(1) = 0
        itist(2) = 350
        itist(3) = 700
        itist(4) = 1000
        itist(5) = 1350
        itist(6) = 1700
        itist(7) = 2000
        For i = 1 To 20
            monst(i) = shou(i)
        Next

        Call gyou2(0, 0, "問", 5)
        Call gyou2(20, 0, shou(1), 45)
        Call gyou2(20, 80, shou(2), 44)
        Call gyou2(20, 120, shou(3), 44)
        Call gyou2(20, 160, shou(4), 44)
        Call gyou2(20, 200, shou(5), 44)
        Call gyou2(20, 240, shou(6), 44)
        Call gyou2(20, 280, shou(7), 44)
        Call gyou2(20, 320, shou(8), 44)

        miti(1) = 0
        miti(2) = 80
        miti(3) = 120
        miti(4) = 160
        miti(5) = 200
        miti(6) = 240
        miti(7) = 280
        miti(8) = 320

        PictureBox1.Image = img

    End Sub

    ''' <summary>
    ''' Problem 6: the product of consecutive odd numbers plus 1 is the square of the even number
    ''' between them. Six blanks; itist(6) = 2000 leaves row 1 with two answers and puts the long
    ''' worded answer (6) alone on row 2.
    ''' </summary>
    Public Sub mon6()
        Dim shou(20) As String
        Call syoki()

        shou(1) = "　連続する奇数の積に1を加えた数は，連続する奇数の間の偶数の2乗になることを次のように証明した。(1)から(6)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        shou(2) = "証明"
        shou(3) = "　nを整数とすると，連続する2つの奇数は，2n-1，(　(1)　)とおける。"
        shou(4) = "　　連続する奇数の積に1を加えた数は"
        shou(5) = "　　　(2n-1)((　(1)　))+1=(　  (2)  　)"
        shou(6) = "　　　　　　　　　　　 　=(　(3)　)"
        shou(7) = "  ( (4) )は連続する奇数の間の(　(5)　)を表している。"
        shou(8) = "  よって，連続する奇数の積に1を加えた数は，(　　　　　(6)　　　　　)になる。"
        shou(20) = "　連続する奇数の積に1を加えた数は，連続する奇数の間の偶数の2乗になることを証明しなさい。"

        stkota(1) = "　連続する奇数の積に1を加えた数は，連続する奇数の間の偶数の2乗になることを次のように証明した。(1)から(6)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "証明"
        stkota(3) = "　nを整数とすると，連続する2つの奇数は，2n-1，2n+1とおける。"
        stkota(4) = "　　連続する奇数の積に1を加えた数は"
        stkota(5) = "　　　(2n-1)(2n+1)+1=4n^-1+1"
        stkota(6) = "　　　　　　　　　　=(2n)^"
        stkota(7) = "  2nは連続する奇数の間の偶数を表している。"
        stkota(8) = "  よって，連続する奇数の積に1を加えた数は，連続する奇数の間の偶数の2乗になる。"

        mkota(1) = "2n+1"
        mkota(2) = "4n^-1+1"
        mkota(3) = "(2n)^"
        mkota(4) = "2n"
        mkota(5) = "偶数"
        mkota(6) = "連続する奇数の間の偶数の2乗"
        itist(1) = 0
        itist(2) = 350
        itist(3) = 700
        itist(4) = 1000
        itist(5) = 1350
        itist(6) = 2000
        For i = 1 To 20
            monst(i) = shou(i)
        Next

        Call gyou2(0, 0, "問", 5)
        Call gyou2(20, 0, shou(1), 45)
        Call gyou2(20, 80, shou(2), 44)
        Call gyou2(20, 120, shou(3), 44)
        Call gyou2(20, 160, shou(4), 44)
        Call gyou2(20, 200, shou(5), 44)
        Call gyou2(20, 240, shou(6), 44)
        Call gyou2(20, 280, shou(7), 44)
        Call gyou2(20, 320, shou(8), 44)

        miti(1) = 0
        miti(2) = 80
        miti(3) = 120
        miti(4) = 160
        miti(5) = 200
        miti(6) = 240
        miti(7) = 280
        miti(8) = 320

        PictureBox1.Image = img

    End Sub

    ''' <summary>
    ''' Problem 7: odd A squared, plus the odd number before A, plus the even number 3 above A,
    ''' equals the square of the even number after A. The opening line gets 120 px and shou(3) gets
    ''' 80 px (160 to 240), and miti mirrors both gaps.
    ''' </summary>
    Public Sub mon7()
        Dim shou(20) As String
        Call syoki()

        shou(1) = "　奇数Ａの2乗とＡのすぐ前の奇数とＡより3大きい偶数の和は，Ａより1大きい偶数の2乗になることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        shou(2) = "証明"
        shou(3) = "　nを整数とすると，Ａの奇数は2n+1，Ａのすぐ前の奇数は(  (1)  )，Ａより3大きい偶数は(  (2)  )とおける。"
        shou(4) = "　　奇数Ａの2乗とＡのすぐ前の奇数とＡより3大きい偶数の和は"
        shou(5) = "　　　(2n+1)^+((  (1)  ))+((  (2)  ))=(　      (3)　       )"
        shou(6) = "　　　　　　　　　                   =(　  (4)  　)"
        shou(7) = "　　　　　　　　　　                 =(　(5)　)"
        shou(8) = "  (　(5)　)は2n+1より1大きい(　(6)　)である。"
        shou(9) = "  よって，奇数Ａの2乗とＡのすぐ前の奇数とＡより3大きい偶数の和は，Ａ(　　(7)　　)になる。"
        shou(20) = "　奇数Ａの2乗とＡのすぐ前の奇数とＡより3大きい偶数の和は，Ａより1大きい偶数の2乗になることを証明しなさい。"

        stkota(1) = "　奇数Ａの2乗とＡのすぐ前の奇数とＡより3大きい偶数の和は，Ａより1つ大きい偶数の2乗になることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "証明"
        stkota(3) = "　nを整数とすると，Ａの奇数は2n+1，Ａのすぐ前の奇数は2n-1，Ａより3大きい偶数は2n+4とおける。"
        stkota(4) = "　　奇数Ａの2乗とＡのすぐ前の奇数とＡより3大きい偶数の和は"
        stkota(5) = "　　　(2n+1)^+(2n-1)+(2n+4)=4n^+4n+1+4n+3"
        stkota(6) = "　　　　　　　　　       　=4n^+8n+4"
        stkota(7) = "　　　　　　　　　　       =(2n+2)^"
        stkota(8) = "  2n+2は2n+1より1大きい偶数である。"
        stkota(9) = "  よって，奇数Ａの2乗とＡのすぐ前の奇数とＡより3大きい偶数の和は，Ａより1大きい偶数の2乗になる。"

        mkota(1) = "2n-1"
        mkota(2) = "2n+4"
        ' This answer is the longest in the set. At row 0, x 700, gyou23 places it to the right of
        ' answers (1) and (2).
        mkota(3) = "4n^+4n+1+2n-1+2n+4"
        mkota(4) = "4n^+8n+4"
        mkota(5) = "(2n+2)^"
        mkota(6) = "偶数"
        mkota(7) = "より1大きい偶数の2乗"
        itist(1) = 0
        itist(2) = 350
        itist(3) = 700
        itist(4) = 1000
        itist(5) = 1350
        itist(6) = 1700
        itist(7) = 2000
        For i = 1 To 20
            monst(i) = shou(i)
        Next

        Call gyou2(0, 0, "問", 5)
        Call gyou2(20, 0, shou(1), 45)
        Call gyou2(20, 120, shou(2), 44)
        Call gyou2(20, 160, shou(3), 44)
        Call gyou2(20, 240, shou(4), 44)
        Call gyou2(20, 280, shou(5), 44)
        Call gyou2(20, 320, shou(6), 44)
        Call gyou2(20, 360, shou(7), 44)
        Call gyou2(20, 400, shou(8), 44)
        Call gyou2(20, 440, shou(9), 44)

        miti(1) = 0
        miti(2) = 120
        miti(3) = 160
        miti(4) = 240
        miti(5) = 280
        miti(6) = 320
        miti(7) = 360
        miti(8) = 400
        miti(9) = 440

        PictureBox1.Image = img

    End Sub

    ''' <summary>
    ''' Problem 8: for three consecutive integers, the largest times the smallest plus 1 is the
    ''' square of the middle one. Six blanks, with the long answer (6) alone on row 2 as in mon6.
    ''' </summary>
    Public Sub mon8()
        Dim shou(20) As String
        Call syoki()

        shou(1) = "　連続する3つの整数があるとき，最も大きい整数と最も小さい整数の積に1加えると真ん中の整数の2乗になることを次のように証明した。(1)から(6)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        shou(2) = "証明"
        shou(3) = "　真ん中の整数をnとすると，最も大きい数は(　(1)　)，最も小さい数は(　(2)　)とおける。"
        shou(4) = "　　最も大きい整数と最も小さい整数の積に1加えた数は"
        shou(5) = "　　　((  (1)  ))((  (2)  ))+1=(　      (3)　       )"
        shou(6) = "　　　　　　　　　            =(　  (4)  　)"
        shou(7) = "  (　(4)　)は，連続する3つの整数の(　　(5)　　)である。"
        shou(8) = "　連続する3つの整数があるとき，(　　　　　(6)　　　　　)に1加えると真ん中の整数の2乗になる。"
        shou(20) = "　連続する3つの整数があるとき，最も大きい整数と最も小さい整数の積に1加えると真ん中の整数の2乗になることを証明しなさい。"

        stkota(1) = "　連続する3つの整数があるとき，最も大きい整数と最も小さい整数の積に1加えると真ん中の整数の2乗になることを次のように証明した。(1)から(6)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "証明"
        stkota(3) = "　真ん中の整数をnとすると，最も大きい数はn+1，最も小さい数はn-1とおける。"
        stkota(4) = "　　最も大きい整数と最も小さい整数の積に1加えた数は"
        stkota(5) = "　　　(n+1)(n-1)+1=n^-1+1"
        stkota(6) = "　　　　　　      =n^"
        stkota(7) = "  n^は，連続する3つの整数の真ん中の整数の2乗である。"
        stkota(8) = "　連続する3つの整数があるとき，最も大きい整数と最も小さい整数の積に1加えると真ん中の整数の2乗になる。"

        mkota(1) = "n+1"
        mkota(2) = "n-1"
        mkota(3) = "n^-1+1"
        mkota(4) = "n^"
        mkota(5) = "真ん中の整数の2乗"
        mkota(6) = "最も大きい整数と最も小さい整数の積"
        itist(1) = 0
        itist(2) = 350
        itist(3) = 700
        itist(4) = 1000
        itist(5) = 1350
        itist(6) = 2000
        For i = 1 To 20
            monst(i) = shou(i)
        Next

        Call gyou2(0, 0, "問", 5)
        Call gyou2(20, 0, shou(1), 45)
        Call gyou2(20, 120, shou(2), 44)
        Call gyou2(20, 160, shou(3), 44)
        Call gyou2(20, 200, shou(4), 44)
        Call gyou2(20, 240, shou(5), 44)
        Call gyou2(20, 280, shou(6), 44)
        Call gyou2(20, 320, shou(7), 44)
        Call gyou2(20, 360, shou(8), 44)

        miti(1) = 0
        miti(2) = 120
        miti(3) = 160
        miti(4) = 200
        miti(5) = 240
        miti(6) = 280
        miti(7) = 320
        miti(8) = 360

        PictureBox1.Image = img

    End Sub

    ''' <summary>
    ''' Problem 9: a number leaving remainder 2 mod 6 times one leaving remainder 3 mod 6 is a
    ''' multiple of 6. itist(5) is 1300 rather than 1350, so answer (5) starts 50 px further left on
    ''' row 1.
    ''' </summary>
    Public Sub mon9()
        Dim shou(20) As String
        Call syoki()

        shou(1) = "　6で割ると2余る数と6で割ると3余る数の積は6の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        shou(2) = "証明"
        shou(3) = "　m,nを整数とすると，6で割ると2余る数は(　(1)　)，6で割ると3余る数は(　(2)　)とおける。"
        shou(4) = "　　((　(1)　))((　(2)　))=(　　　　(3)　　　　)"
        shou(5) = "　　　　　　　　　　　  　=(　　　　(4)　　　　)"
        shou(6) = "　(　　　(5)　　　)は(　(6)　)だから，(　　　　(4)　　　　)は6の倍数"
        shou(7) = "　したがって，6で割ると2余る数と6で割ると3余る数の積は(　　(7)　　)である。"
        shou(20) = "　6で割ると2余る数と6で割ると3余る数の積は6の倍数であることを証明しなさい。"

        stkota(1) = "　6で割ると2余る数と6で割ると3余る数の積は6の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "証明"
        stkota(3) = "　m,nを整数とすると，6で割ると2余る数は6m+2，6で割ると3余る数は6n+3とおける。"
        stkota(4) = "　　(6m+2)(6n+3)=36mn+18m+12n+6"
        stkota(5) = "　　　　　　　 　=6(6mn+3m+2n+1)"
        stkota(6) = "　(6mn+3m+2n+1)は整数だから，6(6mn+3m+2n+1)は6の倍数である。"
        stkota(7) = "　したがって，6で割ると2余る数と6で割ると3余る数の積は6の倍数である。"

        mkota(1) = "6m+2"
        mkota(2) = "6n+3"
        mkota(3) = "36mn+18m+12n+6"
        mkota(4) = "6(6mn+3m+2n+1)"
        mkota(5) = "(6mn+3m+2n+1)"
        mkota(6) = "整数"
        mkota(7) = "6の倍数"
        itist(1) = 0
        itist(2) = 350
        itist(3) = 700
        itist(4) = 1000
        itist(5) = 1300
        itist(6) = 1700
        itist(7) = 2000
        For i = 1 To 20
            monst(i) = shou(i)
        Next

        Call gyou2(0, 0, "問", 5)
        Call gyou2(20, 0, shou(1), 45)
        Call gyou2(20, 100, shou(2), 44)
        Call gyou2(20, 140, shou(3), 44)
        Call gyou2(20, 180, shou(4), 44)
        Call gyou2(20, 220, shou(5), 44)
        Call gyou2(20, 260, shou(6), 44)
        Call gyou2(20, 300, shou(7), 44)

        miti(1) = 0
        miti(2) = 100
        miti(3) = 140
        miti(4) = 180
        miti(5) = 220
        miti(6) = 260
        miti(7) = 300

        PictureBox1.Image = img

    End Sub

    ''' <summary>
    ''' Problem 10: the difference of the squares of consecutive odd numbers is a multiple of 8. It
    ''' has eight lines starting from y 100 after the opening line.
    ''' </summary>
    Public Sub mon10()
        Dim shou(20) As String
        Call syoki()

        shou(1) = "　連続する奇数で，大きい奇数の2乗と小さい奇数の2乗の差は8の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        shou(2) = "証明"
        shou(3) = "　nを整数とすると，大きい奇数は2n+1，小さい奇数は( (1) )と表すことができる。"
        shou(4) = "　大きい奇数の2乗と小さい奇数の2乗の差は，"
        shou(5) = "　　(2n+1)^-(( (1) ))^=(4n^+4n+1)-(  (2)  )"
        shou(6) = "      　           =(  (3)  )"
        shou(7) = "　( (4) )は(  (5)  )だから，(  (3)  )は(  (6)  )である。"
        shou(8) = "　したがって，連続する奇数で，(         (7)        )は8の倍数である。"
        shou(20) = "　連続する奇数で，大きい奇数の2乗と小さい奇数の2乗の差は8の倍数であることを証明しなさい。"

        stkota(1) = "　連続する奇数で，大きい奇数の2乗と小さい奇数の2乗の差は8の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "証明"
        stkota(3) = "　nを整数とすると，大きい奇数は2n+1，小さい奇数は2n-1と表すことができる。"
        stkota(4) = "　大きい奇数の2乗と小さい奇数の2乗の差は，"
        stkota(5) = "　　(2n+1)^-(2n-1)^=(4n^+4n+1)-(4n^-4n+1)"
        stkota(6) = "      　           =8n"
        stkota(7) = "　nは整数だから，8nは8の倍数である。"
        stkota(8) = "　したがって，連続する奇数で，大きい奇数の2乗と小さい奇数の2乗の差は8の倍数である。"

        mkota(1) = "2n-1"
        mkota(2) = "4n^-4n+1"
        mkota(3) = "8n"
        mkota(4) = "n"
        mkota(5) = "整数"
        mkota(6) = "8の倍数"
        mkota(7) = "大きい奇数の2乗と小さい奇数の2乗の差"
        itist(1) = 0
        itist(2) = 350
        itist(3) = 700
        itist(4) = 1000
        itist(5) = 1350
        itist(6) = 1700
        itist(7) = 2000
        For i = 1 To 20
            monst(i) = shou(i)
        Next

        Call gyou2(0, 0, "問", 5)
        Call gyou2(20, 0, shou(1), 45)
        Call gyou2(20, 100, shou(2), 44)
        Call gyou2(20, 140, shou(3), 44)
        Call gyou2(20, 180, shou(4), 44)
        Call gyou2(20, 220, shou(5), 44)
        Call gyou2(20, 260, shou(6), 44)
        Call gyou2(20, 300, shou(7), 44)
        Call gyou2(20, 340, shou(8), 44)

        miti(1) = 0
        miti(2) = 100
        miti(3) = 140
        miti(4) = 180
        miti(5) = 220
        miti(6) = 260
        miti(7) = 300
        miti(8) = 340

        PictureBox1.Image = img

    End Sub

    ''' <summary>
    ''' Problem 11: a difference of products of four consecutive odd numbers is a multiple of 8.
    ''' monst is copied before itist is set; the order does not matter because only gyou2 below
    ''' reads what is drawn.
    ''' </summary>
    Public Sub mon11()
        Dim shou(20) As String
        Call syoki()

        shou(1) = "　連続する4つの奇数で，最も大きい奇数と2番目に小さい奇数の積と最も小さい奇数と2番目に大きい奇数の積との差は8の倍数になることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        shou(2) = "証明"
        shou(3) = "　nを整数とすると，連続した4つの奇数は小さい方から(  (1)  ),2n-1,(  (2)  ),(  (3)  )とおける。"
        shou(4) = "　最も大きい奇数と2番目に小さい奇数の積と最も小さい奇数と2番目に大きい奇数の積との差は"
        shou(5) = "　　　((  (3)  ))(2n-1)-((  (1)  ))((  (2)  ))=((  (4)  ))-((  (5)  ))"
        shou(6) = "        　                                    =(  (6)  )"
        shou(7) = "　nは整数だから，(  (6)  )は(  (7)  )である。"
        shou(8) = "　したがって，連続する4つの奇数で，最も大きい奇数と2番目に小さい奇数の積と最も小さい奇数と2番目に大きい奇数の積との差は8の倍数である。"
        shou(20) = "　連続する4つの奇数で，最も大きい奇数と2番目に小さい奇数の積と最も小さい奇数と2番目に大きい奇数の積との差は8の倍数であることを証明しなさい。"

        stkota(1) = "　連続する4つの奇数で，最も大きい奇数と2番目に小さい奇数の積と最も小さい奇数と2番目に大きい奇数の積との差は8の倍数になることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "証明"
        stkota(3) = "　nを整数とすると，連続した4つの奇数は小さい方から2n-3,2n-1,2n+1,2n+3とおける。"
        stkota(4) = "　最も大きい奇数と2番目に小さい奇数の積と最も小さい奇数と2番目に大きい奇数の積との差は"
        stkota(5) = "　　(2n+3)(2n-1)-(2n-3)(2n+1)=(4n^+4n-3)-(4n^-4n-3)"
        stkota(6) = "      　                     =8n"
        stkota(7) = "　nは整数だから，8nは8の倍数である。"
        stkota(8) = "　したがって，連続する4つの奇数で，最も大きい奇数と2番目に小さい奇数の積と最も小さい奇数と2番目に大きい奇数の積との差は8の倍数である。"

        mkota(1) = "2n-3"
        mkota(2) = "2n+1"
        mkota(3) = "2n+3"
        mkota(4) = "4n^+4n-3"
        mkota(5) = "4n^-4n-3"
        mkota(6) = "8n"
        mkota(7) = "8の倍数"
        For i = 1 To 20
            monst(i) = shou(i)
        Next
        itist(1) = 0
        itist(2) = 350
        itist(3) = 700
        itist(4) = 1000
        itist(5) = 1350
        itist(6) = 1700
        itist(7) = 2000

        Call gyou2(0, 0, "問", 5)
        Call gyou2(20, 0, shou(1), 45)
        Call gyou2(20, 120, shou(2), 44)
        Call gyou2(20, 160, shou(3), 44)
        Call gyou2(20, 240, shou(4), 44)
        Call gyou2(20, 280, shou(5), 44)
        Call gyou2(20, 320, shou(6), 44)
        Call gyou2(20, 360, shou(7), 44)
        Call gyou2(20, 400, shou(8), 44)
        miti(1) = 0
        miti(2) = 120
        miti(3) = 160
        miti(4) = 240
        miti(5) = 280
        miti(6) = 320
        miti(7) = 360
        miti(8) = 400
        PictureBox1.Image = img

    End Sub

    ''' <summary>
    ''' Problem 12: the six-odd-number version of problem 11, a multiple of 16. Its layout and
    ''' answer rows match mon11.
    ''' </summary>
    Public Sub mon12()
        Dim shou(20) As String
        Call syoki()

        shou(1) = "　連続する6つの奇数で，最も大きい奇数と3番目に小さい奇数の積と最も小さい奇数と3番目に大きい奇数の積との差は16の倍数になることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        shou(2) = "証明"
        shou(3) = "　nを整数とすると，連続した6つの奇数は小さい方から( (1) ),2n-3,( (2) ),( (3) ),2n+3,( (4) )とおける。"
        shou(4) = "　最も大きい奇数と3番目に小さい奇数の積と最も小さい奇数と3番目に大きい奇数の積との差は"
        shou(5) = "　　　(( (4) ))(( (2) ))-(( (1) ))(( (3) ))=((   (5)   ))-((   (6)   ))"
        shou(6) = "        　                     =(  (7)  )"
        shou(7) = "　nは整数だから，(  (7)  )は16の倍数である。"
        shou(8) = "　したがって，連続する6つの奇数で，最も大きい奇数と3番目に小さい奇数の積と最も小さい奇数と3番目に大きい奇数の積との差は16の倍数である。"
        shou(20) = "　連続する6つの奇数で，最も大きい奇数と3番目に小さい奇数の積と最も小さい奇数と3番目に大きい奇数の積との差は16の倍数であることを証明しなさい。"

        stkota(1) = "　連続する6つの奇数で，最も大きい奇数と3番目に小さい奇数の積と最も小さい奇数と3番目に大きい奇数の積との差は16の倍数になることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "証明"
        stkota(3) = "　nを整数とすると，連続した6つの奇数は小さい方から2n-5,2n-3,2n-1,2n+1,2n+3,2n+5とおける。"
        stkota(4) = "　最も大きい奇数と3番目に小さい奇数の積と最も小さい奇数と3番目に大きい奇数の積との差は"
        stkota(5) = "　　　(2n+5)(2n-1)-(2n-5)(2n+1)=(4n^+8n-5)-(4n^-8n-5)"
        stkota(6) = "        　                     =16n"
        stkota(7) = "　nは整数だから，16nは16の倍数である。"
        stkota(8) = "　したがって，連続する6つの奇数で，最も大きい奇数と3番目に小さい奇数の積と最も小さい奇数と3番目に大きい奇数の積との差は16の倍数である。"

        mkota(1) = "2n-5"
        mkota(2) = "2n-1"
        mkota(3) = "2n+1"
        mkota(4) = "2n+5"
        mkota(5) = "4n^+8n-5"
        mkota(6) = "4n^-8n-5"
        mkota(7) = "16n"
        itist(1) = 0
        itist(2) = 350
        itist(3) = 700
        itist(4) = 1000
        itist(5) = 1350
        itist(6) = 1700
        itist(7) = 2000
        For i = 1 To 20
            monst(i) = shou(i)
        Next

        Call gyou2(0, 0, "問", 5)
        Call gyou2(20, 0, shou(1), 45)
        Call gyou2(20, 120, shou(2), 44)
        Call gyou2(20, 160, shou(3), 44)
        Call gyou2(20, 240, shou(4), 44)
        Call gyou2(20, 280, shou(5), 44)
        Call gyou2(20, 320, shou(6), 44)
        Call gyou2(20, 360, shou(7), 44)
        Call gyou2(20, 400, shou(8), 44)
        miti(1) = 0
        miti(2) = 120
        miti(3) = 160
        miti(4) = 240
        miti(5) = 280
        miti(6) = 320
        miti(7) = 360
        miti(8) = 400

        PictureBox1.Image = img

    End Sub

    ''' <summary>
    ''' Each of these click handlers builds one problem and shows it in PictureBox1. The button
    ''' numbers do not follow the problem numbers.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Call mon1()
    End Sub

    ''' <summary>
    ''' Draws the answers of the current problem into img3 as "(i) answer" at the places packed in
    ''' itist.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click

        ' Only blanks 1 to 8 are read, and an empty mkota entry is skipped.
        For i = 1 To 8
            If mkota(i) <> "" Then
                ' Under 1000 is row 0 at y 0, 1000 to 1999 is row 1 at y 50, and 2000 to 2999 is
                ' row 2 at y 100; 3000 or more matches no case and is not drawn. For example,
                ' itist(5) = 1350 puts "(5) …" at x 350, y 50.
                Select Case itist(i)
                    Case < 1000
                        Call gyou23(itist(i), 0, "(" & i.ToString & ") " & mkota(i), 44)
                    Case 1000 To 1999
                        Call gyou23(itist(i) - 1000, 50, "(" & i.ToString & ") " & mkota(i), 44)
                    Case 2000 To 2999
                        Call gyou23(itist(i) - 2000, 100, "(" & i.ToString & ") " & mkota(i), 44)
                End Select
            End If
        Next
        ' img3 was whitened only by syoki, so pressing again draws the same text over itself.
        PictureBox3.Image = img3
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Call mon2()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Call mon3()
    End Sub


    ''' <summary>
    ''' Button6 builds problem 4, Button5 problem 5 and Button4 problem 6.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Call mon4()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Call mon5()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Call mon6()
    End Sub

    ''' <summary>
    ''' Button12, Button11 and Button10 build problems 7, 8 and 9; Button15, Button14 and Button13
    ''' build 10, 11 and 12.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        Call mon7()
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Call mon8()
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Call mon9()
    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Call mon10()
    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        Call mon11()
    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        Call mon12()
    End Sub

    ''' <summary>
    ''' Builds the three problems chosen in three radio groups and stores them one after another in
    ''' the Public arrays, then reopens the forms that follow.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim bangou(3) As Integer
        ' RadioButton3 to 14, 15 to 26 and 27 to 38 map to problems 1 to 12 for entries 1, 2 and
        ' 3. If several in a group were checked the later If would win; if none is, the entry
        ' stays 0.
        If RadioButton3.Checked = True Then bangou(1) = 1
        If RadioButton4.Checked = True Then bangou(1) = 2
        If RadioButton5.Checked = True Then bangou(1) = 3
        If RadioButton6.Checked = True Then bangou(1) = 4
        If RadioButton7.Checked = True Then bangou(1) = 5
        If RadioButton8.Checked = True Then bangou(1) = 6
        If RadioButton9.Checked = True Then bangou(1) = 7
        If RadioButton10.Checked = True Then bangou(1) = 8
        If RadioButton11.Checked = True Then bangou(1) = 9
        If RadioButton12.Checked = True Then bangou(1) = 10
        If RadioButton13.Checked = True Then bangou(1) = 11
        If RadioButton14.Checked = True Then bangou(1) = 12
        If RadioButton15.Checked = True Then bangou(2) = 1
        If RadioButton16.Checked = True Then bangou(2) = 2
        If RadioButton17.Checked = True Then bangou(2) = 3
        If RadioButton18.Checked = True Then bangou(2) = 4
        If RadioButton19.Checked = True Then bangou(2) = 5
        If RadioButton20.Checked = True Then bangou(2) = 6
        If RadioButton21.Checked = True Then bangou(2) = 7
        If RadioButton22.Checked = True Then bangou(2) = 8
        If RadioButton23.Checked = True Then bangou(2) = 9
        If RadioButton24.Checked = True Then bangou(2) = 10
        If RadioButton25.Checked = True Then bangou(2) = 11
        If RadioButton26.Checked = True Then bangou(2) = 12
        If RadioButton27.Checked = True Then bangou(3) = 1
        If RadioButton28.Checked = True Then bangou(3) = 2
        If RadioButton29.Checked = True Then bangou(3) = 3
        If RadioButton30.Checked = True Then bangou(3) = 4
        If RadioButton31.Checked = True Then bangou(3) = 5
        If RadioButton32.Checked = True Then bangou(3) = 6
        If RadioButton33.Checked = True Then bangou(3) = 7
        If RadioButton34.Checked = True Then bangou(3) = 8
        If RadioButton35.Checked = True Then bangou(3) = 9
        If RadioButton36.Checked = True Then bangou(3) = 10
        If RadioButton37.Checked = True Then bangou(3) = 11
        If RadioButton38.Checked = True Then bangou(3) = 12

        ' A 0 matches no case, so no problem is built, and the copy below repeats whatever the
        ' per-problem arrays still hold.
        Select Case bangou(1)
            Case 1
                Call mon1()
            Case 2
                Call mon2()
            Case 3
                Call mon3()
            Case 4
                Call mon4()
            Case 5
                Call mon5()
            Case 6
                Call mon6()
            Case 7
                Call mon7()
            Case 8
                Call mon8()
            Case 9
                Call mon9()
            Case 10
                Call mon10()
            Case 11
                Call mon11()
            Case 12
                Call mon12()
        End Select
        ' Each copy has to come right after its own monN call, because the next call runs syoki
        ' and overwrites those arrays. Index i lands in slot i, i+20 or i+40 for the first, second
        ' and third problem.
        For i = 1 To 20
            mondai(i) = monst(i)
            monstkota(i) = stkota(i)
            monkotas(i) = mkota(i)
            moniti(i) = miti(i)
        Next
        Select Case bangou(2)
            Case 1
                Call mon1()
            Case 2
                Call mon2()
            Case 3
                Call mon3()
            Case 4
                Call mon4()
            Case 5
                Call mon5()
            Case 6
                Call mon6()
            Case 7
                Call mon7()
            Case 8
                Call mon8()
            Case 9
                Call mon9()
            Case 10
                Call mon10()
            Case 11
                Call mon11()
            Case 12
                Call mon12()
        End Select
        ' Second chosen problem into slots 21 to 40.
        For i = 1 To 20
            mondai(i + 20) = monst(i)
            monstkota(i + 20) = stkota(i)
            monkotas(i + 20) = mkota(i)
            moniti(i + 20) = miti(i)
        Next
        Select Case bangou(3)
            Case 1
                Call mon1()
            Case 2
                Call mon2()
            Case 3
                Call mon3()
            Case 4
                Call mon4()
            Case 5
                Call mon5()
            Case 6
                Call mon6()
            Case 7
                Call mon7()
            Case 8
                Call mon8()
            Case 9
                Call mon9()
            Case 10
                Call mon10()
            Case 11
                Call mon11()
            Case 12
                Call mon12()
        End Select
        ' Third chosen problem into slots 41 to 60; PictureBox1 now shows the last problem built.
        For i = 1 To 20
            mondai(i + 40) = monst(i)
            monstkota(i + 40) = stkota(i)
            monkotas(i + 40) = mkota(i)
            moniti(i + 40) = miti(i)
        Next
        ' A closed default form instance is disposed, and VB creates a new one on the next access.
        ' Closing before Show therefore reopens Form22 and Form23 as fresh instances.
        Form22.Close()
        Form22.Show()
        Form23.Close()
        Form23.Show()

    End Sub

    ''' <summary>
    ''' Reopens Form24 as a fresh default instance the same way; nothing is copied first.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Form24.Close()
        Form24.Show()
    End Sub

    ''' <summary>
    ''' Closes both Form15 and Form16 before showing either.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Form15.Close()
        Form16.Close()
        Form15.Show()
        Form16.Show()
    End Sub
End Class
