' Draws Japanese text mixed with inline math markup onto off-screen bitmaps held by the form.
' There are two canvases: img is drawn on through g, and img3 through g3. kakko and gkakko stamp a
' stretched brace onto g3 and g respectively. gyou2 renders a whole marked-up string onto g with
' line wrapping. It walks the string one character per pass and turns marker characters into
' superscripts, tall brackets, square roots, ± signs and stacked fractions. Along the way it
' tracks a pixel offset and a half-width unit count that decide where lines break. LenB tells
' half-width characters from full-width ones, and sLeft and sRight are clamped substring helpers.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports XnaFan.ImageComparison
Imports System.Drawing
Imports System.Drawing.Text
Partial Public Class form41
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button19 As System.Windows.Forms.Button

#Region "参照リスト"
    ''' <summary>
    ''' Main 1300 by 600 canvas; g is created from it once when the form is built, so everything
    ''' gkakko and gyou2 draw through g lands in this bitmap.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    Private g As Graphics = Graphics.FromImage(img)
    ''' <summary>
    ''' Smaller 1090 by 140 canvas; kakko draws on it through g3.
    ''' </summary>
    Dim img3 As New Bitmap(1090, 140)
    Private g3 As Graphics = Graphics.FromImage(img3)
    ''' <summary>
    ''' Counts bytes under Shift_JIS, where half-width characters take one byte and full-width ones
    ''' two; gyou2 compares this count with the string length to choose between a 14 px and a 28 px
    ''' advance.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(CStr(stTarget))
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length, so
    ''' sRight("abc", 5) gives "abc"; a negative iLength makes Substring start past the end and
    ''' throw.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If Not iLength > stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        End If
        Return stTarget
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, clamped the same way as sRight, so sLeft("abc", 2)
    ''' gives "ab" and sLeft("abc", 9) gives "abc".
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If Not iLength > stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        End If
        Return stTarget
    End Function

#End Region

#Region "記号等"
    ''' <summary>
    ''' Shared drawing resources: fnt is the body text font, fntcc the italic font for Latin letters
    ''' in formulas, fntt the small font for superscript digits, and fntc the font of the brace
    ''' stamped by kakko and gkakko; pen1b draws root bars, fraction bars and arcs.
    ''' </summary>
    Private fnt As New Font("ＭＳ 明朝", 20)
    Private fntc As New Font("Times New Roman", 26)
    Private fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Private fntt As New Font("ＭＳ Ｐゴシック", 12)
    Private pen1b As New Pen(Color.Black, 1)

    ''' <summary>
    ''' Renders the brace on a white 30 by 60 scratch bitmap, then stretches it onto g3 to height
    ''' bai, shifted 10 px left and 13 px up; the white background is copied too, so it blanks the
    ''' 30 px wide target rectangle.
    ''' </summary>
    Sub kakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)  '{の描画　※g3専用

        Dim bit As New Bitmap(30, 60)
        Dim g4 As Graphics = Graphics.FromImage(bit)

        g4.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g4.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(bit, xx - 10, yy - 13, 30, bai)
        g4.Dispose()
        bit.Dispose()

    End Sub
    ''' <summary>
    ''' Same stamping as kakko but onto the main canvas g; the scratch bitmap and its Graphics are
    ''' disposed on each call, so the method can be called repeatedly.
    ''' </summary>
    Sub gkakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)  '{の描画　※g専用

        Dim bit As New Bitmap(30, 60)
        Dim g4 As Graphics = Graphics.FromImage(bit)

        g4.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g4.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(bit, xx - 10, yy - 13, 30, bai)
        g4.Dispose()
        bit.Dispose()

    End Sub

    ''' <summary>
    ''' Lays out one marked-up string on g, starting at (xx, yy + 12) and wrapping every su
    ''' full-width characters. st is consumed from the front, one character per pass, while the For
    ''' bound stays fixed at the original length. Each branch that swallows a whole block in one
    ''' pass therefore appends spaces so st stays long enough for the passes that remain.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)  'テキスト用1行描画

        ' Scratch bitmap for tall parentheses and braces: each glyph is drawn on white at 50 by
        ' 100 and stretched to 50 by 200, doubling its height.
        Dim bit As New Bitmap(50, 100)
        Dim g4 As Graphics = Graphics.FromImage(bit)
        ' c1 is the pen's pixel offset within the current line and c2 the line's width in
        ' half-width units, where a full-width character counts 2; both restart on every wrap.
        Dim c1 As Integer
        Dim c2 As Integer
        ' When weda is set, denominator characters are drawn 4 px lower; the Þ and Ý markers
        ' switch it, the ß and á root markers set it, and it keeps its value for the rest of the
        ' call.
        Dim weda As Boolean = False
        Dim ho1 As String
        Dim ho2 As String
        Dim hov As String
        Dim yo As Integer
        Dim bunsu As Integer
        Dim hon As Integer
        Dim naisuA As Integer
        Dim hita As Integer
        Dim hitad As Integer
        Dim hitae As Integer
        Dim hitaend As Integer
        Dim hitaB1 As Integer
        Dim penn As Integer
        Dim sh2 As Integer
        Dim gyoukan As Integer
        Dim haba As Integer

        ' Line pitch in pixels, added to yy on each wrap.
        gyoukan = 40
        yy = 12 + yy
        c1 = 0
        c2 = 0

        ' The pass count is taken from the input length once, here; st itself shrinks by one
        ' character at the end of each pass.
        For i As Integer = 1 To st.Length
            ' Þ and Ý only switch weda; they draw nothing and add nothing to c1 or c2.
            If Strings.Left(st, 1) = "Þ" Then
                weda = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                weda = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + c1, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    c1 = c1 + 22
                Else
                    c1 = c1 + 15
                End If
                c2 = c2 + 1
            ElseIf Strings.Left(st, 1) = "~" Then  '数学3
                g.DrawString("3", fntt, Brushes.Black, xx + c1 + 3, yy)
                c1 = c1 + 12
                c2 = c2 + 1
            ElseIf Strings.Left(st, 1) = "¡" Then  '数学4
                g.DrawString("4", fntt, Brushes.Black, xx + c1 + 3, yy)
                c1 = c1 + 12
                c2 = c2 + 1
            ElseIf Strings.Left(st, 1) = "Í" Then  '数学左カッコ
                ' The scratch bitmap is painted white first so the previous glyph does not show
                ' through, then stretched to twice its height at the pen; ( advances 11 px and )
                ' advances 12 px.
                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g4.DrawString("(", fnt, Brushes.Black, -7, 0)
                g.DrawImage(bit, xx + c1 + 5, yy - 12, 50, 200)
                c1 = c1 + 11
                c2 = c2 + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then  '数学右カッコ
                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g4.DrawString(")", fnt, Brushes.Black, -4, 0)
                g.DrawImage(bit, xx + c1 + 3, yy - 12, 50, 200)
                c1 = c1 + 14 - 5 + 3
                c2 = c2 + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then  '数学左高カッコ
                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g4.DrawString("{", fnt, Brushes.Black, -7, 0)
                g.DrawImage(bit, xx + c1 + 5, yy - 12, 50, 200)
                c1 = c1 + 11
                c2 = c2 + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then  '数学右高カッコ
                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g4.DrawString("}", fnt, Brushes.Black, -4, 0)
                g.DrawImage(bit, xx + c1 + 3, yy - 12, 50, 200)
                c1 = c1 + 14 - 5 + 3
                c2 = c2 + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' Drop the opening & and pad; if the closing & is absent, IndexOf returns -1 and
                ' Strings.Left throws ArgumentException.
                st = st.Remove(0, 1) + "   "
                yo = st.IndexOf("&")
                ho1 = Strings.Left(st, yo)
                ho2 = ""
                For hit As Integer = 1 To ho1.Length + 2
                    ho2 = ho2 + " "
                Next
                ' Cut st so it starts at the closing &, which the Remove at the end of this pass
                ' discards. Example: &ab&xyz becomes xyz plus seven spaces, ten characters for the
                ' six passes left of seven. Remove therefore never meets an empty string, and some
                ' of the padding is drawn as ordinary spaces.
                st = st.Remove(0, yo) + ho2

                g.DrawString("√", fnt, Brushes.Black, xx + c1 + 3, yy)
                c1 = c1 + 19
                c2 = c2 + 1

                hov = ho1
                ' Radicand characters are drawn one by one: italic letters take 18 px, ^ becomes a
                ' small 2 at 10 px, characters from ' up to 9 (the digits among them) take 15 px,
                ' and anything else takes 23 px.
                For i2 As Integer = 1 To ho1.Length

                    If Strings.Left(hov, 1) >= "a" And Strings.Left(hov, i) < "{" Then
                        g.DrawString(Strings.Left(hov, 1), fntcc, Brushes.Black, xx + c1, yy - 6 + 3)

                        If Strings.Left(hov, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            c1 = c1 + 18
                        Else
                            c1 = c1 + 18
                        End If
                        c2 = c2 + 1
                    ElseIf Strings.Left(hov, 1) = "^" Then  '数学2
                        g.DrawString("2", fntt, Brushes.Black, xx + c1, yy)
                        c1 = c1 + 10
                        c2 = c2 + 1
                    ElseIf Strings.Left(hov, 1) >= "'" And Strings.Left(hov, 1) < ":" Then
                        g.DrawString(Strings.Left(hov, 1), fnt, Brushes.Black, xx + c1, yy - 6 + 7)
                        c1 = c1 + 15
                        c2 = c2 + 1
                    Else
                        g.DrawString(Strings.Left(hov, 1), fnt, Brushes.Black, xx + c1, yy - 6 + 7)
                        c1 = c1 + 23
                        c2 = c2 + 1
                    End If

                    hov = hov.Remove(0, 1)

                Next
                ' The bar over the radicand ends 5 px past the pen and starts ho1.Length * 16 - 10
                ' px back. Example: for radicand 2, c1 grows by 19 for the √ and 15 for the digit,
                ' so the bar runs from 28 to 39 px past the starting c1, at yy + 1.
                g.DrawLine(pen1b, xx + c1 - ho1.Length * 16 + 10, yy + 1, xx + c1 + 5, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                yo = st.IndexOf("@")
                ho1 = Strings.Left(st, yo)
                ho2 = ""
                For hit As Integer = 1 To ho1.Length + 2
                    ho2 = ho2 + " "
                Next
                st = st.Remove(0, yo) + ho2
                g.DrawString(ho1, fnt, Brushes.Black, xx + c1 + 3, yy)
                c1 = c1 + ho1.Length * 16
                c2 = c2 + ho1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                yo = st.IndexOf("¢")
                ho1 = Strings.Left(st, yo)
                ho2 = ""
                For hit As Integer = 1 To ho1.Length + 2
                    ho2 = ho2 + " "
                Next
                st = st.Remove(0, yo) + ho2
                g.DrawString(ho1, fnt, Brushes.Black, xx + c1 + 3, yy)
                c1 = c1 + ho1.Length * 16
                c2 = c2 + ho1.Length
                ' Sweeping from 185 to 355 degrees draws the top half of a 24 by 10 ellipse. Its
                ' left edge sits ho1.Length * 8 + 8 px back from the pen, which puts the centre
                ' about halfway across the text: three characters give 48 px of text and a centre
                ' 20 px back.
                g.DrawArc(pen1b, xx + c1 - ho1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)


            ElseIf Strings.Left(st, 1) = "Æ" Then
                g.DrawString("+", fnt, Brushes.Black, xx + c1 + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + c1 + 3, yy + 8)
                c1 = c1 + 17
                c2 = c2 + 1
            ElseIf Strings.Left(st, 1) = "^" Then  '数学2
                g.DrawString("2", fntt, Brushes.Black, xx + c1 + 3, yy)
                c1 = c1 + 12
                c2 = c2 + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then  '数学2
                g.DrawString("2", fntt, Brushes.Black, xx + c1 + 3, yy - 12)
                c1 = c1 + 12
                c2 = c2 + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then  '数学3
                g.DrawString("3", fntt, Brushes.Black, xx + c1 + 3, yy - 12)
                c1 = c1 + 12
                c2 = c2 + 1
            ElseIf Strings.Left(st, 1) = "#" Then  '数学分数
                ' Both parts are sliced out with IndexOf, so a missing / or closing # gives -1 and
                ' Strings.Left throws; the padding on each cut plays the same role as in the &
                ' branch.
                st = st.Remove(0, 1) + "  "
                yo = st.IndexOf("/")
                ho1 = Strings.Left(st, yo)
                st = st.Remove(0, yo + 1) + "                   　  "
                yo = st.IndexOf("#")
                ho2 = Strings.Left(st, yo)
                st = st.Remove(0, yo) + "                    　 "
                c1 = c1 + 2

                ' A numerator of 0 collapses the whole fraction to a single 0, and a denominator
                ' of 1 prints just the numerator inline at 15 px per character.
                If ho1 = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + c1, yy)
                    c1 = c1 + 15
                    c2 = c2 + 1
                ElseIf ho2 = "1" Then
                    g.DrawString(ho1, fnt, Brushes.Black, xx + c1, yy)
                    c1 = c1 + ho1.Length * 15
                    c2 = c2 + ho1.ToString.Length
                Else
                    ' When the denominator is longer, naisuA shifts the numerator right by 7 px
                    ' per extra character, half of a 14 px cell, to centre it; the other branch
                    ' shifts the denominator instead.
                    If ho1.ToString.Length < ho2.ToString.Length Then

                        naisuA = (ho2.ToString.Length - ho1.ToString.Length) * 7
                        hita = xx + c1 + 5
                        hitad = 0
                        hitae = 0
                        hitaend = 0
                        bunsu = 0
                        hon = 0
                        For i2 As Integer = 0 To ho1.Length - 1
                            ' A root in the numerator sets hitaB1 to where its bar starts and penn
                            ' to the number of characters from the first √ to the end of the
                            ' numerator.
                            If ho1.Substring(i2, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, hita + naisuA, yy - 12)
                                hitae = hita + 15 + 5
                                hita = hita + 15 + 2
                                bunsu = 6
                                hon = 2

                                hitaB1 = hita
                                penn = ho1.Length - ho1.IndexOf("√")

                            ElseIf ho1.Substring(i2, 1) = "Æ" Then
                                g.DrawString("+", fnt, Brushes.Black, hita + naisuA, yy - 14)
                                g.DrawString("-", fnt, Brushes.Black, hita + naisuA, yy - 4)
                                hita = hita + 14
                            ElseIf ho1.Substring(i2, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, hita + naisuA + 4, yy - 12)
                                hita = hita + 10
                            ElseIf ho1.Substring(i2, 1) >= "a" And ho1.Substring(i2, 1) <= "z" Then
                                g.DrawString(ho1.Substring(i2, 1), fntcc, Brushes.Black, hita + naisuA, yy - 12 - 5 + 2)
                                hita = hita + 14
                            Else
                                g.DrawString(ho1.Substring(i2, 1), fnt, Brushes.Black, hita + naisuA, yy - 12)
                                hita = hita + 14
                            End If

                            If bunsu = 6 Then
                                If ho1.Substring(i2, 1) = "+" Or ho1.Substring(i2, 1) = "-" Then
                                    hitad = hita + 5 - 14
                                End If
                            End If
                        Next

                        ' The numerator's root bar spans 15 * penn - 7 px; for numerator √3, penn
                        ' is 2, which gives a 23 px bar at yy - 11.
                        If ho1.IndexOf("√") >= 0 Then
                            g.DrawLine(pen1b, hitaB1 + naisuA, yy - 11, hitaB1 + naisuA + 15 * penn - 7, yy - 11)
                        End If

                        For i2 As Integer = 0 To ho2.Length - 1
                            If ho2.Substring(i2, 1) >= "a" And ho2.Substring(i2, 1) <= "z" Then
                                g.DrawString(ho2.Substring(i2, 1), fntcc, Brushes.Black, xx + c1 + 5 + 15 * i2, 23 + yy - 12 - 5 + 2)
                            ElseIf ho2.Substring(i2, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, xx + c1 + 5 + 15 * i2, 23 + yy - 12 + 2)
                            ElseIf ho2.Substring(i2, 1) = "ß" Then
                                g.DrawString("√", fnt, Brushes.Black, xx + c1 + 5 + 15 * i2, 23 + yy - 8)
                                weda = True
                                g.DrawLine(pen1b, xx + c1 + 15 + 15 * (i2 + 1), 25 + yy - 9, xx + c1 + 15 + 15 * (i2 + 1) + 10, 25 + yy - 9)
                            ElseIf ho2.Substring(i2, 1) = "á" Then
                                g.DrawString("√", fnt, Brushes.Black, xx + c1 + 5 + 15 * i2, 23 + yy - 8)
                                weda = True
                                g.DrawLine(pen1b, xx + c1 + 15 + 15 * (i2 + 1), 25 + yy - 9, xx + c1 + 15 + 15 * (i2 + 1) + 25, 25 + yy - 9)
                            Else
                                If weda = False Then
                                    g.DrawString(ho2.Substring(i2, 1), fnt, Brushes.Black, xx + c1 + 5 + 15 * i2, 23 + yy - 12)
                                    g.DrawString(ho2.Substring(i2, 1), fnt, Brushes.Black, xx + c1 + 5 + 15 * i2, 23 + yy - 12)
                                Else
                                    g.DrawString(ho2.Substring(i2, 1), fnt, Brushes.Black, xx + c1 + 5 + 15 * i2, 23 + yy - 8)
                                End If
                            End If
                        Next
                        ' Bar length and advance follow the denominator at 13 px per character
                        ' plus 5. Example: denominator 12 gives sh2 = 31, a bar from c1 + 5 to c1
                        ' + 44, and c1 grows by 43.
                        sh2 = ho2.ToString.Length * 13 + 5

                        g.DrawLine(pen1b, xx + c1 + 5, 25 + yy - 12, xx + c1 + sh2 + 13, 25 + yy - 12)
                        c1 = c1 + sh2 + 7 + 5
                        c2 = c2 + ho2.ToString.Length + 1
                    Else
                        ' Numerator at least as long: here the denominator is shifted by naisuA,
                        ' plus hon = 2 if the numerator contains a root.
                        naisuA = (ho1.ToString.Length - ho2.ToString.Length) * 7
                        hita = xx + c1 + 5
                        hitad = 0
                        hitae = 0
                        hitaend = 0
                        bunsu = 0
                        hon = 0
                        For i2 As Integer = 0 To ho1.Length - 1
                            ' A root here starts its bar at hitae, 20 px past the √, and sets
                            ' bunsu = 6, which later widens the fraction bar and the advance by 6
                            ' px.
                            If ho1.Substring(i2, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, hita, yy - 12)
                                hitae = hita + 15 + 5
                                hita = hita + 15 + 2
                                bunsu = 6
                                hon = 2
                            ElseIf ho1.Substring(i2, 1) = "Æ" Then
                                g.DrawString("+", fnt, Brushes.Black, hita, yy - 14)
                                g.DrawString("-", fnt, Brushes.Black, hita, yy - 4)
                                hita = hita + 14
                            ElseIf ho1.Substring(i2, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, hita + 4, yy - 12)
                                hita = hita + 10
                            ElseIf ho1.Substring(i2, 1) >= "a" And ho1.Substring(i2, 1) <= "z" Then
                                g.DrawString(ho1.Substring(i2, 1), fntcc, Brushes.Black, hita, yy - 12 - 5)
                                hita = hita + 14
                            Else
                                g.DrawString(ho1.Substring(i2, 1), fnt, Brushes.Black, hita, yy - 12)
                                hita = hita + 14
                            End If

                            ' hitad marks a point just before a + or - that follows the root; each
                            ' later sign overwrites it, so the last one wins.
                            If bunsu = 6 Then
                                If ho1.Substring(i2, 1) = "+" Or ho1.Substring(i2, 1) = "-" Then
                                    hitad = hita + 5 - 14
                                End If
                            End If
                        Next
                        ' The root bar stops at hitad when a sign followed the root, and otherwise
                        ' 5 px past the numerator. Example: √2+1 starting at hita = h gives hitae
                        ' = h + 20 and hitad = h + 36, so the bar runs from h + 20 to h + 36 and
                        ' does not reach the 1.
                        If bunsu = 6 Then
                            hitaend = hita + 5
                            If hitaend > hitad And hitad > 0 Then
                                g.DrawLine(pen1b, hitae, yy - 11, hitad, yy - 11)
                            Else
                                g.DrawLine(pen1b, hitae, yy - 11, hitaend, yy - 11)
                            End If
                        End If
                        For i2 As Integer = 0 To ho2.Length - 1
                            If ho2.Substring(i2, 1) >= "a" And ho2.Substring(i2, 1) <= "z" Then
                                g.DrawString(ho2.Substring(i2, 1), fntcc, Brushes.Black, xx + c1 + 5 + naisuA + hon + 15 * i2, 23 + yy - 12 - 5 + 2)
                            ElseIf ho2.Substring(i2, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, xx + c1 + 5 + naisuA + hon + 15 * i2, 23 + yy - 12 + 2)
                            ElseIf ho2.Substring(i2, 1) = "ß" Then
                                g.DrawString("√", fnt, Brushes.Black, xx + c1 + 5 + naisuA + hon + 15 * i2, 23 + yy - 8)
                                weda = True
                                g.DrawLine(pen1b, xx + c1 + 15 + naisuA + hon + 15 * (i2 + 1), 25 + yy - 9, xx + c1 + 15 + naisuA + hon + 15 * (i2 + 1) + 10, 25 + yy - 9)
                            ElseIf ho2.Substring(i2, 1) = "á" Then
                                g.DrawString("√", fnt, Brushes.Black, xx + c1 + 5 + naisuA + hon + 15 * i2, 23 + yy - 8)
                                weda = True
                                g.DrawLine(pen1b, xx + c1 + 15 + naisuA + hon + 15 * (i2 + 1), 25 + yy - 9, xx + c1 + 15 + naisuA + hon + 15 * (i2 + 1) + 25, 25 + yy - 9)
                            Else
                                If weda = False Then
                                    g.DrawString(ho2.Substring(i2, 1), fnt, Brushes.Black, xx + c1 + 5 + naisuA + hon + 15 * i2, 23 + yy - 12)
                                Else
                                    g.DrawString(ho2.Substring(i2, 1), fnt, Brushes.Black, xx + c1 + 5 + naisuA + hon + 15 * i2, 23 + yy - 8)
                                End If
                            End If
                        Next
                        ' Width comes from the numerator at 14 px per character plus 5, widened by
                        ' bunsu. Example: 12 over 3 gives naisuA = 7, sh2 = 33, a bar from c1 + 5
                        ' to c1 + 40, and an advance of 40.
                        sh2 = ho1.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + c1 + 5, 25 + yy - 12, xx + c1 + sh2 + 7 + bunsu, 25 + yy - 12)
                        c1 = c1 + sh2 + 7 + 5 + bunsu - 5
                        c2 = c2 + ho1.ToString.Length + 1
                    End If
                End If
            Else  '文字表示
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + c1, yy)

                ' A character whose Shift_JIS byte count equals its length is half-width and costs
                ' 14 px and one unit; any other is full-width and costs 28 px and two units,
                ' except ° which advances only 12 px.
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    c1 = c1 + 14
                    c2 = c2 + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        c1 = c1 + 12
                    Else
                        c1 = c1 + 28
                    End If
                    c2 = c2 + 2
                End If
            End If

            ' Wrap once c2 reaches su full-width characters' worth of units or c1 exceeds 27 px
            ' per unit of su; with su = 20, the line breaks at c2 = 40 or past 540 px.
            If c2 >= su * 2 Or c1 > 27 * su Then
                ' If the next character is a period or comma, it is hung at the end of this line
                ' rather than starting the next one.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then

                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + c1, yy)
                    ' This pass now consumes two characters, so a space is appended before the
                    ' current one is dropped, keeping st long enough for the fixed pass count.
                    st = st + " "
                    st = st.Remove(0, 1)
                End If

                ' haba keeps the width of the line just ended before the counters restart.
                haba = c1
                c2 = 0
                yy = yy + gyoukan
                c1 = 0
            End If
            ' Discards the character handled in this pass; after a block marker this is the
            ' closing marker that the slicing left at the front.
            st = st.Remove(0, 1)
        Next
        ' Only the scratch bitmap is released here; the shared canvas g stays open for later
        ' calls.
        g4.Dispose()
        bit.Dispose()

    End Sub

#End Region


End Class
