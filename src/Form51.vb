''' <summary>
''' Draws twelve fill-in-the-blank proof problems about areas and lengths, each as a picture of
''' wrapped Japanese text beside a scaled figure, with a strip below that can show the answers.
''' Every mon routine follows one order: syoki clears the images and per-problem arrays, the routine
''' fills monst, stkota, mkota, itist and miti, draws its figure into pic, calls zu to paste that
''' figure onto img, and then hands each question line to gyou2. gyou2 and gyou23 read an inline
''' markup for exponents, roots, fractions and tall brackets, moving a pixel pen and wrapping by
''' width. Button7_Click lays the current answers on the strip through gyou23. Button8_Click loads
''' three chosen problems one after another, copying each into its slot block and figure bitmap
''' before Form52 and Form53 are opened.
''' </summary>
Public Class Form51
    ''' <summary>
    ''' pic holds the figure of the problem loaded last (600×600), drawn with pg by each mon routine.
    ''' Button8_Click copies the figures of the three chosen problems into g4can1 to g4can3, which
    ''' Form52 and Form53 draw.
    ''' </summary>
    Public pic As New Bitmap(600, 600)
    ''' <summary>
    ''' pg stays bound to pic for the form's whole life. Each mon routine whitens all 600×600 pixels
    ''' through it before drawing, so one figure never shows through the next.
    ''' </summary>
    Dim pg As Graphics = Graphics.FromImage(pic)
    Public g4can1 As New Bitmap(600, 600)
    ''' <summary>
    ''' Each copy has its own Graphics, made once here. Button8_Click draws pic into it at 0,0
    ''' unscaled; once a mon routine has filled pic with white, the copy covers everything the
    ''' target held before.
    ''' </summary>
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)
    Public g4can2 As New Bitmap(600, 600)
    Dim g4c2 As Graphics = Graphics.FromImage(g4can2)
    Public g4can3 As New Bitmap(600, 600)
    Dim g4c3 As Graphics = Graphics.FromImage(g4can3)
    ''' <summary>
    ''' img is shown in PictureBox1 (1300×600) and img3 in PictureBox3 (1090×140). g and g3 draw on
    ''' them for the whole life of the form.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    ''' <summary>
    ''' g is the only Graphics that writes the question picture: zu pastes the figure through it and
    ''' gyou2 writes every text line through it, while syoki is what whitens it.
    ''' </summary>
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img3 As New Bitmap(1090, 140)
    ''' <summary>
    ''' g3 is written only by gyou23, whose one caller in this form is Button7_Click. syoki alone
    ''' clears it, so answers stay on the strip until the next problem is loaded.
    ''' </summary>
    Dim g3 As Graphics = Graphics.FromImage(img3)
    ''' <summary>
    ''' The pixel advances in gyou2 and gyou23 are fixed numbers, not measurements. Changing a face
    ''' or size here changes the glyphs but not the spacing of the text that follows.
    ''' </summary>
    Dim fnt As New Font("ＭＳ 明朝", 20)
    ''' <summary>
    ''' fntcc is picked per character for the letters in running text and in fractions, and is drawn
    ''' a few pixels higher than fnt so the italic letters line up with the upright text around
    ''' them.
    ''' </summary>
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    ''' <summary>
    ''' fntt draws the small raised digits: ^ gives 2, ~ gives 3 and ¡ gives 4 at the pen's top
    ''' line, while Ò and Ó draw 2 and 3 another 12 px up, level with a fraction's numerator row.
    ''' </summary>
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    ''' <summary>
    ''' Letters in the figures. A figure is shown at 400 of its 600 px, so these are larger than the
    ''' text fonts to come out at about the same size.
    ''' </summary>
    Dim fntf As New Font("Times New Roman", 30, FontStyle.Italic)
    Dim fntfj As New Font("ＭＳ 明朝", 26)
    ''' <summary>
    ''' pen1b draws fraction bars, root overlines, the arc over a ¢ run and the thin measuring lines
    ''' in the figures; pen2b draws the outlines of the figures' shapes.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    ''' <summary>
    ''' Dashed pen for the middle lines of the paths and the cutting lines in the figures.
    ''' </summary>
    Dim pend As New Pen(Color.Black, 1) With {.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash}
    ''' <summary>
    ''' Filled by Button8_Click for the three selected problems. Slots 1–20 hold the first, 21–40
    ''' the second and 41–60 the third, in the same layout as monst, stkota, mkota and miti. Index 0
    ''' and the slots above 60 are not written here.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(100) As String
    Public monstkota(100) As String
    ''' <summary>
    ''' Byte length in Shift_JIS: 1 for ASCII and half-width katakana, 2 for full-width characters,
    ''' so "aあ" gives 3. gyou2 and gyou23 use it to tell narrow characters from wide ones.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        ' gyou2 and gyou23 only ever pass one character here, and a result equal to that string's
        ' length of 1 is what marks the character as narrow.
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Draws one marked-up paragraph st on img through g, with its top-left at (xx, yy). The pen g1
    ''' moves by fixed per-character advances, and su sets the wrap width in full-width cells: the
    ''' line breaks when i reaches 2 × su half-width units or g1 passes 27 × su pixels. For su = 30
    ''' that is 60 units or 810 px, and for su = 45 it is 90 units or 1215 px, which from x 20 still
    ''' ends inside the 1300 px image. The caller records the y it passed in miti.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim i As Integer
        Dim k1 As Integer
        ' g1 is the pen's offset from xx in pixels and i the same line measured in half-width
        ' units; every branch below advances both, and the wrap test at the end of each pass reads
        ' them.
        Dim g1 As Integer
        Dim g2 As Integer
        ' d and j serve the fraction branches: d is the sideways shift that centres the shorter
        ' part, and j the running x of the numerator as it is drawn one character at a time.
        Dim d As Integer
        Dim j As Integer
        Dim k2 As Integer
        Dim k3 As Integer
        Dim k4 As Integer
        Dim k5 As Integer
        Dim k6 As Integer
        ' k7 holds a delimited run's text for &, @ and ¢, and k8 the spaces appended to st to keep
        ' the pass count; k10 and k11 hold a fraction's numerator and denominator.
        Dim k7 As String
        Dim k8 As String
        Dim k10 As String
        Dim k11 As String
        Dim k9 As Integer
        ' Local scratch bitmap for the tall brackets. Inside this routine it hides the form-level
        ' img4 and g4.
        Dim img4 As New Bitmap(50, 100)
        Dim g4 As Graphics = Graphics.FromImage(img4)
        Dim kk As Boolean
        Dim k12 As Integer
        ' k13 indexes characters inside a fraction, k14 holds delimiter positions found by
        ' IndexOf, and k15 the length of the fraction bar.
        Dim k13 As Integer
        Dim k14 As Integer
        Dim k15 As Integer
        ' kk is reset on each call, so a Þ, or a root in a denominator, in one line does not lower
        ' the denominators drawn by the next call.
        kk = False
        ' g2 is the line pitch. Every line of a wrapped paragraph sits 40 px below the previous
        ' one.
        g2 = 40
        ' All text is drawn 12 px below the y passed in. miti stores the y before this shift.
        yy = 12 + yy
        g1 = 0
        i = 0
        ' The loop count comes from the starting length, and each pass removes the first character
        ' of st at the bottom. Branches that consume a whole delimited run in one pass pad st with
        ' spaces, so later passes still have a character to remove. Those spaces come out as
        ' blanks after the end of the text.
        For k1 = 1 To st.Length
            ' Þ and Ý switch kk on and off without drawing or advancing the pen. kk only affects
            ' plain denominator characters inside a fraction, which it lowers by 4 px.
            If Strings.Left(st, 1) = "Þ" Then
                kk = True
            Else : If Strings.Left(st, 1) = "Ý" Then
                    kk = False
                Else : If Strings.Left(st, 1) >= "a" And Strings.Left(st, k1) < "{" Then
                        ' Letters go in fntcc 4 px above the upright baseline (−6 + 2). m and w
                        ' advance 22 px since they are wider in italic; every other letter
                        ' advances 15 px, and each counts one unit toward the wrap.
                        g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + g1, yy - 6 + 2)
                        If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            g1 = g1 + 22
                        Else
                            g1 = g1 + 15
                        End If
                        i = i + 1
                    Else : If Strings.Left(st, 1) = "~" Then
                            ' ~ and ¡ draw the exponents 3 and 4 in fntt, 3 px right of the pen,
                            ' and advance 12 px like ^; each counts one unit.
                            g.DrawString("3", fntt, Brushes.Black, xx + g1 + 3, yy)
                            g1 = g1 + 12
                            i = i + 1
                        Else : If Strings.Left(st, 1) = "¡" Then
                                g.DrawString("4", fntt, Brushes.Black, xx + g1 + 3, yy)
                                g1 = g1 + 12
                                i = i + 1
                            Else : If Strings.Left(st, 1) = "Í" Then
                                    ' Í, Ì, Ú and Ù draw tall parentheses and braces: the glyph is
                                    ' drawn into the 50×100 scratch image and stretched to 50×200
                                    ' on the line, doubling its height so it spans a fraction's
                                    ' numerator and denominator rows. The scratch image is
                                    ' whitened first because the same bitmap is reused for every
                                    ' bracket in the call.
                                    g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    g4.DrawString("(", fnt, Brushes.Black, -7, 0)
                                    ' The pasted block is opaque white and covers 50 × 200 px from
                                    ' 12 px above the text downward, so anything meant to show in
                                    ' that area has to be drawn after it.
                                    g.DrawImage(img4, xx + g1 + 5, yy - 12, 50, 200)
                                    g1 = g1 + 11
                                    i = i + 1
                                Else : If Strings.Left(st, 1) = "Ì" Then
                                        g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        g4.DrawString(")", fnt, Brushes.Black, -4, 0)
                                        g.DrawImage(img4, xx + g1 + 3, yy - 12, 50, 200)
                                        ' 14 − 5 + 3 is a 12 px advance, one more than an opening
                                        ' bracket's 11; closing brackets are also pasted 2 px
                                        ' further left (3 instead of 5).
                                        g1 = g1 + 14 - 5 + 3
                                        i = i + 1
                                    Else : If Strings.Left(st, 1) = "Ú" Then
                                            g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                            g4.DrawString("{", fnt, Brushes.Black, -7, 0)
                                            g.DrawImage(img4, xx + g1 + 5, yy - 12, 50, 200)
                                            g1 = g1 + 11
                                            i = i + 1
                                        Else : If Strings.Left(st, 1) = "Ù" Then
                                                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                                g4.DrawString("}", fnt, Brushes.Black, -4, 0)
                                                g.DrawImage(img4, xx + g1 + 3, yy - 12, 50, 200)
                                                g1 = g1 + 14 - 5 + 3
                                                i = i + 1
                                            Else : If Strings.Left(st, 1) = "&" Then
                                                    ' & opens a radicand that runs to the next &: the
                                                    ' text between is drawn after a √ and covered by an
                                                    ' overline. For "&12&", k7 is "12", the pen moves 2
                                                    ' × 16 + 24 = 56 px and i grows by 3. A closing &
                                                    ' has to follow, or IndexOf returns −1 and
                                                    ' Strings.Left throws.
                                                    st = st.Remove(0, 1) + "   "
                                                    k14 = st.IndexOf("&")
                                                    k7 = Strings.Left(st, k14)
                                                    k8 = ""
                                                    For k4 = 1 To k7.Length + 2
                                                        k8 = k8 & " "
                                                    Next
                                                    ' Leaves the closing & at the front of st, and the
                                                    ' removal at the bottom of the loop drops it.
                                                    st = st.Remove(0, k14) + k8

                                                    g.DrawString("√", fnt, Brushes.Black, xx + g1 + 3, yy)
                                                    g.DrawString(k7, fnt, Brushes.Black, xx + g1 + 3 + 19, yy)
                                                    g1 = g1 + k7.Length * 16 + 24
                                                    i = i + k7.Length + 1
                                                    ' The overline starts 16 px per radicand character
                                                    ' back from the new pen and ends at it, at yy + 1,
                                                    ' so it spans the radicand but not the root sign;
                                                    ' for "&12&" it covers the last 32 px.
                                                    g.DrawLine(pen1b, xx + g1 - k7.Length * 16, yy + 1, xx + g1, yy + 1)
                                                Else : If Strings.Left(st, 1) = "@" Then
                                                        st = st.Remove(0, 1) + "   "
                                                        k14 = st.IndexOf("@")
                                                        k7 = Strings.Left(st, k14)
                                                        k8 = ""
                                                        For k4 = 1 To k7.Length + 2
                                                            k8 = k8 & " "
                                                        Next
                                                        st = st.Remove(0, k14) + k8
                                                        g.DrawString(k7, fnt, Brushes.Black, xx + g1 + 3, yy)
                                                        g1 = g1 + k7.Length * 16
                                                        i = i + k7.Length
                                                    Else : If Strings.Left(st, 1) = "¢" Then
                                                            st = st.Remove(0, 1) + "   "
                                                            k14 = st.IndexOf("¢")
                                                            k7 = Strings.Left(st, k14)
                                                            k8 = ""
                                                            For k4 = 1 To k7.Length + 2
                                                                k8 = k8 & " "
                                                            Next
                                                            st = st.Remove(0, k14) + k8
                                                            g.DrawString(k7, fnt, Brushes.Black, xx + g1 + 3, yy)
                                                            g1 = g1 + k7.Length * 16
                                                            i = i + k7.Length
                                                            g.DrawArc(pen1b, xx + g1 - k7.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                                        Else : If Strings.Left(st, 1) = "Æ" Then
                                                                ' Æ builds ± from a + and a − drawn 10 px apart, the
                                                                ' + 2 px above the line; it advances 17 px and
                                                                ' counts one unit.
                                                                g.DrawString("+", fnt, Brushes.Black, xx + g1 + 3, yy - 2)
                                                                g.DrawString("-", fnt, Brushes.Black, xx + g1 + 3, yy + 8)
                                                                g1 = g1 + 17
                                                                i = i + 1
                                                            Else : If Strings.Left(st, 1) = "^" Then
                                                                    ' ^ is the squared sign: a small 2 at the pen's top
                                                                    ' line, 3 px right, with a 12 px advance. The mon
                                                                    ' routines write every square this way, as in "πr^".
                                                                    g.DrawString("2", fntt, Brushes.Black, xx + g1 + 3, yy)
                                                                    g1 = g1 + 12
                                                                    i = i + 1
                                                                Else : If Strings.Left(st, 1) = "Ò" Then
                                                                        ' Ò and Ó put their 2 or 3 12 px higher than ^ and ~
                                                                        ' do, on the row where a fraction's numerator is
                                                                        ' drawn (yy − 12).
                                                                        g.DrawString("2", fntt, Brushes.Black, xx + g1 + 3, yy - 12)
                                                                        g1 = g1 + 12
                                                                        i = i + 1
                                                                    Else : If Strings.Left(st, 1) = "Ó" Then
                                                                            g.DrawString("3", fntt, Brushes.Black, xx + g1 + 3, yy - 12)
                                                                            g1 = g1 + 12
                                                                            i = i + 1
                                                                        Else : If Strings.Left(st, 1) = "#" Then
                                                                                ' # opens a fraction written
                                                                                ' #numerator/denominator#: k10 takes the text before
                                                                                ' the first /, so a numerator holds no / of its own,
                                                                                ' and k11 the text up to the closing #, which stays
                                                                                ' in front for the removal at the bottom of the
                                                                                ' loop. A missing / or closing # makes IndexOf
                                                                                ' return −1 and Strings.Left throw. The numerator
                                                                                ' row is drawn at yy − 12, the denominator at yy +
                                                                                ' 11 and the bar at yy + 13.
                                                                                st = st.Remove(0, 1) + "  "
                                                                                k14 = st.IndexOf("/")
                                                                                k10 = Strings.Left(st, k14)
                                                                                st = st.Remove(0, k14 + 1) + "                   　  "
                                                                                k14 = st.IndexOf("#")
                                                                                k11 = Strings.Left(st, k14)
                                                                                st = st.Remove(0, k14) + "                    　 "
                                                                                ' Every fraction, the two plain cases below
                                                                                ' included, first moves the pen 2 px right.
                                                                                g1 = g1 + 2
                                                                                ' A numerator of "0" is drawn as a plain 0, and a
                                                                                ' denominator of "1" as the numerator inline. In
                                                                                ' both cases no bar is drawn.
                                                                                If k10 = "0" Then
                                                                                    g.DrawString("0", fnt, Brushes.Black, xx + g1, yy)
                                                                                    g1 = g1 + 15
                                                                                    i = i + 1
                                                                                Else : If k11 = "1" Then
                                                                                        ' With a denominator of 1 the numerator is drawn as
                                                                                        ' one fnt string at 15 px per character, so markup
                                                                                        ' inside it such as ^ is not read and letters stay
                                                                                        ' upright.
                                                                                        g.DrawString(k10, fnt, Brushes.Black, xx + g1, yy)
                                                                                        g1 = g1 + k10.Length * 15
                                                                                        i = i + k10.ToString.Length
                                                                                    Else : If k10.ToString.Length < k11.ToString.Length Then
                                                                                            d = (k11.ToString.Length - k10.ToString.Length) * 7
                                                                                            j = xx + g1 + 5
                                                                                            k4 = 0
                                                                                            k5 = 0
                                                                                            k6 = 0
                                                                                            k9 = 0
                                                                                            k12 = 0
                                                                                            ' Within the numerator j moves 14 px per character,
                                                                                            ' 17 for a root sign and 10 for a ^; a root also
                                                                                            ' sets k4, k5 and k9 for the steps after this loop.
                                                                                            For k13 = 0 To k10.Length - 1
                                                                                                ' A √ in the numerator records in k2 where the
                                                                                                ' radicand starts, and in k3 how many characters run
                                                                                                ' from the root sign to the end of the numerator.
                                                                                                If k10.Substring(k13, 1) = "√" Then
                                                                                                    g.DrawString("√", fnt, Brushes.Black, j + d, yy - 12)
                                                                                                    k5 = j + 15 + 5
                                                                                                    j = j + 15 + 2
                                                                                                    k4 = 6
                                                                                                    k9 = 2
                                                                                                    k2 = j
                                                                                                    ' For a numerator "2√3", IndexOf gives 1 and k3 is
                                                                                                    ' 2, so the overline drawn after the loop runs 15 ×
                                                                                                    ' 2 − 7 = 23 px from the radicand's start.
                                                                                                    k3 = k10.Length - k10.IndexOf("√")
                                                                                                Else
                                                                                                    If k10.Substring(k13, 1) = "Æ" Then
                                                                                                        g.DrawString("+", fnt, Brushes.Black, j + d, yy - 14)
                                                                                                        g.DrawString("-", fnt, Brushes.Black, j + d, yy - 4)
                                                                                                        j = j + 14
                                                                                                    Else
                                                                                                        If k10.Substring(k13, 1) = "^" Then
                                                                                                            g.DrawString("2", fntt, Brushes.Black, j + d + 4, yy - 12)
                                                                                                            j = j + 10
                                                                                                        Else
                                                                                                            If k10.Substring(k13, 1) >= "a" And k10.Substring(k13, 1) <= "z" Then
                                                                                                                ' Numerator letters sit 3 px above the numerator's
                                                                                                                ' digits (−5 + 2).
                                                                                                                g.DrawString(k10.Substring(k13, 1), fntcc, Brushes.Black, j + d, yy - 12 - 5 + 2)
                                                                                                            Else
                                                                                                                g.DrawString(k10.Substring(k13, 1), fnt, Brushes.Black, j + d, yy - 12)
                                                                                                            End If
                                                                                                            j = j + 14
                                                                                                        End If
                                                                                                    End If
                                                                                                End If
                                                                                                If k4 = 6 Then
                                                                                                    If k10.Substring(k13, 1) = "+" Or k10.Substring(k13, 1) = "-" Then

                                                                                                        k12 = j + 5 - 14
                                                                                                    End If
                                                                                                End If
                                                                                            Next
                                                                                            ' The overline is 15 px per counted character, less
                                                                                            ' 7. It is drawn whenever the numerator holds a root.
                                                                                            If k10.IndexOf("√") >= 0 Then
                                                                                                g.DrawLine(pen1b, k2 + d, yy - 11, k2 + d + 15 * k3 - 7, yy - 11)
                                                                                            End If
                                                                                            ' In this case the denominator is not shifted: it
                                                                                            ' starts 5 px past the pen and steps 15 px per
                                                                                            ' character, one more than the numerator's step.
                                                                                            For k13 = 0 To k11.Length - 1
                                                                                                If k11.Substring(k13, 1) >= "a" And k11.Substring(k13, 1) <= "z" Then
                                                                                                    g.DrawString(k11.Substring(k13, 1), fntcc, Brushes.Black, xx + g1 + 5 + 15 * k13, 23 + yy - 12 - 5 + 2)
                                                                                                Else
                                                                                                    If k11.Substring(k13, 1) = "^" Then
                                                                                                        g.DrawString("2", fntt, Brushes.Black, xx + g1 + 5 + 15 * k13, 23 + yy - 12 + 2)
                                                                                                    Else
                                                                                                        ' ß and á in a denominator draw a root with a 10 px
                                                                                                        ' or 25 px overline. They also set kk, which drops
                                                                                                        ' the following plain denominator characters 4 px to
                                                                                                        ' sit under it. kk stays set for the rest of this
                                                                                                        ' call until a Ý clears it.
                                                                                                        If k11.Substring(k13, 1) = "ß" Then
                                                                                                            g.DrawString("√", fnt, Brushes.Black, xx + g1 + 5 + 15 * k13, 23 + yy - 8)
                                                                                                            kk = True
                                                                                                            g.DrawLine(pen1b, xx + g1 + 15 + 15 * (k13 + 1), 25 + yy - 9, xx + g1 + 15 + 15 * (k13 + 1) + 10, 25 + yy - 9)
                                                                                                        Else
                                                                                                            If k11.Substring(k13, 1) = "á" Then
                                                                                                                g.DrawString("√", fnt, Brushes.Black, xx + g1 + 5 + 15 * k13, 23 + yy - 8)
                                                                                                                kk = True
                                                                                                                g.DrawLine(pen1b, xx + g1 + 15 + 15 * (k13 + 1), 25 + yy - 9, xx + g1 + 15 + 15 * (k13 + 1) + 25, 25 + yy - 9)
                                                                                                            Else
                                                                                                                If kk = False Then
                                                                                                                    g.DrawString(k11.Substring(k13, 1), fnt, Brushes.Black, xx + g1 + 5 + 15 * k13, 23 + yy - 12)

                                                                                                                    g.DrawString(k11.Substring(k13, 1), fnt, Brushes.Black, xx + g1 + 5 + 15 * k13, 23 + yy - 12)
                                                                                                                Else
                                                                                                                    g.DrawString(k11.Substring(k13, 1), fnt, Brushes.Black, xx + g1 + 5 + 15 * k13, 23 + yy - 8)
                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                End If
                                                                                            Next
                                                                                            ' The bar is 13 px per denominator character plus 5.
                                                                                            k15 = k11.ToString.Length * 13 + 5
                                                                                            g.DrawLine(pen1b, xx + g1 + 5, 25 + yy - 12, xx + g1 + k15 + 13, 25 + yy - 12)
                                                                                            ' For "#x/360#", k15 is 3 × 13 + 5 = 44, the bar
                                                                                            ' runs from 5 to 57 px past the pen, g1 grows by 44
                                                                                            ' + 12 = 56 and i by 4.
                                                                                            g1 = g1 + k15 + 7 + 5
                                                                                            i = i + k11.ToString.Length + 1
                                                                                        Else
                                                                                            ' Numerator as long or longer: d is 7 px per extra
                                                                                            ' numerator character. The denominator is shifted
                                                                                            ' right by d, plus k9 after a root, to centre it
                                                                                            ' under the numerator.
                                                                                            d = (k10.ToString.Length - k11.ToString.Length) * 7
                                                                                            j = xx + g1 + 5
                                                                                            k4 = 0
                                                                                            k5 = 0
                                                                                            k6 = 0
                                                                                            k9 = 0
                                                                                            k12 = 0
                                                                                            For k13 = 0 To k10.Length - 1
                                                                                                ' A √ here starts an overline at k5. k4 = 6
                                                                                                ' lengthens the bar and the advance by 6 px, and k9
                                                                                                ' = 2 nudges the denominator right.
                                                                                                If k10.Substring(k13, 1) = "√" Then
                                                                                                    g.DrawString("√", fnt, Brushes.Black, j, yy - 12)
                                                                                                    k5 = j + 15 + 5
                                                                                                    j = j + 15 + 2
                                                                                                    k4 = 6
                                                                                                    k9 = 2
                                                                                                Else
                                                                                                    If k10.Substring(k13, 1) = "Æ" Then
                                                                                                        g.DrawString("+", fnt, Brushes.Black, j, yy - 14)
                                                                                                        g.DrawString("-", fnt, Brushes.Black, j, yy - 4)
                                                                                                        j = j + 14
                                                                                                    Else
                                                                                                        If k10.Substring(k13, 1) = "^" Then
                                                                                                            g.DrawString("2", fntt, Brushes.Black, j + 4, yy - 12)
                                                                                                            j = j + 10
                                                                                                        Else
                                                                                                            If k10.Substring(k13, 1) >= "a" And k10.Substring(k13, 1) <= "z" Then
                                                                                                                g.DrawString(k10.Substring(k13, 1), fntcc, Brushes.Black, j, yy - 12 - 5)
                                                                                                            Else
                                                                                                                g.DrawString(k10.Substring(k13, 1), fnt, Brushes.Black, j, yy - 12)
                                                                                                            End If
                                                                                                            j = j + 14
                                                                                                        End If
                                                                                                    End If
                                                                                                End If
                                                                                                ' After a root, each + or − sets k12 to just before
                                                                                                ' that sign, so k12 ends at the last such sign.
                                                                                                If k4 = 6 Then
                                                                                                    If k10.Substring(k13, 1) = "+" Or k10.Substring(k13, 1) = "-" Then

                                                                                                        k12 = j + 5 - 14
                                                                                                    End If
                                                                                                End If
                                                                                            Next

                                                                                            ' The overline stops at k12 when a sign followed the
                                                                                            ' root, and otherwise runs to the end of the
                                                                                            ' numerator.
                                                                                            If k4 = 6 Then
                                                                                                k6 = j + 5
                                                                                                ' For "#√3+1/2#", the + sets k12 just before itself,
                                                                                                ' 16 px after the overline's start at k5, while k6
                                                                                                ' lies 44 px after k5; k12 is the smaller and above
                                                                                                ' 0, so the overline covers only the 3.
                                                                                                If k6 > k12 And k12 > 0 Then
                                                                                                    g.DrawLine(pen1b, k5, yy - 11, k12, yy - 11)
                                                                                                Else
                                                                                                    g.DrawLine(pen1b, k5, yy - 11, k6, yy - 11)
                                                                                                End If
                                                                                            End If

                                                                                            ' For "#√3/2#", d is 7 and k9 is 2, so the 2 starts
                                                                                            ' 5 + 7 + 2 = 14 px past the pen.
                                                                                            For k13 = 0 To k11.Length - 1
                                                                                                If k11.Substring(k13, 1) >= "a" And k11.Substring(k13, 1) <= "z" Then
                                                                                                    g.DrawString(k11.Substring(k13, 1), fntcc, Brushes.Black, xx + g1 + 5 + d + k9 + 15 * k13, 23 + yy - 12 - 5 + 2)
                                                                                                Else
                                                                                                    If k11.Substring(k13, 1) = "^" Then
                                                                                                        g.DrawString("2", fntt, Brushes.Black, xx + g1 + 5 + d + k9 + 15 * k13, 23 + yy - 12 + 2)
                                                                                                    Else
                                                                                                        If k11.Substring(k13, 1) = "ß" Then
                                                                                                            g.DrawString("√", fnt, Brushes.Black, xx + g1 + 5 + d + k9 + 15 * k13, 23 + yy - 8)
                                                                                                            kk = True
                                                                                                            g.DrawLine(pen1b, xx + g1 + 15 + d + k9 + 15 * (k13 + 1), 25 + yy - 9, xx + g1 + 15 + d + k9 + 15 * (k13 + 1) + 10, 25 + yy - 9)
                                                                                                        Else
                                                                                                            If k11.Substring(k13, 1) = "á" Then
                                                                                                                g.DrawString("√", fnt, Brushes.Black, xx + g1 + 5 + d + k9 + 15 * k13, 23 + yy - 8)
                                                                                                                kk = True
                                                                                                                g.DrawLine(pen1b, xx + g1 + 15 + d + k9 + 15 * (k13 + 1), 25 + yy - 9, xx + g1 + 15 + d + k9 + 15 * (k13 + 1) + 25, 25 + yy - 9)
                                                                                                            Else
                                                                                                                If kk = False Then
                                                                                                                    g.DrawString(k11.Substring(k13, 1), fnt, Brushes.Black, xx + g1 + 5 + d + k9 + 15 * k13, 23 + yy - 12)

                                                                                                                Else
                                                                                                                    g.DrawString(k11.Substring(k13, 1), fnt, Brushes.Black, xx + g1 + 5 + d + k9 + 15 * k13, 23 + yy - 8)

                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                End If
                                                                                            Next
                                                                                            ' The bar is 14 px per numerator character plus 5,
                                                                                            ' plus k4. For "#12/5#", d = 7, the bar runs from 5
                                                                                            ' to 40 px past the pen, and g1 grows by 40.
                                                                                            k15 = k10.ToString.Length * 14 + 5
                                                                                            g.DrawLine(pen1b, xx + g1 + 5, 25 + yy - 12, xx + g1 + k15 + 7 + k4, 25 + yy - 12)
                                                                                            ' With a root, k4 adds 6 px to both the bar and the
                                                                                            ' advance: for "#√3/2#", k15 is 33, the bar ends 33
                                                                                            ' + 7 + 6 = 46 px past the pen and g1 grows by 46.
                                                                                            g1 = g1 + k15 + 7 + 5 + k4 - 5
                                                                                            ' i counts the longer part plus one unit, so a
                                                                                            ' fraction takes as much of the line's unit budget
                                                                                            ' as its wider row.
                                                                                            i = i + k10.ToString.Length + 1
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                            Else
                                                                                ' Any other character is drawn in fnt. A character
                                                                                ' LenB counts as one byte advances 14 px and one
                                                                                ' unit of i. A two-byte character advances 28 px and
                                                                                ' two units. ° is kept to 12 px although it counts
                                                                                ' as two units.
                                                                                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + g1, yy)
                                                                                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                                    g1 = g1 + 14
                                                                                    i = i + 1
                                                                                Else
                                                                                    If Strings.Left(st, 1) = "°" Then
                                                                                        g1 = g1 + 12
                                                                                    Else
                                                                                        g1 = g1 + 28
                                                                                    End If
                                                                                    i = i + 2
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' Wrap test. i counts half-width units (a wide character counts 2) and g1 counts
            ' pixels, and whichever limit is reached first starts a new line. i and g1 go back to
            ' 0 and yy moves down by g2.
            If i >= su * 2 Or g1 > 27 * su Then
                ' Line-ending punctuation must not start a line. If the next character is 。, ，,
                ' "," or ｡, it is drawn at the end of this line instead. The current character is
                ' still at position 1, so the next one is read with Mid(st, 2, 1). The pad space,
                ' this Remove and the Remove at the bottom drop both the current character and the
                ' punctuation while keeping the length the loop expects.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + g1, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                k7 = g1
                i = 0
                yy = yy + g2
                g1 = 0
            End If
            ' Consumes the character just handled. This removal, not k1, is what moves the loop
            ' through the text.
            st = st.Remove(0, 1)
        Next
        ' Only the local scratch image and its Graphics are disposed; g and img belong to the form
        ' and are reused by every later call.
        g4.Dispose()
        img4.Dispose()
    End Sub
    ''' <summary>
    ''' Same markup and wrapping rules as gyou2, but drawn on img3, the answer strip shown in
    ''' PictureBox3. It has no Þ/Ý handling and no ß or á in denominators. Plain denominator
    ''' characters are always drawn at the higher position.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim i As Integer
        Dim k1 As Integer
        Dim g1 As Integer
        Dim g2 As Integer
        Dim d As Integer
        Dim j As Integer
        Dim k2 As Integer
        Dim k3 As Integer
        Dim k4 As Integer
        Dim k5 As Integer
        Dim k6 As Integer
        Dim k7 As String
        Dim k8 As String
        Dim k10 As String
        Dim k11 As String
        Dim k9 As Integer
        ' A fresh 50×100 scratch image per call, whitened before each bracket is drawn into it and
        ' disposed at the end of the call.
        Dim img4 As New Bitmap(50, 100)
        Dim g4 As Graphics = Graphics.FromImage(img4)
        Dim k12 As Integer
        Dim k13 As Integer
        Dim k14 As Integer
        Dim k15 As Integer
        ' Rows are 40 px apart here too. Button7_Click places its rows at y 0, 50 and 100, so a
        ' wrapped answer's second line is drawn at y 52, 10 px above where the next row's text
        ' starts (62).
        g2 = 40
        yy = 12 + yy
        g1 = 0
        i = 0
        For k1 = 1 To st.Length
            ' Branch order and pixel advances match gyou2, so a string measures the same on the
            ' strip as in the question picture; what differs is the target Graphics, g3, and the
            ' branches left out.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, k1) < "{" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + g1, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    g1 = g1 + 22
                Else
                    g1 = g1 + 15
                End If
                i = i + 1
            Else
                If Strings.Left(st, 1) = "~" Then
                    g3.DrawString("3", fntt, Brushes.Black, xx + g1 + 3, yy)
                    g1 = g1 + 12
                    i = i + 1
                Else
                    If Strings.Left(st, 1) = "¡" Then
                        g3.DrawString("4", fntt, Brushes.Black, xx + g1 + 3, yy)
                        g1 = g1 + 12
                        i = i + 1
                    Else
                        If Strings.Left(st, 1) = "Í" Then
                            g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            g4.DrawString("(", fnt, Brushes.Black, -7, 0)
                            g3.DrawImage(img4, xx + g1 + 5, yy - 12, 50, 200)
                            g1 = g1 + 11
                            i = i + 1
                        Else
                            If Strings.Left(st, 1) = "Ì" Then
                                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                g4.DrawString(")", fnt, Brushes.Black, -4, 0)
                                g3.DrawImage(img4, xx + g1 + 3, yy - 12, 50, 200)
                                g1 = g1 + 14 - 5 + 3
                                i = i + 1
                            Else
                                If Strings.Left(st, 1) = "Ú" Then
                                    g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    g4.DrawString("{", fnt, Brushes.Black, -7, 0)
                                    g3.DrawImage(img4, xx + g1 + 5, yy - 12, 50, 200)
                                    g1 = g1 + 11
                                    i = i + 1
                                Else
                                    If Strings.Left(st, 1) = "Ù" Then
                                        g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        g4.DrawString("}", fnt, Brushes.Black, -4, 0)
                                        g3.DrawImage(img4, xx + g1 + 3, yy - 12, 50, 200)
                                        g1 = g1 + 14 - 5 + 3
                                        i = i + 1
                                    Else
                                        If Strings.Left(st, 1) = "&" Then
                                            st = st.Remove(0, 1) + "   "
                                            k14 = st.IndexOf("&")
                                            k7 = Strings.Left(st, k14)
                                            k8 = ""
                                            For k4 = 1 To k7.Length + 2
                                                k8 = k8 & " "
                                            Next
                                            st = st.Remove(0, k14) + k8

                                            g3.DrawString("√", fnt, Brushes.Black, xx + g1 + 3, yy)
                                            g3.DrawString(k7, fnt, Brushes.Black, xx + g1 + 3 + 19, yy)
                                            g1 = g1 + k7.Length * 16 + 24
                                            i = i + k7.Length + 1
                                            g3.DrawLine(pen1b, xx + g1 - k7.Length * 16, yy + 1, xx + g1, yy + 1)
                                        Else
                                            If Strings.Left(st, 1) = "@" Then
                                                st = st.Remove(0, 1) + "   "
                                                k14 = st.IndexOf("@")
                                                k7 = Strings.Left(st, k14)
                                                k8 = ""
                                                For k4 = 1 To k7.Length + 2
                                                    k8 = k8 & " "
                                                Next
                                                st = st.Remove(0, k14) + k8
                                                g3.DrawString(k7, fnt, Brushes.Black, xx + g1 + 3, yy)
                                                g1 = g1 + k7.Length * 16
                                                i = i + k7.Length
                                            Else
                                                If Strings.Left(st, 1) = "¢" Then

                                                    st = st.Remove(0, 1) + "   "
                                                    k14 = st.IndexOf("¢")
                                                    k7 = Strings.Left(st, k14)
                                                    k8 = ""
                                                    For k4 = 1 To k7.Length + 2
                                                        k8 = k8 & " "
                                                    Next
                                                    st = st.Remove(0, k14) + k8
                                                    g3.DrawString(k7, fnt, Brushes.Black, xx + g1 + 3, yy)
                                                    g1 = g1 + k7.Length * 16
                                                    i = i + k7.Length
                                                    g3.DrawArc(pen1b, xx + g1 - k7.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                                Else
                                                    If Strings.Left(st, 1) = "Æ" Then
                                                        g3.DrawString("+", fnt, Brushes.Black, xx + g1 + 3, yy - 2)
                                                        g3.DrawString("-", fnt, Brushes.Black, xx + g1 + 3, yy + 8)
                                                        g1 = g1 + 17
                                                        i = i + 1
                                                    Else
                                                        If Strings.Left(st, 1) = "^" Then
                                                            g3.DrawString("2", fntt, Brushes.Black, xx + g1 + 3, yy)
                                                            g1 = g1 + 12
                                                            i = i + 1
                                                        Else
                                                            If Strings.Left(st, 1) = "Ò" Then
                                                                g3.DrawString("2", fntt, Brushes.Black, xx + g1 + 3, yy - 12)
                                                                g1 = g1 + 12
                                                                i = i + 1

                                                            Else
                                                                If Strings.Left(st, 1) = "Ó" Then
                                                                    g3.DrawString("3", fntt, Brushes.Black, xx + g1 + 3, yy - 12)
                                                                    g1 = g1 + 12
                                                                    i = i + 1
                                                                Else
                                                                    If Strings.Left(st, 1) = "#" Then
                                                                        ' The spaces appended after the fraction parts are
                                                                        ' longer than in gyou2; they only add blank passes
                                                                        ' after the text ends and leave no mark.
                                                                        st = st.Remove(0, 1) + "  "
                                                                        k14 = st.IndexOf("/")
                                                                        k10 = Strings.Left(st, k14)
                                                                        st = st.Remove(0, k14 + 1) + "                                       　  "
                                                                        k14 = st.IndexOf("#")
                                                                        k11 = Strings.Left(st, k14)
                                                                        st = st.Remove(0, k14) + "                                    　 "

                                                                        g1 = g1 + 2
                                                                        If k10 = "0" Then
                                                                            g3.DrawString("0", fnt, Brushes.Black, xx + g1, yy)
                                                                            g1 = g1 + 15
                                                                            i = i + 1
                                                                        Else
                                                                            If k11 = "1" Then
                                                                                g3.DrawString(k10, fnt, Brushes.Black, xx + g1, yy)
                                                                                g1 = g1 + k10.Length * 15
                                                                                i = i + k10.ToString.Length
                                                                            Else
                                                                                If k10.ToString.Length < k11.ToString.Length Then
                                                                                    d = (k11.ToString.Length - k10.ToString.Length) * 7
                                                                                    j = xx + g1 + 5
                                                                                    k4 = 0
                                                                                    k5 = 0
                                                                                    k6 = 0
                                                                                    k9 = 0
                                                                                    k12 = 0
                                                                                    For k13 = 0 To k10.Length - 1
                                                                                        If k10.Substring(k13, 1) = "√" Then
                                                                                            g3.DrawString("√", fnt, Brushes.Black, j + d, yy - 12)
                                                                                            k5 = j + 15 + 5
                                                                                            j = j + 15 + 2
                                                                                            k4 = 6
                                                                                            k9 = 2
                                                                                            k2 = j
                                                                                            k3 = k10.Length - k10.IndexOf("√")
                                                                                        Else
                                                                                            If k10.Substring(k13, 1) = "Æ" Then
                                                                                                g3.DrawString("+", fnt, Brushes.Black, j + d, yy - 14)
                                                                                                g3.DrawString("-", fnt, Brushes.Black, j + d, yy - 4)
                                                                                                j = j + 14
                                                                                            Else
                                                                                                If k10.Substring(k13, 1) = "^" Then
                                                                                                    ' A ^ in a shorter numerator is drawn 2 px lower
                                                                                                    ' here than gyou2 draws it.
                                                                                                    g3.DrawString("2", fntt, Brushes.Black, j + d + 4, yy - 12 + 2)
                                                                                                    j = j + 10
                                                                                                Else
                                                                                                    If k10.Substring(k13, 1) >= "a" And k10.Substring(k13, 1) <= "z" Then
                                                                                                        g3.DrawString(k10.Substring(k13, 1), fntcc, Brushes.Black, j + d, yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        g3.DrawString(k10.Substring(k13, 1), fnt, Brushes.Black, j + d, yy - 12)
                                                                                                    End If
                                                                                                    j = j + 14
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                        If k4 = 6 Then
                                                                                            If k10.Substring(k13, 1) = "+" Or k10.Substring(k13, 1) = "-" Then
                                                                                                k12 = j + 5 - 14
                                                                                            End If
                                                                                        End If
                                                                                    Next
                                                                                    If k10.IndexOf("√") >= 0 Then
                                                                                        g3.DrawLine(pen1b, k2 + d, yy - 11, k2 + d + 15 * k3 - 7, yy - 11)
                                                                                    End If
                                                                                    For k13 = 0 To k11.Length - 1
                                                                                        If k11.Substring(k13, 1) >= "a" And k11.Substring(k13, 1) <= "z" Then
                                                                                            g3.DrawString(k11.Substring(k13, 1), fntcc, Brushes.Black, xx + g1 + 5 + 15 * k13, 23 + yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            If k11.Substring(k13, 1) = "^" Then
                                                                                                g3.DrawString("2", fntt, Brushes.Black, xx + g1 + 5 + 15 * k13, 23 + yy - 12 + 2)
                                                                                            Else
                                                                                                g3.DrawString(k11.Substring(k13, 1), fnt, Brushes.Black, xx + g1 + 5 + 15 * k13, 23 + yy - 12)
                                                                                            End If
                                                                                        End If
                                                                                    Next
                                                                                    k15 = k11.ToString.Length * 13 + 5
                                                                                    g3.DrawLine(pen1b, xx + g1 + 5, 25 + yy - 12, xx + g1 + k15 + 13, 25 + yy - 12)
                                                                                    g1 = g1 + k15 + 7 + 5
                                                                                    i = i + k11.ToString.Length + 1
                                                                                Else
                                                                                    d = (k10.ToString.Length - k11.ToString.Length) * 7
                                                                                    j = xx + g1 + 5
                                                                                    k4 = 0
                                                                                    k5 = 0
                                                                                    k6 = 0
                                                                                    k9 = 0
                                                                                    k12 = 0
                                                                                    For k13 = 0 To k10.Length - 1
                                                                                        If k10.Substring(k13, 1) = "√" Then
                                                                                            g3.DrawString("√", fnt, Brushes.Black, j, yy - 12)
                                                                                            k5 = j + 15 + 5
                                                                                            j = j + 15 + 2
                                                                                            k4 = 6
                                                                                            k9 = 2
                                                                                        Else
                                                                                            If k10.Substring(k13, 1) = "Æ" Then
                                                                                                g3.DrawString("+", fnt, Brushes.Black, j, yy - 14)
                                                                                                g3.DrawString("-", fnt, Brushes.Black, j, yy - 4)
                                                                                                j = j + 14
                                                                                            Else
                                                                                                If k10.Substring(k13, 1) = "^" Then
                                                                                                    g3.DrawString("2", fntt, Brushes.Black, j + 4, yy - 12)
                                                                                                    j = j + 10
                                                                                                Else
                                                                                                    If k10.Substring(k13, 1) >= "a" And k10.Substring(k13, 1) <= "z" Then
                                                                                                        g3.DrawString(k10.Substring(k13, 1), fntcc, Brushes.Black, j, yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        g3.DrawString(k10.Substring(k13, 1), fnt, Brushes.Black, j, yy - 12)
                                                                                                    End If
                                                                                                    j = j + 14
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                        If k4 = 6 Then
                                                                                            If k10.Substring(k13, 1) = "+" Or k10.Substring(k13, 1) = "-" Then
                                                                                                k12 = j + 5 - 14
                                                                                            End If
                                                                                        End If
                                                                                    Next

                                                                                    If k4 = 6 Then
                                                                                        k6 = j + 5
                                                                                        If k6 > k12 And k12 > 0 Then
                                                                                            g3.DrawLine(pen1b, k5, yy - 11, k12, yy - 11)
                                                                                        Else
                                                                                            g3.DrawLine(pen1b, k5, yy - 11, k6, yy - 11)
                                                                                        End If
                                                                                    End If

                                                                                    For k13 = 0 To k11.Length - 1
                                                                                        If k11.Substring(k13, 1) >= "a" And k11.Substring(k13, 1) <= "z" Then
                                                                                            g3.DrawString(k11.Substring(k13, 1), fntcc, Brushes.Black, xx + g1 + 5 + d + k9 + 15 * k13, 23 + yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            If k11.Substring(k13, 1) = "^" Then
                                                                                                g3.DrawString("2", fntt, Brushes.Black, xx + g1 + 5 + d + k9 + 15 * k13, 23 + yy - 12 + 2)
                                                                                            Else
                                                                                                g3.DrawString(k11.Substring(k13, 1), fnt, Brushes.Black, xx + g1 + 5 + d + k9 + 15 * k13, 23 + yy - 12)
                                                                                            End If
                                                                                        End If
                                                                                    Next
                                                                                    k15 = k10.ToString.Length * 14 + 5
                                                                                    g3.DrawLine(pen1b, xx + g1 + 5, 25 + yy - 12, xx + g1 + k15 + 7 + k4, 25 + yy - 12)
                                                                                    g1 = g1 + k15 + 7 + 5 + k4 - 5
                                                                                    i = i + k10.ToString.Length + 1
                                                                                End If
                                                                            End If
                                                                        End If

                                                                    Else

                                                                        ' Pad spaces appended by the delimiter branches also
                                                                        ' end up here: each is drawn blank and moves the
                                                                        ' pen, so it leaves nothing visible.
                                                                        g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + g1, yy)
                                                                        If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                            g1 = g1 + 14
                                                                            i = i + 1
                                                                        Else
                                                                            If Strings.Left(st, 1) = "°" Then
                                                                                g1 = g1 + 12
                                                                            Else
                                                                                g1 = g1 + 28
                                                                            End If
                                                                            i = i + 2
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' Same wrap and punctuation rule as gyou2. The strip is only 140 px tall, so a wrapped
            ' answer that starts on the last row runs off the bottom.
            If i >= su * 2 Or g1 > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + g1, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                k7 = g1
                i = 0
                yy = yy + g2
                g1 = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' As in gyou2, only the per-call scratch bitmap is released; g3 and img3 live on for the
        ' next answers.
        g4.Dispose()
        img4.Dispose()
    End Sub
    ''' <summary>
    ''' Resets both images and the per-problem arrays before a problem is drawn. Every mon routine
    ''' calls it first, so an eighth line, a ninth line or an answer from the previous problem
    ''' cannot leak into the next. This is also the only place the answer strip is cleared. Only
    ''' indexes 1 to 20 are reset, and this form never uses index 0.
    ''' </summary>
    Public Sub syoki()
        ' Cleared using the picture box sizes, so img and img3 must stay at least as large as
        ' PictureBox1 and PictureBox3.
        g.FillRectangle(Brushes.White, 0, 0, PictureBox1.Width, PictureBox1.Height)
        ' The box is pointed at img again here and at the end of each mon routine, so it shows the
        ' bitmap as last drawn.
        PictureBox1.Image = img
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        ' The strip box is pointed at the whitened img3 the same way, so no answers remain visible
        ' once a new problem loads.
        PictureBox3.Image = img3

        For i = 1 To 20
            monst(i) = ""
        Next
        For i = 1 To 20
            mkota(i) = ""
            stkota(i) = ""
        Next
        ' An itist of 0 means x 0 on the first strip row, so an unused answer stays off the strip
        ' only because its mkota entry is empty, not because of its itist.
        For i = 1 To 20
            itist(i) = 0
            miti(i) = 0
        Next

    End Sub
    ''' <summary>
    ''' Per-problem data written by the mon routines. monst holds the question lines as drawn,
    ''' stkota the same lines with the blanks filled in, and mkota(i) the answer for blank (i).
    ''' itist holds each answer's packed position on the strip, and miti the y of each question
    ''' line. miti(16) to miti(20) describe the figure for Form52 and Form53: 1 in miti(16) keeps
    ''' Form53 from adding a 答え line (the filled-in proof is the answer), miti(17) is the side the
    ''' figure is drawn at, miti(18) and miti(19) its x and y, and miti(20) the wrap width of the
    ''' lines beside it.
    ''' </summary>
    Public mkota(20) As String
    Public monst(20) As String
    Public stkota(20) As String
    Public itist(20) As Integer
    Public miti(20) As Integer
    ''' <summary>
    ''' Sets the figure slots of miti and draws pic on the question image at the same place and
    ''' size as Form52 and Form53 draw it. Every mon routine calls it after drawing its figure.
    ''' The 600×600 figure is shrunk to a 400 px square right of the proof, below the opening
    ''' paragraph, and the proof lines wrap at 30 so they stay left of it.
    ''' </summary>
    Public Sub zu()
        miti(16) = 1
        miti(17) = 400
        ' 880 + 400 = 1280 stays inside img's 1300 px width, and 130 + 400 = 530 inside its 600 px
        ' height.
        miti(18) = 880
        miti(19) = 130
        ' With xx = 20 the proof lines wrap after 27 × 30 = 810 px, so they end by x 830, left of
        ' the figure at 880.
        miti(20) = 30
        g.DrawImage(pic, miti(18), miti(19), miti(17), miti(17))
    End Sub
    ''' <summary>
    ''' Problem 1: the path of width a around a round pond of radius r. Its area S equals a times
    ''' the length ℓ of the circle through the middle of the path.
    ''' </summary>
    Public Sub mon1()
        ' s is local: s(1) to s(9) are drawn below, and s(20) holds the question without its
        ' fill-in instructions. s(20) is never drawn here, but it is copied into monst(20) with
        ' the other lines, so Button8_Click carries it into its slot block.
        Dim s(20) As String
        syoki()
        s(1) = "　図のように，半径rの円形の池の周りに幅aの道がある。道の面積をS，道のまん中を通る円の周の長さをℓとすると，S=aℓとなることを次のように証明した。(1)から(6)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        ' A blank is written as its number in parentheses with spaces around it, so the gap left
        ' for an answer is set by the spaces typed here.
        s(3) = "　道の面積Sは，半径( (1) )の円の面積から半径rの円の面積をひいたものだから"
        s(4) = "　　S=(　　(2)　　)-πr^"
        s(5) = "　　 =2πar+πa^"
        s(6) = "　　 =(　　(3)　　)"
        s(7) = "　道のまん中を通る円の半径は(　(4)　)だから"
        ' #a/2# is a fraction in gyou2's markup; the same text appears in stkota and mkota, so the
        ' answer strip draws it the same way.
        s(8) = "　　ℓ=2π(r+#a/2#)=(　　(5)　　)"
        ' Blank (3) appears again in s(9). It has one mkota entry, so the strip lists answers by
        ' blank number, not by line.
        s(9) = "　よって，aℓ=(　　(3)　　)となり，S=( (6) )である。"
        s(20) = "　図のように，半径rの円形の池の周りに幅aの道がある。道の面積をS，道のまん中を通る円の周の長さをℓとすると，S=aℓとなることを証明しなさい。"
        ' stkota keeps s line for line with every blank filled in, so stkota(k) is the worked form
        ' of s(k); stkota(1) reuses s(1) unchanged.
        stkota(1) = s(1)
        stkota(2) = "証明"
        stkota(3) = "　道の面積Sは，半径r+aの円の面積から半径rの円の面積をひいたものだから"
        stkota(4) = "　　S=π(r+a)^-πr^"
        stkota(5) = "　　 =2πar+πa^"
        stkota(6) = "　　 =πa(2r+a)"
        stkota(7) = "　道のまん中を通る円の半径はr+#a/2#だから"
        stkota(8) = "　　ℓ=2π(r+#a/2#)=π(2r+a)"
        stkota(9) = "　よって，aℓ=πa(2r+a)となり，S=aℓである。"
        ' mkota(k) answers blank (k) and uses the same markup as the question: mkota(2) ends with
        ' a squared sign and mkota(4) draws as r plus a fraction.
        mkota(1) = "r+a"
        mkota(2) = "π(r+a)^"
        mkota(3) = "πa(2r+a)"
        mkota(4) = "r+#a/2#"
        mkota(5) = "π(2r+a)"
        mkota(6) = "aℓ"
        ' Six answers on two strip rows: 0, 300 and 600 are x offsets on the first row, and 1000,
        ' 1300 and 1600 mean x 0, 300 and 600 on the second.
        itist(1) = 0
        itist(2) = 300
        itist(3) = 600
        itist(4) = 1000
        itist(5) = 1300
        itist(6) = 1600

        ' All 20 monst entries are overwritten, the empty ones and s(20) included.
        For i = 1 To 20
            monst(i) = s(i)
        Next
        ' The pond (radius 150) in the path (outer radius 230), the dashed middle circle and the
        ' radius r and width a drawn along one line from the centre.
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ' Grey disk first, then a white disk over its middle: what stays grey is the ring. The
        ' outlines come after the fills so no fill covers them.
        pg.FillEllipse(Brushes.LightGray, 70, 70, 460, 460)
        pg.FillEllipse(Brushes.White, 150, 150, 300, 300)
        pg.DrawEllipse(pen2b, 70, 70, 460, 460)
        pg.DrawEllipse(pen2b, 150, 150, 300, 300)
        ' The dashed middle circle has radius 190, halfway between the pond's 150 and the outer
        ' 230: its box from 110 to 490 is 380 across.
        pg.DrawEllipse(pend, 110, 110, 380, 380)
        pg.FillEllipse(Brushes.Black, 296, 296, 8, 8)
        ' The line from the centre to the outer edge at x 530 carries both labels: r over the
        ' first 150 px and a over the last 80.
        pg.DrawLine(pen1b, 300, 300, 530, 300)
        pg.DrawString("O", fntfj, Brushes.Black, 262, 302)
        pg.DrawString("r", fntf, Brushes.Black, 365, 258)
        pg.DrawString("a", fntf, Brushes.Black, 478, 258)
        pg.DrawString("池", fntfj, Brushes.Black, 282, 190)
        pg.DrawString("道", fntfj, Brushes.Black, 282, 460)
        pg.DrawString("ℓ", fntf, Brushes.Black, 420, 128)
        ' zu has to run after the figure is finished, because it pastes pic onto img as it is at
        ' that moment.
        zu()
        ' 問 is drawn alone at x 0 with a tiny width (su 5); the question text starts 20 px to its
        ' right.
        gyou2(0, 0, "問", 5)
        ' s(1) wraps at su 45, 1215 px from x 20, so it may run above the figure's columns; the
        ' proof and the figure both start at y 130, three 40 px rows down.
        gyou2(20, 0, s(1), 45)
        gyou2(20, 130, s(2), 30)
        ' s(3) wraps at su 30 and is given two rows (170 to 250); the lines after it get one row
        ' each.
        gyou2(20, 170, s(3), 30)
        gyou2(20, 250, s(4), 30)
        gyou2(20, 290, s(5), 30)
        gyou2(20, 330, s(6), 30)
        gyou2(20, 380, s(7), 30)
        gyou2(20, 430, s(8), 30)
        gyou2(20, 480, s(9), 30)
        ' miti repeats the y values passed to gyou2 above and is kept in step with them by hand,
        ' so a changed y needs both edits.
        miti(1) = 0
        miti(2) = 130
        miti(3) = 170
        miti(4) = 250
        miti(5) = 290
        miti(6) = 330
        miti(7) = 380
        miti(8) = 430
        miti(9) = 480

        ' Pointing the box at img once the drawing is done lets it show the finished problem.
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 2: the path of width a around a square pond of side p. Its area is a times the
    ''' length of the dashed square through the middle of the path.
    ''' </summary>
    Public Sub mon2()
        Dim s(20) As String
        syoki()
        s(1) = "　図のように，1辺pの正方形の池の周りに幅aの道がある。道の面積をS，道のまん中を通る線の長さをℓとすると，S=aℓとなることを次のように証明した。(1)から(6)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        s(3) = "　道の面積Sは，1辺( (1) )の正方形の面積から1辺pの正方形の面積をひいたものだから"
        s(4) = "　　S=(　　(2)　　)-p^"
        s(5) = "　　 =(　　(3)　　)"
        s(6) = "　　 =(　　(4)　　)"
        s(7) = "　道のまん中を通る線は1辺( (5) )の正方形だから"
        s(8) = "　　ℓ=(　　(6)　　)"
        s(9) = "　よって，aℓ=(　　(4)　　)となり，S=aℓである。"
        s(20) = "　図のように，1辺pの正方形の池の周りに幅aの道がある。道の面積をS，道のまん中を通る線の長さをℓとすると，S=aℓとなることを証明しなさい。"
        stkota(1) = s(1)
        stkota(2) = "証明"
        stkota(3) = "　道の面積Sは，1辺p+2aの正方形の面積から1辺pの正方形の面積をひいたものだから"
        stkota(4) = "　　S=(p+2a)^-p^"
        stkota(5) = "　　 =4ap+4a^"
        stkota(6) = "　　 =4a(p+a)"
        stkota(7) = "　道のまん中を通る線は1辺p+aの正方形だから"
        stkota(8) = "　　ℓ=4(p+a)"
        stkota(9) = "　よって，aℓ=4a(p+a)となり，S=aℓである。"
        ' mkota(4) answers both the blank in s(6) and the one in s(9).
        mkota(1) = "p+2a"
        mkota(2) = "(p+2a)^"
        mkota(3) = "4ap+4a^"
        mkota(4) = "4a(p+a)"
        mkota(5) = "p+a"
        mkota(6) = "4(p+a)"
        ' Same two-row packing as mon1: (1) to (3) at x 0, 300 and 600 on the first row, (4) to
        ' (6) at the same x on the second.
        itist(1) = 0
        itist(2) = 300
        itist(3) = 600
        itist(4) = 1000
        itist(5) = 1300
        itist(6) = 1600

        For i = 1 To 20
            monst(i) = s(i)
        Next
        ' The pond (side 240) in the path (outer side 440), the dashed middle square, and the
        ' side p and width a marked with thin lines.
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ' The outer square from 80 to 520 (440) around the pond from 180 to 420 (240) leaves a
        ' path 100 wide. The dashed square from 130 to 470 has side 340, the pond plus one path
        ' width, matching p + a.
        pg.FillRectangle(Brushes.LightGray, 80, 80, 440, 440)
        pg.FillRectangle(Brushes.White, 180, 180, 240, 240)
        pg.DrawRectangle(pen2b, 80, 80, 440, 440)
        pg.DrawRectangle(pen2b, 180, 180, 240, 240)
        pg.DrawRectangle(pend, 130, 130, 340, 340)
        ' The thin line at y 390 spans the pond's side for p; the one at y 300 from 420 to 520
        ' spans the right-hand path for a.
        pg.DrawLine(pen1b, 180, 390, 420, 390)
        pg.DrawLine(pen1b, 420, 300, 520, 300)
        pg.DrawString("p", fntf, Brushes.Black, 288, 345)
        pg.DrawString("a", fntf, Brushes.Black, 455, 258)
        pg.DrawString("池", fntfj, Brushes.Black, 282, 240)
        pg.DrawString("道", fntfj, Brushes.Black, 282, 475)
        pg.DrawString("ℓ", fntf, Brushes.Black, 200, 88)
        zu()
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 130, s(2), 30)
        gyou2(20, 170, s(3), 30)
        gyou2(20, 250, s(4), 30)
        gyou2(20, 290, s(5), 30)
        gyou2(20, 330, s(6), 30)
        gyou2(20, 370, s(7), 30)
        gyou2(20, 410, s(8), 30)
        gyou2(20, 450, s(9), 30)
        ' As in mon1, these y values have to match the gyou2 calls above.
        miti(1) = 0
        miti(2) = 130
        miti(3) = 170
        miti(4) = 250
        miti(5) = 290
        miti(6) = 330
        miti(7) = 370
        miti(8) = 410
        miti(9) = 450

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 3: the path of width a around a p by q rectangular flower bed, with the same result
    ''' S = aℓ.
    ''' </summary>
    Public Sub mon3()
        Dim s(20) As String
        syoki()
        s(1) = "　図のように，縦p，横qの長方形の花だんの周りに幅aの道がある。道の面積をS，道のまん中を通る線の長さをℓとすると，S=aℓとなることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        s(3) = "　道の面積Sは，縦( (1) )，横( (2) )の長方形の面積から縦p，横qの長方形の面積をひいたものだから"
        s(4) = "　　S=(　　　(3)　　　)-pq"
        s(5) = "　　 =(　　　(4)　　　)"
        s(6) = "　　 =(　　　(5)　　　)"
        ' s(7) gives the middle rectangle's height p+a outright and leaves only its width as blank
        ' (6).
        s(7) = "　道のまん中を通る線は縦p+a，横( (6) )の長方形だから"
        s(8) = "　　ℓ=2(p+a)+2(q+a)=(　　(7)　　)"
        s(9) = "　よって，aℓ=(　　　(5)　　　)となり，S=aℓである。"
        s(20) = "　図のように，縦p，横qの長方形の花だんの周りに幅aの道がある。道の面積をS，道のまん中を通る線の長さをℓとすると，S=aℓとなることを証明しなさい。"
        stkota(1) = s(1)
        stkota(2) = "証明"
        stkota(3) = "　道の面積Sは，縦p+2a，横q+2aの長方形の面積から縦p，横qの長方形の面積をひいたものだから"
        stkota(4) = "　　S=(p+2a)(q+2a)-pq"
        stkota(5) = "　　 =2ap+2aq+4a^"
        stkota(6) = "　　 =2a(p+q+2a)"
        stkota(7) = "　道のまん中を通る線は縦p+a，横q+aの長方形だから"
        stkota(8) = "　　ℓ=2(p+a)+2(q+a)=2(p+q+2a)"
        stkota(9) = "　よって，aℓ=2a(p+q+2a)となり，S=aℓである。"
        mkota(1) = "p+2a"
        mkota(2) = "q+2a"
        mkota(3) = "(p+2a)(q+2a)"
        mkota(4) = "2ap+2aq+4a^"
        mkota(5) = "2a(p+q+2a)"
        mkota(6) = "q+a"
        mkota(7) = "2(p+q+2a)"
        ' Seven answers over three rows: (1) to (3) at 0, 250 and 500; (4) and (5) at x 0 and 400
        ' on the second row; (6) and (7) at x 0 and 300 on the third. The long (3) and (4) get the
        ' wider gaps.
        itist(1) = 0
        itist(2) = 250
        itist(3) = 500
        itist(4) = 1000
        itist(5) = 1400
        itist(6) = 2000
        itist(7) = 2300

        For i = 1 To 20
            monst(i) = s(i)
        Next
        ' The bed (320 wide, 180 high) in the path (width 80), and the dashed middle rectangle.
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
        pg.FillRectangle(Brushes.LightGray, 60, 130, 480, 340)
        pg.FillRectangle(Brushes.White, 140, 210, 320, 180)
        pg.DrawRectangle(pen2b, 60, 130, 480, 340)
        pg.DrawRectangle(pen2b, 140, 210, 320, 180)
        pg.DrawRectangle(pend, 100, 170, 400, 260)
        ' The vertical at x 180 spans the bed's height for p and the horizontal at y 360 its width
        ' for q; the short line at y 300 crosses the right-hand path for a.
        pg.DrawLine(pen1b, 180, 210, 180, 390)
        pg.DrawLine(pen1b, 140, 360, 460, 360)
        pg.DrawLine(pen1b, 460, 300, 540, 300)
        pg.DrawString("p", fntf, Brushes.Black, 190, 255)
        pg.DrawString("q", fntf, Brushes.Black, 340, 315)
        pg.DrawString("a", fntf, Brushes.Black, 488, 258)
        pg.DrawString("花だん", fntfj, Brushes.Black, 255, 225)
        pg.DrawString("道", fntfj, Brushes.Black, 282, 425)
        pg.DrawString("ℓ", fntf, Brushes.Black, 200, 130)
        zu()
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 130, s(2), 30)
        gyou2(20, 170, s(3), 30)
        gyou2(20, 250, s(4), 30)
        gyou2(20, 290, s(5), 30)
        gyou2(20, 330, s(6), 30)
        gyou2(20, 370, s(7), 30)
        gyou2(20, 410, s(8), 30)
        gyou2(20, 450, s(9), 30)
        miti(1) = 0
        miti(2) = 130
        miti(3) = 170
        miti(4) = 250
        miti(5) = 290
        miti(6) = 330
        miti(7) = 370
        miti(8) = 410
        miti(9) = 450

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 4: the path of width a around a p by q rectangle whose four corners are quarter
    ''' circles of radius a. The corners make one circle of radius a, and the middle line one of
    ''' radius a/2.
    ''' </summary>
    Public Sub mon4()
        Dim s(20) As String
        syoki()
        s(1) = "　縦p，横qの長方形の花だんの周りに，4つの角が半径aのおうぎ形になった幅aの道がある。道の面積をS，道のまん中を通る線の長さをℓとすると，S=aℓとなることを次のように証明した。(1)から(5)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        ' s(3) names the pieces the path is cut into; blank (1) is the single circle the four
        ' corner pieces make together.
        s(3) = "　道は，縦p横aの長方形2つと縦a横qの長方形2つと，4つのおうぎ形を合わせた(　(1)　)1つからできているから"
        s(4) = "　　S=(　　　(2)　　　)"
        s(5) = "　道のまん中を通る線は，長さpの線分2本と長さqの線分2本と，4つの弧を合わせた半径( (3) )の円周からできているから"
        s(6) = "　　ℓ=2p+2q+2π×#a/2#"
        s(7) = "　　 =(　　　(4)　　　)"
        s(8) = "　よって，aℓ=(　　　(2)　　　)となり，S=( (5) )である。"
        s(20) = "　縦p，横qの長方形の花だんの周りに，4つの角が半径aのおうぎ形になった幅aの道がある。道の面積をS，道のまん中を通る線の長さをℓとすると，S=aℓとなることを証明しなさい。"
        stkota(1) = s(1)
        stkota(2) = "証明"
        stkota(3) = "　道は，縦p横aの長方形2つと縦a横qの長方形2つと，4つのおうぎ形を合わせた半径aの円1つからできているから"
        stkota(4) = "　　S=2ap+2aq+πa^"
        stkota(5) = "　道のまん中を通る線は，長さpの線分2本と長さqの線分2本と，4つの弧を合わせた半径#a/2#の円周からできているから"
        stkota(6) = "　　ℓ=2p+2q+2π×#a/2#"
        stkota(7) = "　　 =2p+2q+πa"
        stkota(8) = "　よって，aℓ=2ap+2aq+πa^となり，S=aℓである。"
        mkota(1) = "半径aの円"
        mkota(2) = "2ap+2aq+πa^"
        mkota(3) = "#a/2#"
        mkota(4) = "2p+2q+πa"
        mkota(5) = "aℓ"
        ' (1) at x 0 and (2) at 350 on the first row; (3), (4) and (5) at x 0, 250 and 650 on the
        ' second.
        itist(1) = 0
        itist(2) = 350
        itist(3) = 1000
        itist(4) = 1250
        itist(5) = 1650

        For i = 1 To 20
            monst(i) = s(i)
        Next
        ' The bed (260 wide, 160 high), the path of width 90 with round corners, the thin lines that
        ' cut the path into rectangles and quarter circles, and the dashed middle line.
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ' The path is built by fills: a wide and a tall rectangle form a cross 440 by 340, and
        ' four disks of diameter 180 centred on the bed's corners round it to radius 90. The bed,
        ' 260 × 160, is whitened last.
        pg.FillRectangle(Brushes.LightGray, 80, 220, 440, 160)
        pg.FillRectangle(Brushes.LightGray, 170, 130, 260, 340)
        pg.FillEllipse(Brushes.LightGray, 80, 130, 180, 180)
        pg.FillEllipse(Brushes.LightGray, 340, 130, 180, 180)
        pg.FillEllipse(Brushes.LightGray, 80, 290, 180, 180)
        pg.FillEllipse(Brushes.LightGray, 340, 290, 180, 180)
        pg.FillRectangle(Brushes.White, 170, 220, 260, 160)
        pg.DrawRectangle(pen2b, 170, 220, 260, 160)
        pg.DrawLine(pen2b, 170, 130, 430, 130)
        pg.DrawLine(pen2b, 170, 470, 430, 470)
        pg.DrawLine(pen2b, 80, 220, 80, 380)
        pg.DrawLine(pen2b, 520, 220, 520, 380)
        ' Each quarter arc uses its disk's box. GDI+ angles run clockwise from the positive x
        ' axis, so starts of 180, 270, 0 and 90 with a 90° sweep give the upper-left, upper-right,
        ' lower-right and lower-left quarters.
        pg.DrawArc(pen2b, 80, 130, 180, 180, 180, 90)
        pg.DrawArc(pen2b, 340, 130, 180, 180, 270, 90)
        pg.DrawArc(pen2b, 340, 290, 180, 180, 0, 90)
        pg.DrawArc(pen2b, 80, 290, 180, 180, 90, 90)
        ' Thin lines from each bed corner to the outer edge cut the path into the rectangles and
        ' quarter circles that s(3) describes.
        pg.DrawLine(pen1b, 170, 130, 170, 220)
        pg.DrawLine(pen1b, 80, 220, 170, 220)
        pg.DrawLine(pen1b, 430, 130, 430, 220)
        pg.DrawLine(pen1b, 430, 220, 520, 220)
        pg.DrawLine(pen1b, 170, 380, 170, 470)
        pg.DrawLine(pen1b, 80, 380, 170, 380)
        pg.DrawLine(pen1b, 430, 380, 430, 470)
        pg.DrawLine(pen1b, 430, 380, 520, 380)
        ' The dashed middle line runs 45 px out from the bed, half the path width, and turns each
        ' corner on a 90 px box, a radius of 45 about the same corner point.
        pg.DrawLine(pend, 170, 175, 430, 175)
        pg.DrawLine(pend, 170, 425, 430, 425)
        pg.DrawLine(pend, 125, 220, 125, 380)
        pg.DrawLine(pend, 475, 220, 475, 380)
        pg.DrawArc(pend, 125, 175, 90, 90, 180, 90)
        pg.DrawArc(pend, 385, 175, 90, 90, 270, 90)
        pg.DrawArc(pend, 385, 335, 90, 90, 0, 90)
        pg.DrawArc(pend, 125, 335, 90, 90, 90, 90)
        pg.DrawString("p", fntf, Brushes.Black, 180, 280)
        pg.DrawString("q", fntf, Brushes.Black, 290, 335)
        pg.DrawString("a", fntf, Brushes.Black, 110, 165)
        pg.DrawString("a", fntf, Brushes.Black, 180, 155)
        pg.DrawString("花だん", fntfj, Brushes.Black, 255, 235)
        pg.DrawString("ℓ", fntf, Brushes.Black, 290, 175)
        zu()
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 130, s(2), 30)
        gyou2(20, 170, s(3), 30)
        gyou2(20, 250, s(4), 30)
        gyou2(20, 290, s(5), 30)
        gyou2(20, 380, s(6), 30)
        gyou2(20, 430, s(7), 30)
        gyou2(20, 470, s(8), 30)
        ' These y values follow the gyou2 calls above; s(5) is given 90 px, room for two wrapped
        ' rows.
        miti(1) = 0
        miti(2) = 130
        miti(3) = 170
        miti(4) = 250
        miti(5) = 290
        miti(6) = 380
        miti(7) = 430
        miti(8) = 470

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 5: the path of width a around a pond made of a rectangle with straight sides of
    ''' length b and two half circles of radius r.
    ''' </summary>
    Public Sub mon5()
        Dim s(20) As String
        syoki()
        s(1) = "　直線部分の長さがb，両端の半円の半径がrの池の周りに幅aの道がある。道の面積をS，道のまん中を通る線の長さをℓとすると，S=aℓとなることを次のように証明した。(1)から(5)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        s(3) = "　道は，縦a横bの長方形2つと，半径r+aの円から半径rの円をひいた部分を合わせたものだから"
        s(4) = "　　S=( (1) )+π(r+a)^-πr^"
        s(5) = "　　 =(　　　(2)　　　)"
        s(6) = "　道のまん中を通る線は，長さbの線分2本と半径(　(3)　)の円周からできているから"
        s(7) = "　　ℓ=2b+2π(r+#a/2#)=(　　(4)　　)"
        s(8) = "　よって，aℓ=(　　　(2)　　　)となり，S=( (5) )である。"
        s(20) = "　直線部分の長さがb，両端の半円の半径がrの池の周りに幅aの道がある。道の面積をS，道のまん中を通る線の長さをℓとすると，S=aℓとなることを証明しなさい。"
        stkota(1) = s(1)
        stkota(2) = "証明"
        stkota(3) = "　道は，縦a横bの長方形2つと，半径r+aの円から半径rの円をひいた部分を合わせたものだから"
        stkota(4) = "　　S=2ab+π(r+a)^-πr^"
        stkota(5) = "　　 =2ab+2πar+πa^"
        stkota(6) = "　道のまん中を通る線は，長さbの線分2本と半径r+#a/2#の円周からできているから"
        stkota(7) = "　　ℓ=2b+2π(r+#a/2#)=2b+2πr+πa"
        stkota(8) = "　よって，aℓ=2ab+2πar+πa^となり，S=aℓである。"
        mkota(1) = "2ab"
        mkota(2) = "2ab+2πar+πa^"
        mkota(3) = "r+#a/2#"
        mkota(4) = "2b+2πr+πa"
        mkota(5) = "aℓ"
        ' (1) at 0 and (2) at 250 on the first row; (3), (4) and (5) at x 0, 300 and 700 on the
        ' second.
        itist(1) = 0
        itist(2) = 250
        itist(3) = 1000
        itist(4) = 1300
        itist(5) = 1700

        For i = 1 To 20
            monst(i) = s(i)
        Next
        ' The pond (straight part 160, radius 90) in the path of width 70, the dashed middle line,
        ' and the thin lines that cut off the two rectangles of the path.
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ' Outer shape: a 160 × 320 rectangle between disks of radius 160 centred at (220, 300) and
        ' (380, 300). The pond is built the same way with radius 90, so the path is 70 wide and
        ' the straight parts are 160 long.
        pg.FillRectangle(Brushes.LightGray, 220, 140, 160, 320)
        pg.FillEllipse(Brushes.LightGray, 60, 140, 320, 320)
        pg.FillEllipse(Brushes.LightGray, 220, 140, 320, 320)
        pg.FillRectangle(Brushes.White, 220, 210, 160, 180)
        pg.FillEllipse(Brushes.White, 130, 210, 180, 180)
        pg.FillEllipse(Brushes.White, 290, 210, 180, 180)
        pg.DrawLine(pen2b, 220, 140, 380, 140)
        pg.DrawLine(pen2b, 220, 460, 380, 460)
        ' The left outer half circle sweeps 180° from 90, round through the left; the right one
        ' from 270, round through the right. The pond's arcs use the same angles.
        pg.DrawArc(pen2b, 60, 140, 320, 320, 90, 180)
        pg.DrawArc(pen2b, 220, 140, 320, 320, 270, 180)
        pg.DrawLine(pen2b, 220, 210, 380, 210)
        pg.DrawLine(pen2b, 220, 390, 380, 390)
        pg.DrawArc(pen2b, 130, 210, 180, 180, 90, 180)
        pg.DrawArc(pen2b, 290, 210, 180, 180, 270, 180)
        ' Short thin lines at x 220 and 380 close off the two path rectangles of s(3) from the
        ' curved ends.
        pg.DrawLine(pen1b, 220, 140, 220, 210)
        pg.DrawLine(pen1b, 380, 140, 380, 210)
        pg.DrawLine(pen1b, 220, 390, 220, 460)
        pg.DrawLine(pen1b, 380, 390, 380, 460)
        pg.DrawLine(pend, 220, 175, 380, 175)
        pg.DrawLine(pend, 220, 425, 380, 425)
        ' Dashed arcs of radius 125, the pond's 90 plus half of 70, about the same two centres.
        pg.DrawArc(pend, 95, 175, 250, 250, 90, 180)
        pg.DrawArc(pend, 255, 175, 250, 250, 270, 180)
        ' The dot is the right half circle's centre; the line from it to x 540 is 160 long, r over
        ' its first 90 px and a over the last 70.
        pg.FillEllipse(Brushes.Black, 376, 296, 8, 8)
        pg.DrawLine(pen1b, 380, 300, 540, 300)
        pg.DrawString("b", fntf, Brushes.Black, 290, 215)
        pg.DrawString("r", fntf, Brushes.Black, 415, 258)
        pg.DrawString("a", fntf, Brushes.Black, 495, 258)
        pg.DrawString("池", fntfj, Brushes.Black, 260, 290)
        pg.DrawString("ℓ", fntf, Brushes.Black, 290, 135)
        zu()
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 130, s(2), 30)
        gyou2(20, 170, s(3), 30)
        gyou2(20, 250, s(4), 30)
        gyou2(20, 290, s(5), 30)
        gyou2(20, 340, s(6), 30)
        gyou2(20, 430, s(7), 30)
        gyou2(20, 480, s(8), 30)
        miti(1) = 0
        miti(2) = 130
        miti(3) = 170
        miti(4) = 250
        miti(5) = 290
        miti(6) = 340
        miti(7) = 430
        miti(8) = 480

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 6: making the radius of a circle a longer makes its circumference 2πa longer,
    ''' whatever the radius r was.
    ''' </summary>
    Public Sub mon6()
        Dim s(20) As String
        syoki()
        s(1) = "　円の半径をaだけ長くすると，円周の長さは，もとの円の大きさに関係なく2πaだけ長くなることを次のように証明した。(1)から(4)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        s(3) = "　もとの円の半径をrとすると，もとの円の円周の長さは( (1) )"
        s(4) = "　半径をaだけ長くした円の円周の長さは(　(2)　)"
        s(5) = "　その差は"
        s(6) = "　　2π(r+a)-2πr"
        s(7) = "　　=2πr+2πa-2πr"
        s(8) = "　　=( (3) )"
        ' s(9) repeats blank (3) and adds (4); each is answered once in mkota.
        s(9) = "　( (3) )は( (4) )をふくまないから，円周の長さの差は，もとの円の大きさに関係なく2πaである。"
        s(20) = "　円の半径をaだけ長くすると，円周の長さは，もとの円の大きさに関係なく2πaだけ長くなることを証明しなさい。"
        stkota(1) = s(1)
        stkota(2) = "証明"
        stkota(3) = "　もとの円の半径をrとすると，もとの円の円周の長さは2πr"
        stkota(4) = "　半径をaだけ長くした円の円周の長さは2π(r+a)"
        stkota(5) = "　その差は"
        stkota(6) = "　　2π(r+a)-2πr"
        stkota(7) = "　　=2πr+2πa-2πr"
        stkota(8) = "　　=2πa"
        stkota(9) = "　2πaはrをふくまないから，円周の長さの差は，もとの円の大きさに関係なく2πaである。"
        mkota(1) = "2πr"
        mkota(2) = "2π(r+a)"
        mkota(3) = "2πa"
        mkota(4) = "r"
        ' Four answers on one row, at x 0, 250, 550 and 800.
        itist(1) = 0
        itist(2) = 250
        itist(3) = 550
        itist(4) = 800

        For i = 1 To 20
            monst(i) = s(i)
        Next
        ' The circle of radius 150 and the one of radius 230 around the same centre.
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ' Radii 150 and 230 about (300, 300), the same centre and sizes as mon1, without the path
        ' fill or the middle line.
        pg.DrawEllipse(pen2b, 150, 150, 300, 300)
        pg.DrawEllipse(pen2b, 70, 70, 460, 460)
        pg.FillEllipse(Brushes.Black, 296, 296, 8, 8)
        pg.DrawLine(pen1b, 300, 300, 530, 300)
        pg.DrawString("O", fntfj, Brushes.Black, 262, 302)
        pg.DrawString("r", fntf, Brushes.Black, 365, 258)
        pg.DrawString("a", fntf, Brushes.Black, 478, 258)
        zu()
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 130, s(2), 30)
        gyou2(20, 170, s(3), 30)
        gyou2(20, 210, s(4), 30)
        gyou2(20, 250, s(5), 30)
        gyou2(20, 290, s(6), 30)
        gyou2(20, 330, s(7), 30)
        gyou2(20, 370, s(8), 30)
        gyou2(20, 410, s(9), 30)
        miti(1) = 0
        miti(2) = 130
        miti(3) = 170
        miti(4) = 210
        miti(5) = 250
        miti(6) = 290
        miti(7) = 330
        miti(8) = 370
        miti(9) = 410

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 7: on a running track with straight parts of length b and lanes 1 m wide, the lane
    ''' next outside is 2π m longer than the inner lane. Units are written with the full-width ｍ so
    ''' gyou2 draws them upright.
    ''' </summary>
    Public Sub mon7()
        Dim s(20) As String
        syoki()
        s(1) = "　図の陸上競技場のトラックは，直線部分の長さがbｍ，内側のレーンの半円の半径がrｍで，レーンの幅は1ｍである。内側のレーンと外側のレーンをそれぞれ1周するとき，外側のレーンは内側のレーンより2πｍ長いことを次のように証明した。(1)から(4)の(　　)に適語や式を入れなさい。"
        s(2) = "証明"
        s(3) = "　内側のレーンの長さは，長さbｍの直線2本と半径rｍの半円2つだから"
        s(4) = "　　(　　(1)　　)(ｍ)"
        s(5) = "　外側のレーンの半円の半径は( (2) )ｍだから，外側のレーンの長さは"
        s(6) = "　　2b+2π(r+1)=(　　(3)　　)(ｍ)"
        s(7) = "　その差は　(2b+2πr+2π)-(2b+2πr)=( (4) )(ｍ)"
        s(8) = "　したがって，外側のレーンは内側のレーンより( (4) )ｍ長い。"
        s(20) = "　図の陸上競技場のトラックは，直線部分の長さがbｍ，内側のレーンの半円の半径がrｍで，レーンの幅は1ｍである。内側のレーンと外側のレーンをそれぞれ1周するとき，外側のレーンは内側のレーンより2πｍ長いことを証明しなさい。"
        stkota(1) = s(1)
        stkota(2) = "証明"
        stkota(3) = "　内側のレーンの長さは，長さbｍの直線2本と半径rｍの半円2つだから"
        stkota(4) = "　　2b+2πr(ｍ)"
        stkota(5) = "　外側のレーンの半円の半径はr+1ｍだから，外側のレーンの長さは"
        stkota(6) = "　　2b+2π(r+1)=2b+2πr+2π(ｍ)"
        stkota(7) = "　その差は　(2b+2πr+2π)-(2b+2πr)=2π(ｍ)"
        stkota(8) = "　したがって，外側のレーンは内側のレーンより2πｍ長い。"
        mkota(1) = "2b+2πr"
        mkota(2) = "r+1"
        mkota(3) = "2b+2πr+2π"
        mkota(4) = "2π"
        ' (1) to (3) on the first row at 0, 300 and 550; (4), used in both s(7) and s(8), on the
        ' second row at x 0.
        itist(1) = 0
        itist(2) = 300
        itist(3) = 550
        itist(4) = 1000

        For i = 1 To 20
            monst(i) = s(i)
        Next
        ' The track: straight parts 200 long, the inner edge of the inner lane at radius 100 and
        ' lanes 40 wide.
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ' The track by fills: outer radius 180 and straights 200, then the infield whitened at
        ' radius 100. The thin line at radius 140 splits the two lanes, each 40 px wide.
        pg.FillRectangle(Brushes.LightGray, 200, 120, 200, 360)
        pg.FillEllipse(Brushes.LightGray, 20, 120, 360, 360)
        pg.FillEllipse(Brushes.LightGray, 220, 120, 360, 360)
        pg.FillRectangle(Brushes.White, 200, 200, 200, 200)
        pg.FillEllipse(Brushes.White, 100, 200, 200, 200)
        pg.FillEllipse(Brushes.White, 300, 200, 200, 200)
        pg.DrawLine(pen2b, 200, 200, 400, 200)
        pg.DrawLine(pen2b, 200, 400, 400, 400)
        pg.DrawArc(pen2b, 100, 200, 200, 200, 90, 180)
        pg.DrawArc(pen2b, 300, 200, 200, 200, 270, 180)
        pg.DrawLine(pen1b, 200, 160, 400, 160)
        pg.DrawLine(pen1b, 200, 440, 400, 440)
        pg.DrawArc(pen1b, 60, 160, 280, 280, 90, 180)
        pg.DrawArc(pen1b, 260, 160, 280, 280, 270, 180)
        pg.DrawLine(pen2b, 200, 120, 400, 120)
        pg.DrawLine(pen2b, 200, 480, 400, 480)
        pg.DrawArc(pen2b, 20, 120, 360, 360, 90, 180)
        pg.DrawArc(pen2b, 220, 120, 360, 360, 270, 180)
        pg.FillEllipse(Brushes.Black, 396, 296, 8, 8)
        ' From the right centre (400, 300) the line runs 140 px to x 540: r is labelled over the
        ' first 100 px and 1ｍ over the last 40, the inner lane.
        pg.DrawLine(pen1b, 400, 300, 540, 300)
        pg.DrawString("b", fntf, Brushes.Black, 290, 205)
        pg.DrawString("r", fntf, Brushes.Black, 435, 258)
        pg.DrawString("1ｍ", fntfj, Brushes.Black, 505, 305)
        ' The lane names use the text font fnt, not the figure fonts, so after the 2/3 scaling
        ' they come out smaller than the letters.
        pg.DrawString("内側のレーン", fnt, Brushes.Black, 220, 168)
        pg.DrawString("外側のレーン", fnt, Brushes.Black, 220, 128)
        zu()
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 130, s(2), 30)
        gyou2(20, 170, s(3), 30)
        gyou2(20, 250, s(4), 30)
        gyou2(20, 290, s(5), 30)
        gyou2(20, 370, s(6), 30)
        gyou2(20, 410, s(7), 30)
        gyou2(20, 450, s(8), 30)
        miti(1) = 0
        miti(2) = 130
        miti(3) = 170
        miti(4) = 250
        miti(5) = 290
        miti(6) = 370
        miti(7) = 410
        miti(8) = 450

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 8: the half circles on AB, AC and CB, with C on AB. The arc on AB is as long as the
    ''' other two arcs together.
    ''' </summary>
    Public Sub mon8()
        Dim s(20) As String
        syoki()
        s(1) = "　線分AB上に点Cをとり，AB，AC，CBをそれぞれ直径とする半円をかく。ABを直径とする半円の弧の長さは，ACとCBを直径とする2つの半円の弧の長さの和に等しいことを次のように証明した。(1)から(5)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        s(3) = "　AC=2a，CB=2bとすると，AB=(　(1)　)である。"
        s(4) = "　ABを直径とする半円の弧の長さは"
        s(5) = "　　#1/2#×π×(2a+2b)=(　(2)　)"
        s(6) = "　ACを直径とする半円の弧の長さは( (3) )，CBを直径とする半円の弧の長さは( (4) )だから，その和は"
        s(7) = "　　πa+πb=(　(2)　)"
        s(8) = "　したがって，ABを直径とする半円の弧の長さは，ACとCBをそれぞれ直径とする2つの半円の弧の長さの和に( (5) )。"
        s(20) = "　線分AB上に点Cをとり，AB，AC，CBをそれぞれ直径とする半円をかく。ABを直径とする半円の弧の長さは，ACとCBを直径とする2つの半円の弧の長さの和に等しいことを証明しなさい。"
        stkota(1) = s(1)
        stkota(2) = "証明"
        stkota(3) = "　AC=2a，CB=2bとすると，AB=2a+2bである。"
        stkota(4) = "　ABを直径とする半円の弧の長さは"
        stkota(5) = "　　#1/2#×π×(2a+2b)=π(a+b)"
        stkota(6) = "　ACを直径とする半円の弧の長さはπa，CBを直径とする半円の弧の長さはπbだから，その和は"
        stkota(7) = "　　πa+πb=π(a+b)"
        stkota(8) = "　したがって，ABを直径とする半円の弧の長さは，ACとCBをそれぞれ直径とする2つの半円の弧の長さの和に等しい。"
        mkota(1) = "2a+2b"
        mkota(2) = "π(a+b)"
        mkota(3) = "πa"
        mkota(4) = "πb"
        mkota(5) = "等しい"
        ' Five answers on one row, at x 0, 250, 500, 700 and 900.
        itist(1) = 0
        itist(2) = 250
        itist(3) = 500
        itist(4) = 700
        itist(5) = 900

        For i = 1 To 20
            monst(i) = s(i)
        Next
        ' A at x 60, C at x 340 and B at x 540 on one line, with the three half circles above it.
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ' AB is 480 px, AC 280 and CB 200. Each arc's box is the square on its diameter, centred
        ' on the line y 400, and a start of 180 with a 180° sweep draws the upper half.
        pg.DrawLine(pen2b, 60, 400, 540, 400)
        pg.DrawArc(pen2b, 60, 160, 480, 480, 180, 180)
        pg.DrawArc(pen2b, 60, 260, 280, 280, 180, 180)
        pg.DrawArc(pen2b, 340, 300, 200, 200, 180, 180)
        pg.FillEllipse(Brushes.Black, 56, 396, 8, 8)
        pg.FillEllipse(Brushes.Black, 336, 396, 8, 8)
        pg.FillEllipse(Brushes.Black, 536, 396, 8, 8)
        pg.DrawString("A", fntfj, Brushes.Black, 35, 410)
        pg.DrawString("C", fntfj, Brushes.Black, 325, 410)
        pg.DrawString("B", fntfj, Brushes.Black, 530, 410)
        ' 2a and 2b label AC and CB below the line, near the middle of each.
        pg.DrawString("2a", fntf, Brushes.Black, 180, 445)
        pg.DrawString("2b", fntf, Brushes.Black, 420, 445)
        zu()
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 130, s(2), 30)
        gyou2(20, 170, s(3), 30)
        gyou2(20, 210, s(4), 30)
        gyou2(20, 260, s(5), 30)
        gyou2(20, 310, s(6), 30)
        gyou2(20, 390, s(7), 30)
        gyou2(20, 430, s(8), 30)
        miti(1) = 0
        miti(2) = 130
        miti(3) = 170
        miti(4) = 210
        miti(5) = 260
        miti(6) = 310
        miti(7) = 390
        miti(8) = 430

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 9: a sector of radius r and central angle x° has the area S = ℓr/2, where ℓ is its
    ''' arc. The lines holding fractions are 50 px apart instead of 40.
    ''' </summary>
    Public Sub mon9()
        Dim s(20) As String
        syoki()
        s(1) = "　半径r，中心角x°のおうぎ形の弧の長さをℓ，面積をSとすると，S=#1/2#ℓrとなることを次のように証明した。(1)から(4)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        s(3) = "　おうぎ形の弧の長さは，半径rの円周の( (1) )倍だから"
        s(4) = "　　ℓ=( (2) )×#x/360#"
        s(5) = "　おうぎ形の面積は，半径rの円の面積の( (1) )倍だから"
        s(6) = "　　S=( (3) )×#x/360#"
        s(7) = "　また，#1/2#ℓr=#1/2#×2πr×#x/360#×r=( (3) )×#x/360#"
        s(8) = "　よって，S=(　(4)　)である。"
        s(20) = "　半径r，中心角x°のおうぎ形の弧の長さをℓ，面積をSとすると，S=#1/2#ℓrとなることを証明しなさい。"
        stkota(1) = s(1)
        stkota(2) = "証明"
        stkota(3) = "　おうぎ形の弧の長さは，半径rの円周の#x/360#倍だから"
        stkota(4) = "　　ℓ=2πr×#x/360#"
        stkota(5) = "　おうぎ形の面積は，半径rの円の面積の#x/360#倍だから"
        stkota(6) = "　　S=πr^×#x/360#"
        stkota(7) = "　また，#1/2#ℓr=#1/2#×2πr×#x/360#×r=πr^×#x/360#"
        stkota(8) = "　よって，S=#1/2#ℓrである。"
        mkota(1) = "#x/360#"
        mkota(2) = "2πr"
        mkota(3) = "πr^"
        mkota(4) = "#1/2#ℓr"
        ' Four answers on one row at 0, 250, 500 and 750; (1) is the fraction x/360, which gyou23
        ' draws stacked on the strip.
        itist(1) = 0
        itist(2) = 250
        itist(3) = 500
        itist(4) = 750

        For i = 1 To 20
            monst(i) = s(i)
        Next
        ' The sector with its centre O at (120, 470), radius 380 and a central angle of 55°.
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ' The 760 px box centred on O gives radius 380. A start of −55 with a 55° sweep runs from
        ' 55° above the horizontal down to it, since GDI+ angles turn clockwise on screen; the
        ' whole sector fits inside the 600 px image.
        pg.FillPie(Brushes.LightGray, -260, 90, 760, 760, -55, 55)
        pg.DrawPie(pen2b, -260, 90, 760, 760, -55, 55)
        ' A small arc of radius 60 about O, with the same angles, marks the central angle x°.
        pg.DrawArc(pen1b, 60, 410, 120, 120, -55, 55)
        pg.DrawString("O", fntfj, Brushes.Black, 85, 475)
        pg.DrawString("r", fntf, Brushes.Black, 300, 475)
        pg.DrawString("x°", fntf, Brushes.Black, 185, 420)
        pg.DrawString("ℓ", fntf, Brushes.Black, 480, 270)
        pg.DrawString("S", fntfj, Brushes.Black, 330, 390)
        zu()
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 130, s(2), 30)
        gyou2(20, 180, s(3), 30)
        gyou2(20, 230, s(4), 30)
        gyou2(20, 280, s(5), 30)
        gyou2(20, 330, s(6), 30)
        gyou2(20, 380, s(7), 30)
        gyou2(20, 430, s(8), 30)
        miti(1) = 0
        miti(2) = 130
        miti(3) = 180
        miti(4) = 230
        miti(5) = 280
        miti(6) = 330
        miti(7) = 380
        miti(8) = 430

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 10: a square of side a with a square of side b cut from one corner. The L shape left
    ''' has the area of an (a − b) by (a + b) rectangle.
    ''' </summary>
    Public Sub mon10()
        Dim s(20) As String
        syoki()
        s(1) = "　図のように，1辺aの正方形から1辺bの正方形を切り取ったL字型の図形がある。この図形の面積は，縦a-b，横a+bの長方形の面積に等しいことを次のように証明した。(1)から(4)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        s(3) = "　L字型の図形の面積は，1辺aの正方形の面積から1辺bの正方形の面積をひいて( (1) )"
        s(4) = "　これを因数分解すると(　(2)　)"
        s(5) = "　また，図の点線で2つの長方形に分けると，縦a-b，横aの長方形と，縦( (3) )，横a-bの長方形になり，その面積の和は"
        s(6) = "　　a(a-b)+b(a-b)=(　(2)　)"
        s(7) = "　したがって，L字型の図形の面積は，縦( (4) )，横a+bの長方形の面積に等しい。"
        s(20) = "　図のように，1辺aの正方形から1辺bの正方形を切り取ったL字型の図形がある。この図形の面積は，縦a-b，横a+bの長方形の面積に等しいことを証明しなさい。"
        stkota(1) = s(1)
        stkota(2) = "証明"
        stkota(3) = "　L字型の図形の面積は，1辺aの正方形の面積から1辺bの正方形の面積をひいてa^-b^"
        stkota(4) = "　これを因数分解すると(a+b)(a-b)"
        stkota(5) = "　また，図の点線で2つの長方形に分けると，縦a-b，横aの長方形と，縦b，横a-bの長方形になり，その面積の和は"
        stkota(6) = "　　a(a-b)+b(a-b)=(a+b)(a-b)"
        stkota(7) = "　したがって，L字型の図形の面積は，縦a-b，横a+bの長方形の面積に等しい。"
        mkota(1) = "a^-b^"
        mkota(2) = "(a+b)(a-b)"
        mkota(3) = "b"
        mkota(4) = "a-b"
        ' Four answers on one row at 0, 250, 550 and 750.
        itist(1) = 0
        itist(2) = 250
        itist(3) = 550
        itist(4) = 750

        For i = 1 To 20
            monst(i) = s(i)
        Next
        ' The square of side 400 with the square of side 220 cut from its upper right corner, and
        ' the dashed line that splits the L shape into two rectangles.
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ' The L is filled as two pieces meeting at the dashed line y 320: the bottom strip 400 ×
        ' 180 and the left column 180 × 220. With a = 400 and b = 220, a − b is 180.
        pg.FillRectangle(Brushes.LightGray, 100, 320, 400, 180)
        pg.FillRectangle(Brushes.LightGray, 100, 100, 180, 220)
        pg.DrawLine(pen2b, 100, 100, 280, 100)
        pg.DrawLine(pen2b, 280, 100, 280, 320)
        pg.DrawLine(pen2b, 280, 320, 500, 320)
        pg.DrawLine(pen2b, 500, 320, 500, 500)
        pg.DrawLine(pen2b, 500, 500, 100, 500)
        pg.DrawLine(pen2b, 100, 500, 100, 100)
        ' Thin lines finish the cut-off 220 × 220 square in the corner, so side b can be labelled.
        pg.DrawLine(pen1b, 280, 100, 500, 100)
        pg.DrawLine(pen1b, 500, 100, 500, 320)
        ' The dashed line is the cut of s(5): the bottom strip is the a by a−b rectangle and the
        ' column the b by a−b one.
        pg.DrawLine(pend, 100, 320, 280, 320)
        pg.DrawString("a", fntf, Brushes.Black, 290, 505)
        pg.DrawString("a", fntf, Brushes.Black, 60, 280)
        pg.DrawString("b", fntf, Brushes.Black, 380, 55)
        pg.DrawString("b", fntf, Brushes.Black, 510, 190)
        pg.DrawString("a-b", fntf, Brushes.Black, 150, 55)
        pg.DrawString("a-b", fntf, Brushes.Black, 510, 390)
        zu()
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 130, s(2), 30)
        gyou2(20, 170, s(3), 30)
        gyou2(20, 250, s(4), 30)
        gyou2(20, 290, s(5), 30)
        gyou2(20, 370, s(6), 30)
        gyou2(20, 410, s(7), 30)
        miti(1) = 0
        miti(2) = 130
        miti(3) = 170
        miti(4) = 250
        miti(5) = 290
        miti(6) = 370
        miti(7) = 410

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 11: a p by q field crossed by one road of width a each way. What is left of the field
    ''' has the area (p − a)(q − a).
    ''' </summary>
    Public Sub mon11()
        Dim s(20) As String
        syoki()
        s(1) = "　図のように，縦p，横qの長方形の土地に，幅aの道を縦と横に1本ずつ通した。道を除いた土地の面積は(p-a)(q-a)になることを次のように証明した。(1)から(6)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        s(3) = "　道を除いた土地の面積は，土地全体の面積から縦の道と横の道の面積をひき，2本の道が重なった部分の面積をたして"
        s(4) = "　　pq-( (1) )-( (2) )+( (3) )"
        s(5) = "　　=(　　(4)　　)"
        s(6) = "　また，道を土地の端に寄せても道を除いた部分の面積は変わらず，縦( (5) )，横( (6) )の長方形になる。"
        s(7) = "　したがって，道を除いた土地の面積は(p-a)(q-a)である。"
        s(20) = "　図のように，縦p，横qの長方形の土地に，幅aの道を縦と横に1本ずつ通した。道を除いた土地の面積は(p-a)(q-a)になることを証明しなさい。"
        stkota(1) = s(1)
        stkota(2) = "証明"
        stkota(3) = "　道を除いた土地の面積は，土地全体の面積から縦の道と横の道の面積をひき，2本の道が重なった部分の面積をたして"
        stkota(4) = "　　pq-ap-aq+a^"
        stkota(5) = "　　=(p-a)(q-a)"
        stkota(6) = "　また，道を土地の端に寄せても道を除いた部分の面積は変わらず，縦p-a，横q-aの長方形になる。"
        stkota(7) = "　したがって，道を除いた土地の面積は(p-a)(q-a)である。"
        mkota(1) = "ap"
        mkota(2) = "aq"
        mkota(3) = "a^"
        mkota(4) = "(p-a)(q-a)"
        mkota(5) = "p-a"
        mkota(6) = "q-a"
        ' Six answers on one row, 150 px apart for the short ones; (5) and (6) sit at 750 and 900.
        itist(1) = 0
        itist(2) = 150
        itist(3) = 300
        itist(4) = 450
        itist(5) = 750
        itist(6) = 900

        For i = 1 To 20
            monst(i) = s(i)
        Next
        ' The field (460 wide, 340 high) with a road 70 wide each way.
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ' Roads 70 px wide: vertical from x 260 to 330, horizontal from y 270 to 340. They are
        ' filled before the field outline so the border stays on top.
        pg.FillRectangle(Brushes.LightGray, 260, 130, 70, 340)
        pg.FillRectangle(Brushes.LightGray, 70, 270, 460, 70)
        pg.DrawRectangle(pen2b, 70, 130, 460, 340)
        ' Thin lines edge the roads; their crossing, a 70 × 70 square, is the overlap that blank
        ' (3) adds back.
        pg.DrawLine(pen1b, 260, 130, 260, 470)
        pg.DrawLine(pen1b, 330, 130, 330, 470)
        pg.DrawLine(pen1b, 70, 270, 530, 270)
        pg.DrawLine(pen1b, 70, 340, 530, 340)
        ' p labels the field's 340 px height and q its 460 px width.
        pg.DrawString("q", fntf, Brushes.Black, 290, 85)
        pg.DrawString("p", fntf, Brushes.Black, 35, 180)
        pg.DrawString("a", fntf, Brushes.Black, 285, 470)
        pg.DrawString("a", fntf, Brushes.Black, 540, 280)
        pg.DrawString("道", fntfj, Brushes.Black, 278, 180)
        pg.DrawString("道", fntfj, Brushes.Black, 140, 285)
        zu()
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 130, s(2), 30)
        gyou2(20, 170, s(3), 30)
        gyou2(20, 250, s(4), 30)
        gyou2(20, 290, s(5), 30)
        gyou2(20, 330, s(6), 30)
        gyou2(20, 410, s(7), 30)
        miti(1) = 0
        miti(2) = 130
        miti(3) = 170
        miti(4) = 250
        miti(5) = 290
        miti(6) = 330
        miti(7) = 410

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 12: two circles about O, with the chord AB of the large one touching the small one at
    ''' H. The ring between them has the area of the circle on AB as diameter.
    ''' </summary>
    Public Sub mon12()
        Dim s(20) As String
        syoki()
        s(1) = "　図のように，中心がOの2つの円があり，大きい円の弦ABは小さい円に点Hで接している。2つの円に囲まれた部分の面積は，ABを直径とする円の面積に等しいことを次のように証明した。(1)から(5)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        s(3) = "　大きい円の半径をR，小さい円の半径をr，AH=tとする。"
        s(4) = "　接線は接点を通る半径に垂直だから∠OHA=( (1) )°で，△OAHで三平方の定理より"
        s(5) = "　　R^=( (2) )　すなわち　R^-r^=t^"
        s(6) = "　2つの円に囲まれた部分の面積は"
        s(7) = "　　πR^-πr^=π(R^-r^)=( (3) )"
        s(8) = "　また，OHはABに垂直だから，HはABの( (4) )で，ABを直径とする円の半径はtとなり，その面積はπt^である。"
        s(9) = "　したがって，2つの円に囲まれた部分の面積は，ABを直径とする円の面積に( (5) )。"
        s(20) = "　図のように，中心がOの2つの円があり，大きい円の弦ABは小さい円に点Hで接している。2つの円に囲まれた部分の面積は，ABを直径とする円の面積に等しいことを証明しなさい。"
        stkota(1) = s(1)
        stkota(2) = "証明"
        stkota(3) = "　大きい円の半径をR，小さい円の半径をr，AH=tとする。"
        stkota(4) = "　接線は接点を通る半径に垂直だから∠OHA=90°で，△OAHで三平方の定理より"
        stkota(5) = "　　R^=r^+t^　すなわち　R^-r^=t^"
        stkota(6) = "　2つの円に囲まれた部分の面積は"
        stkota(7) = "　　πR^-πr^=π(R^-r^)=πt^"
        stkota(8) = "　また，OHはABに垂直だから，HはABの中点で，ABを直径とする円の半径はtとなり，その面積はπt^である。"
        stkota(9) = "　したがって，2つの円に囲まれた部分の面積は，ABを直径とする円の面積に等しい。"
        mkota(1) = "90"
        mkota(2) = "r^+t^"
        mkota(3) = "πt^"
        mkota(4) = "中点"
        mkota(5) = "等しい"
        ' Five answers on one row at 0, 200, 450, 650 and 850.
        itist(1) = 0
        itist(2) = 200
        itist(3) = 450
        itist(4) = 650
        itist(5) = 850

        For i = 1 To 20
            monst(i) = s(i)
        Next
        ' O at (300, 320), radii 230 and 130, so H is at (300, 190) and AH = HB is about 190.
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
        pg.FillEllipse(Brushes.LightGray, 70, 90, 460, 460)
        pg.FillEllipse(Brushes.White, 170, 190, 260, 260)
        pg.DrawEllipse(pen2b, 70, 90, 460, 460)
        pg.DrawEllipse(pen2b, 170, 190, 260, 260)
        ' The chord sits at y 190, touching the small circle at its top point. Its ends at 110 and
        ' 490 are 190 px from H, close to √(230² − 130²) = √36000 ≈ 189.7.
        pg.DrawLine(pen2b, 110, 190, 490, 190)
        pg.DrawLine(pen1b, 300, 320, 110, 190)
        pg.DrawLine(pen1b, 300, 320, 300, 190)
        ' Two 12 px lines at H draw the right-angle mark of ∠OHA.
        pg.DrawLine(pen1b, 300, 202, 312, 202)
        pg.DrawLine(pen1b, 312, 202, 312, 190)
        pg.FillEllipse(Brushes.Black, 296, 316, 8, 8)
        pg.DrawString("A", fntfj, Brushes.Black, 75, 160)
        pg.DrawString("B", fntfj, Brushes.Black, 495, 160)
        pg.DrawString("H", fntfj, Brushes.Black, 288, 150)
        pg.DrawString("O", fntfj, Brushes.Black, 290, 325)
        pg.DrawString("t", fntf, Brushes.Black, 200, 150)
        pg.DrawString("R", fntf, Brushes.Black, 175, 260)
        pg.DrawString("r", fntf, Brushes.Black, 310, 235)
        zu()
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 130, s(2), 30)
        gyou2(20, 170, s(3), 30)
        gyou2(20, 210, s(4), 30)
        gyou2(20, 290, s(5), 30)
        gyou2(20, 330, s(6), 30)
        gyou2(20, 370, s(7), 30)
        gyou2(20, 410, s(8), 30)
        gyou2(20, 490, s(9), 30)
        miti(1) = 0
        miti(2) = 130
        miti(3) = 170
        miti(4) = 210
        miti(5) = 290
        miti(6) = 330
        miti(7) = 370
        miti(8) = 410
        miti(9) = 490

        PictureBox1.Image = img
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Each load button only draws the question; answers appear when Button7 is pressed.
        mon1()
    End Sub

    ''' <summary>
    ''' Draws the answers of the problem loaded last onto the strip, each as "(i) answer". img3 is
    ''' not cleared here, so a second press draws the same text over the same spots. Loading a
    ''' problem through syoki clears it.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click

        ' Entries the current problem leaves empty are skipped. syoki empties every index before
        ' each problem is loaded.
        For i = 1 To 8
            If mkota(i) <> "" Then
                ' itist packs the row and x together. The thousands pick the row (y 0, 50 or 100)
                ' and the remainder is the x offset. For example, 1350 draws at x 350 on the
                ' second row, and 2400 at x 400 on the third. A value of 3000 or more matches no
                ' case, and that answer is not drawn.
                Select Case itist(i)
                    Case < 1000
                        ' Each answer goes through gyou23 with su 44, wrapping at 88 units or 1188
                        ' px. gyou23 does not know where the next answer on its row begins, so
                        ' their spacing comes only from the itist values chosen in the mon
                        ' routines.
                        gyou23(itist(i), 0, "(" & i.ToString & ") " & mkota(i), 44)
                    Case 1000 To 1999
                        gyou23(itist(i) - 1000, 50, "(" & i.ToString & ") " & mkota(i), 44)
                    Case 2000 To 2999
                        gyou23(itist(i) - 2000, 100, "(" & i.ToString & ") " & mkota(i), 44)
                End Select

            End If
        Next
        ' Pointing the strip box at img3 again shows the answers just drawn.
        PictureBox3.Image = img3
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        mon2()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        mon3()
    End Sub

    ''' <summary>
    ''' Button names do not follow the problem order; the captions do. Button6 is 問4, Button5 is 問5
    ''' and Button4 is 問6, and the other rows follow the same pattern.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        mon4()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        mon5()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        mon6()
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        mon7()
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        mon8()
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        mon9()
    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        mon10()
    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        mon11()
    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        mon12()
    End Sub

    ''' <summary>
    ''' Gathers the problem chosen in each of the three groups and copies that problem's arrays into
    ''' its slot block and its figure into g4can1, g4can2 or g4can3. The order matters: every mon
    ''' call rebuilds the shared arrays through syoki and redraws pic, so one problem's arrays and
    ''' figure must be copied before the next is loaded. As a result, PictureBox1 ends up showing
    ''' the third choice and the answer strip is blank.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' ansu(1) to ansu(3) hold problem numbers 1–12 in the button order 1–9, A, B, C. The
        ' designer checks one button in each group, so the defaults are 1, 2 and 3. A 0, when no
        ' button is checked, skips the load and copies whatever the arrays already hold.
        Dim ansu(3) As Integer
        ' Each group's Ifs run in order with no Else, so if two buttons in one group were checked,
        ' the later one would decide.
        If RadioButton3.Checked = True Then
            ansu(1) = 1
        End If
        If RadioButton4.Checked = True Then
            ansu(1) = 2
        End If
        If RadioButton5.Checked = True Then
            ansu(1) = 3
        End If
        If RadioButton6.Checked = True Then
            ansu(1) = 4
        End If
        If RadioButton7.Checked = True Then
            ansu(1) = 5
        End If
        If RadioButton8.Checked = True Then
            ansu(1) = 6
        End If
        If RadioButton9.Checked = True Then
            ansu(1) = 7
        End If
        If RadioButton10.Checked = True Then
            ansu(1) = 8
        End If
        If RadioButton11.Checked = True Then
            ansu(1) = 9
        End If
        If RadioButton12.Checked = True Then
            ansu(1) = 10
        End If
        If RadioButton13.Checked = True Then
            ansu(1) = 11
        End If
        If RadioButton14.Checked = True Then
            ansu(1) = 12
        End If
        ' RadioButton15 to RadioButton26 make up the second group, in the same problem order as
        ' the first.
        If RadioButton15.Checked = True Then
            ansu(2) = 1
        End If
        If RadioButton16.Checked = True Then
            ansu(2) = 2
        End If
        If RadioButton17.Checked = True Then
            ansu(2) = 3
        End If
        If RadioButton18.Checked = True Then
            ansu(2) = 4
        End If
        If RadioButton19.Checked = True Then
            ansu(2) = 5
        End If
        If RadioButton20.Checked = True Then
            ansu(2) = 6
        End If
        If RadioButton21.Checked = True Then
            ansu(2) = 7
        End If
        If RadioButton22.Checked = True Then
            ansu(2) = 8
        End If
        If RadioButton23.Checked = True Then
            ansu(2) = 9
        End If
        If RadioButton24.Checked = True Then
            ansu(2) = 10
        End If
        If RadioButton25.Checked = True Then
            ansu(2) = 11
        End If
        If RadioButton26.Checked = True Then
            ansu(2) = 12
        End If
        ' RadioButton27 to RadioButton38 make up the third group.
        If RadioButton27.Checked = True Then
            ansu(3) = 1
        End If
        If RadioButton28.Checked = True Then
            ansu(3) = 2
        End If
        If RadioButton29.Checked = True Then
            ansu(3) = 3
        End If
        If RadioButton30.Checked = True Then
            ansu(3) = 4
        End If
        If RadioButton31.Checked = True Then
            ansu(3) = 5
        End If
        If RadioButton32.Checked = True Then
            ansu(3) = 6
        End If
        If RadioButton33.Checked = True Then
            ansu(3) = 7
        End If
        If RadioButton34.Checked = True Then
            ansu(3) = 8
        End If
        If RadioButton35.Checked = True Then
            ansu(3) = 9
        End If
        If RadioButton36.Checked = True Then
            ansu(3) = 10
        End If
        If RadioButton37.Checked = True Then
            ansu(3) = 11
        End If
        If RadioButton38.Checked = True Then
            ansu(3) = 12
        End If

        ' There is no Case Else, so an unmatched value loads nothing and the copies below take the
        ' arrays as they stand.
        Select Case ansu(1)
            Case 1
                mon1()
            Case 2
                mon2()
            Case 3
                mon3()
            Case 4
                mon4()
            Case 5
                mon5()
            Case 6
                mon6()
            Case 7
                mon7()
            Case 8
                mon8()
            Case 9
                mon9()
            Case 10
                mon10()
            Case 11
                mon11()
            Case 12
                mon12()
        End Select
        ' First choice goes to slots 1–20. All 20 entries are copied, including empty ones, so
        ' nothing from an earlier selection survives in the block.
        For i = 1 To 20
            mondai(i) = monst(i)
        Next
        For i = 1 To 20
            monstkota(i) = stkota(i)
        Next
        For i = 1 To 20
            monkotas(i) = mkota(i)
        Next
        For i = 1 To 20
            moniti(i) = miti(i)
        Next
        ' The figure goes with its slots. pic is whitened after the copy, so a problem that draws
        ' no figure cannot hand on the previous one.
        g4c1.DrawImage(pic, 0, 0)
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)

        ' A 0 here leaves the first choice's arrays in place, so slots 21–40 would repeat them,
        ' while g4can2 receives pic as whitened after the first copy.
        Select Case ansu(2)
            Case 1
                mon1()
            Case 2
                mon2()
            Case 3
                mon3()
            Case 4
                mon4()
            Case 5
                mon5()
            Case 6
                mon6()
            Case 7
                mon7()
            Case 8
                mon8()
            Case 9
                mon9()
            Case 10
                mon10()
            Case 11
                mon11()
            Case 12
                mon12()
        End Select
        ' Second choice goes to slots 21–40, with the same line numbering offset by 20.
        For i = 1 To 20
            mondai(i + 20) = monst(i)
        Next
        For i = 1 To 20
            monstkota(i + 20) = stkota(i)
        Next
        For i = 1 To 20
            monkotas(i + 20) = mkota(i)
        Next
        For i = 1 To 20
            moniti(i + 20) = miti(i)
        Next
        ' The second figure is copied before the third load overwrites pic.
        g4c2.DrawImage(pic, 0, 0)
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
        Select Case ansu(3)
            Case 1
                mon1()
            Case 2
                mon2()
            Case 3
                mon3()
            Case 4
                mon4()
            Case 5
                mon5()
            Case 6
                mon6()
            Case 7
                mon7()
            Case 8
                mon8()
            Case 9
                mon9()
            Case 10
                mon10()
            Case 11
                mon11()
            Case 12
                mon12()
        End Select
        ' Third choice goes to slots 41–60, offset by 40.
        For i = 1 To 20
            mondai(i + 40) = monst(i)
        Next
        For i = 1 To 20
            monstkota(i + 40) = stkota(i)
        Next
        For i = 1 To 20
            monkotas(i + 40) = mkota(i)
        Next
        For i = 1 To 20
            moniti(i + 40) = miti(i)
        Next
        ' pic is whitened after this copy, yet PictureBox1 still shows the third problem's figure,
        ' because zu already pasted it into img.
        g4c3.DrawImage(pic, 0, 0)
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ' Closing before showing disposes the default instance, so the form is created anew after
        ' the slots are filled instead of an already open window being reused.
        Form52.Close()
        Form52.Show()
        Form53.Close()
        ' Both forms are created only after all three blocks and figure bitmaps are filled, so
        ' they open on complete data.
        Form53.Show()
    End Sub

End Class
