''' <summary>
''' Builds fill-in-the-blank proofs of divisibility rules for four-digit numbers and draws them onto
''' bitmaps shown in two picture boxes. Each mon routine first resets shared state through syoki. It
''' then fills the line arrays, the answers, the packed answer positions and the line y values, and
''' renders each line with gyou2, which reads marker characters as exponents, roots, fractions and
''' tall brackets and wraps by a character count and a pixel budget. Button7 draws the stored
''' answers onto the strip through gyou23 at the positions packed in itist. Button8 loads the three
''' chosen problems one after another, copying each problem's arrays into its 20-slot block of the
''' public mon arrays before the next load overwrites them.
''' </summary>
Public Class Form11
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    Public pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    Public g4can1 As New Bitmap(600, 50)
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)
    ''' <summary>
    ''' img is shown in PictureBox1 (1300×600) and img3 in PictureBox3 (1090×140). g and g3 draw on
    ''' them for the whole life of the form.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    ''' <summary>
    ''' g draws into img, which syoki and every mon routine assign to PictureBox1.Image. Whatever
    ''' gyou2 and gkakko draw through g therefore ends up on the question image the user sees.
    ''' </summary>
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    ''' <summary>
    ''' Inside gyou2 and gyou23, a local Integer named g2 hides this field. There g2 means the 40 px
    ''' line pitch, not this Graphics.
    ''' </summary>
    Dim g2 As Graphics = Graphics.FromImage(img2)
    Dim img3 As New Bitmap(1090, 140)
    ''' <summary>
    ''' In this file g3 is drawn on only by gyou23 and kakko, and whitened only by syoki. Nothing
    ''' else touches the answer strip.
    ''' </summary>
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    ''' <summary>
    ''' The pixel advances in gyou2 and gyou23 are fixed numbers, not measurements. Changing a face
    ''' or size here changes the glyphs but not the spacing of the text that follows.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    ''' <summary>
    ''' fnt draws every plain character, root sign, stretched bracket glyph and plain fraction part
    ''' in gyou2 and gyou23. It also draws the trailing punctuation pulled up at a line wrap.
    ''' </summary>
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    ''' <summary>
    ''' fntc is used only for the brace that kakko and gkakko render into their 30×60 scratch
    ''' bitmaps. A glyph larger than that scratch is clipped before the stretch.
    ''' </summary>
    Dim fntc As New Font("Times New Roman", 26)
    ''' <summary>
    ''' Italic Times is used for Latin letters, both in running text and inside fraction parts, in
    ''' gyou2 and gyou23.
    ''' </summary>
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    ''' <summary>
    ''' Small face for the digits drawn for ~, ¡, ^, Ò and Ó. A 12-point digit drawn with the same
    ''' top as 20-point text sits in the upper part of the line, so it reads as a raised exponent.
    ''' </summary>
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' pen1b draws every fraction bar, root overline and arc in gyou2 and gyou23.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    Dim rnd As New Random()
    ''' <summary>
    ''' Filled by Button8_Click for the three selected problems. Slots 1–20 hold the first, 21–40
    ''' the second and 41–60 the third, in the same layout as monst, stkota, mkota and miti. Index 0
    ''' and the slots above 60 are not written here.
    ''' </summary>
    Public moniti(100) As Integer
    ''' <summary>
    ''' Button8_Click fills monkotas from mkota, mondai from monst and monstkota from stkota. It
    ''' uses the same three 20-slot blocks as moniti, so index 21 in each array belongs to the
    ''' second problem's first line or first blank.
    ''' </summary>
    Public monkotas(100) As String
    Public mondai(100) As String
    Public monstkota(100) As String
    Public monnum As Integer
    ''' <summary>
    ''' Byte length in Shift_JIS: 1 for ASCII and half-width katakana, 2 for full-width characters,
    ''' so "aあ" gives 3. gyou2 and gyou23 use it to tell narrow characters from wide ones.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        ' The encoding is looked up by name on every call. gyou2 and gyou23 call this once for
        ' each plain character they draw, to choose between a 14 px and a 28 px advance.
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength is longer. A negative
    ''' iLength makes Substring throw, and Nothing throws on .Length.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If (iLength <= stTarget.Length) Then
            ' Example: sRight("12345", 2) starts at index 5 − 2 = 3 and returns "45". An iLength
            ' of exactly the string's length returns the whole string through this branch.
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength is longer. It has the
    ''' same negative and Nothing cases as sRight.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If (iLength <= stTarget.Length) Then
            ' Example: sLeft("12345", 2) returns "12". sLeft("12", 5) takes the Else branch and
            ' returns "12" unchanged.
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function
    ''' <summary>
    ''' Draws a tall { on the answer strip. The brace is rendered into a 30×60 bitmap and stretched
    ''' to height bai at (xx − 10, yy − 13). The white fill is part of the image and covers what is
    ''' behind it.
    ''' </summary>
    Public Sub kakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img8 As New Bitmap(30, 60)
        Dim g8 As Graphics = Graphics.FromImage(img8)
        g8.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g8.DrawString("{", fntc, Brushes.Black, 0, 0)
        ' DrawImage scales the 30×60 scratch to 30 wide and bai high, so only the height changes.
        ' Example: bai 120 doubles the brace's height, and the image spans from yy − 13 down to yy
        ' + 107 on the strip.
        g3.DrawImage(img8, xx - 10, yy - 13, 30, bai)
        ' The scratch bitmap and its Graphics are created anew on each call, so both are released
        ' here before returning.
        g8.Dispose()
        img8.Dispose()
    End Sub
    ''' <summary>
    ''' Same as kakko, but draws on the question image g.
    ''' </summary>
    Public Sub gkakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img8 As New Bitmap(30, 60)
        Dim g8 As Graphics = Graphics.FromImage(img8)
        g8.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g8.DrawString("{", fntc, Brushes.Black, 0, 0)
        ' Same scaling as kakko, but onto img: the brace fills bai pixels downward from yy − 13,
        ' and its white background covers that 30 px wide band of the question image.
        g.DrawImage(img8, xx - 10, yy - 13, 30, bai)
        g8.Dispose()
        img8.Dispose()
    End Sub
    ''' <summary>
    ''' Draws one paragraph st onto img, starting at (xx, yy), and reads a set of marker characters
    ''' as math layout. su is the line width in full-width characters: a line breaks after su × 2
    ''' half-width units, or once the pen passes 27 × su px. For su 44 that is 88 units or 1188 px.
    ''' For the su 5 used to draw 問 it is 10 units or 135 px. Nothing but the drawing survives the
    ''' call.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim i As Integer
        Dim k1 As Integer
        ' g1 is the pen's x offset from xx on the current line. Every branch advances it by a
        ' fixed pixel width rather than by a measured string width.
        Dim g1 As Integer
        Dim g2 As Integer
        ' d is the centring shift inside a fraction: 7 px for each character by which one part is
        ' longer than the other.
        Dim d As Integer
        ' j is the running x inside a numerator. It starts 5 px past the pen and advances per
        ' character as the numerator is drawn.
        Dim j As Integer
        ' k2 and k3 place a numerator root's overline when the numerator is shorter than its
        ' denominator: k2 is the x just past the root sign, and k3 is a character count.
        Dim k2 As Integer
        Dim k3 As Integer
        ' k4 is both the counter that builds the pad for delimited runs and, inside a fraction,
        ' the 6 px widening after a root. Each fraction resets it to 0 before that second use.
        Dim k4 As Integer
        ' k5 and k6 are the start and end x of a numerator root's overline when the numerator is
        ' at least as long as the denominator.
        Dim k5 As Integer
        Dim k6 As Integer
        ' k7 holds the text between a pair of &, @ or ¢ delimiters, and k8 holds the run of spaces
        ' appended to st after that text is cut out.
        Dim k7 As String
        Dim k8 As String
        ' k10 and k11 hold the numerator and denominator text of a #…/…# fraction.
        Dim k10 As String
        Dim k11 As String
        ' k9 shifts the denominator 2 px right when the numerator holds a root. It is reset to 0
        ' at the start of each stacked fraction.
        Dim k9 As Integer
        ' Local scratch bitmap for the tall brackets. Inside this routine it hides the form-level
        ' img4 and g4.
        Dim img4 As New Bitmap(50, 100)
        Dim g4 As Graphics = Graphics.FromImage(img4)
        Dim kk As Boolean
        ' k12 records the x just before the last + or − that follows a root in a numerator. A
        ' value of 0 means no such sign was seen.
        Dim k12 As Integer
        Dim k13 As Integer
        ' k14 is the index returned by IndexOf for the closing delimiter, which is also the length
        ' of the text before it.
        Dim k14 As Integer
        ' k15 is the fraction bar's length measure: 13 px per denominator character plus 5, or 14
        ' px per numerator character plus 5, depending on which part is longer.
        Dim k15 As Integer
        ' kk is cleared on every call, so a Þ or a denominator root never lowers text in the next
        ' line drawn.
        kk = False
        ' g2 is the line pitch. Every line of a wrapped paragraph sits 40 px below the previous
        ' one.
        g2 = 40
        ' All text is drawn 12 px below the y passed in. miti stores the y before this shift.
        yy = 12 + yy
        ' g1 and i start at zero, so each call begins a fresh line at xx, however far the previous
        ' call's last line ran.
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
                        ' A Latin letter is drawn in italic Times 4 px above the top of the
                        ' surrounding text. m and w advance 22 px and other letters 15 px, and
                        ' each counts one unit toward the wrap limit.
                        g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + g1, yy - 6 + 2)
                        If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            g1 = g1 + 22
                        Else
                            g1 = g1 + 15
                        End If
                        i = i + 1
                    Else : If Strings.Left(st, 1) = "~" Then
                            ' ~ draws a raised 3 in fntt, 3 px after the pen. It advances 12 px
                            ' and counts one unit.
                            g.DrawString("3", fntt, Brushes.Black, xx + g1 + 3, yy)
                            g1 = g1 + 12
                            i = i + 1
                        Else : If Strings.Left(st, 1) = "¡" Then
                                ' ¡ works like ~ but draws a raised 4.
                                g.DrawString("4", fntt, Brushes.Black, xx + g1 + 3, yy)
                                g1 = g1 + 12
                                i = i + 1
                            Else : If Strings.Left(st, 1) = "Í" Then
                                    ' Í draws a tall (. The glyph is rendered into the 50×100
                                    ' scratch and stretched to 50×200, which doubles its height,
                                    ' with the top 12 px above the text. The scratch is opaque
                                    ' white, so the whole 50×200 block covers whatever img already
                                    ' shows there. Characters to its right are drawn later and
                                    ' land on top of the white.
                                    g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    g4.DrawString("(", fnt, Brushes.Black, -7, 0)
                                    g.DrawImage(img4, xx + g1 + 5, yy - 12, 50, 200)
                                    ' The opening bracket advances only 11 px, so the next
                                    ' character starts inside the stretched block's white area
                                    ' rather than after it.
                                    g1 = g1 + 11
                                    i = i + 1
                                Else : If Strings.Left(st, 1) = "Ì" Then
                                        g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        g4.DrawString(")", fnt, Brushes.Black, -4, 0)
                                        g.DrawImage(img4, xx + g1 + 3, yy - 12, 50, 200)
                                        ' 14 − 5 + 3 gives the closing bracket a 12 px advance.
                                        ' Its image is placed 3 px after the pen, 2 px less than
                                        ' the opening bracket's.
                                        g1 = g1 + 14 - 5 + 3
                                        i = i + 1
                                    Else : If Strings.Left(st, 1) = "Ú" Then
                                            g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                            ' Ú and Ù work like Í and Ì, but stretch { and }
                                            ' instead of parentheses.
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
                                                    ' & … & draws a root over a run. The opening & is
                                                    ' dropped and three pad spaces are added, which
                                                    ' keeps the loop's character count. k14 finds the
                                                    ' closing &; if there is none, IndexOf gives −1 and
                                                    ' Strings.Left throws. The pad k8 is two characters
                                                    ' longer than the radicand.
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

                                                    ' Example: "&2&" at g1 0 draws the root sign at 3
                                                    ' and the radicand 2 at 22. g1 becomes 16 + 24 = 40,
                                                    ' i grows by 2, and the overline runs from 24 to 40
                                                    ' at yy + 1, just over the radicand.
                                                    g.DrawString("√", fnt, Brushes.Black, xx + g1 + 3, yy)
                                                    g.DrawString(k7, fnt, Brushes.Black, xx + g1 + 3 + 19, yy)
                                                    g1 = g1 + k7.Length * 16 + 24
                                                    i = i + k7.Length + 1
                                                    g.DrawLine(pen1b, xx + g1 - k7.Length * 16, yy + 1, xx + g1, yy + 1)
                                                Else : If Strings.Left(st, 1) = "@" Then
                                                        ' @ … @ draws its run as a single DrawString. The
                                                        ' wrap test runs only after the whole run, so the
                                                        ' run is never split across two lines, even if that
                                                        ' pushes the line past its limit.
                                                        st = st.Remove(0, 1) + "   "
                                                        k14 = st.IndexOf("@")
                                                        k7 = Strings.Left(st, k14)
                                                        k8 = ""
                                                        For k4 = 1 To k7.Length + 2
                                                            k8 = k8 & " "
                                                        Next
                                                        st = st.Remove(0, k14) + k8
                                                        g.DrawString(k7, fnt, Brushes.Black, xx + g1 + 3, yy)
                                                        ' The run advances 16 px and one unit per character,
                                                        ' whatever the characters' widths.
                                                        g1 = g1 + k7.Length * 16
                                                        i = i + k7.Length
                                                    Else : If Strings.Left(st, 1) = "¢" Then
                                                            ' ¢ … ¢ cuts out and draws its run exactly as @
                                                            ' does, then adds a small arc above it.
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
                                                            ' The arc's bounding box is 24×10 at yy − 2, centred
                                                            ' near the middle of the run. GDI+ measures angles
                                                            ' clockwise from the x axis, so 185° sweeping 170°
                                                            ' traces the upper half. For "¢AB¢" at g1 0, g1 ends
                                                            ' at 32 and the box starts at 32 − 16 − 8 = 8, so it
                                                            ' is centred at 20.
                                                            g.DrawArc(pen1b, xx + g1 - k7.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                                        Else : If Strings.Left(st, 1) = "Æ" Then
                                                                ' Æ draws ± as a + with a − 10 px below it, both in
                                                                ' fnt. It advances 17 px and counts one unit.
                                                                g.DrawString("+", fnt, Brushes.Black, xx + g1 + 3, yy - 2)
                                                                g.DrawString("-", fnt, Brushes.Black, xx + g1 + 3, yy + 8)
                                                                g1 = g1 + 17
                                                                i = i + 1
                                                            Else : If Strings.Left(st, 1) = "^" Then
                                                                    ' ^ draws a raised 2 in the same way that ~ draws a
                                                                    ' 3.
                                                                    g.DrawString("2", fntt, Brushes.Black, xx + g1 + 3, yy)
                                                                    g1 = g1 + 12
                                                                    i = i + 1
                                                                Else : If Strings.Left(st, 1) = "Ò" Then
                                                                        ' Ò and Ó draw their digit 12 px higher, at the
                                                                        ' numerator row a fraction uses, so it sits above
                                                                        ' the normal exponent position.
                                                                        g.DrawString("2", fntt, Brushes.Black, xx + g1 + 3, yy - 12)
                                                                        g1 = g1 + 12
                                                                        i = i + 1
                                                                    Else : If Strings.Left(st, 1) = "Ó" Then
                                                                            g.DrawString("3", fntt, Brushes.Black, xx + g1 + 3, yy - 12)
                                                                            g1 = g1 + 12
                                                                            i = i + 1
                                                                        Else : If Strings.Left(st, 1) = "#" Then
                                                                                ' # … / … # is a fraction. After the opening # is
                                                                                ' dropped, k10 takes the text up to the first /, and
                                                                                ' st is cut just past that /. A missing / or closing
                                                                                ' # gives IndexOf −1, and Strings.Left throws.
                                                                                ' Because the split is at the first /, the numerator
                                                                                ' can hold no /.
                                                                                st = st.Remove(0, 1) + "  "
                                                                                k14 = st.IndexOf("/")
                                                                                ' Example: for "#12/5#", k10 is "12", st then starts
                                                                                ' with "5#", and k11 is "5".
                                                                                k10 = Strings.Left(st, k14)
                                                                                st = st.Remove(0, k14 + 1) + "                   　  "
                                                                                k14 = st.IndexOf("#")
                                                                                k11 = Strings.Left(st, k14)
                                                                                ' Remove(0, k14) leaves the closing # at the front
                                                                                ' of st, for the removal at the bottom of the loop
                                                                                ' to drop.
                                                                                st = st.Remove(0, k14) + "                    　 "
                                                                                ' The fraction body starts 2 px after the pen. The
                                                                                ' stacked cases below add 5 px more before their
                                                                                ' first character.
                                                                                g1 = g1 + 2
                                                                                ' A numerator of "0" is drawn as a plain 0, and a
                                                                                ' denominator of "1" as the numerator inline. In
                                                                                ' both cases no bar is drawn.
                                                                                If k10 = "0" Then
                                                                                    ' A zero numerator advances 15 px and one unit, like
                                                                                    ' a single digit.
                                                                                    g.DrawString("0", fnt, Brushes.Black, xx + g1, yy)
                                                                                    g1 = g1 + 15
                                                                                    i = i + 1
                                                                                Else : If k11 = "1" Then
                                                                                        ' Example: "#3/1#" draws 3 inline, advancing 15 px
                                                                                        ' and one unit, with no bar.
                                                                                        g.DrawString(k10, fnt, Brushes.Black, xx + g1, yy)
                                                                                        g1 = g1 + k10.Length * 15
                                                                                        i = i + k10.ToString.Length
                                                                                    Else : If k10.ToString.Length < k11.ToString.Length Then
                                                                                            ' Stacked parts use fixed offsets from yy: the
                                                                                            ' numerator's top is yy − 12, the bar yy + 13 and
                                                                                            ' the denominator's top yy + 11. For a line passed
                                                                                            ' as y 240, yy is 252, so these come to 240, 265 and
                                                                                            ' 263. In this branch d moves only the numerator
                                                                                            ' right; for "#1/12#" that is 7 px.
                                                                                            d = (k11.ToString.Length - k10.ToString.Length) * 7
                                                                                            j = xx + g1 + 5
                                                                                            k4 = 0
                                                                                            k5 = 0
                                                                                            k6 = 0
                                                                                            k9 = 0
                                                                                            k12 = 0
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
                                                                                                    ' k3 counts from the first √ to the end of the
                                                                                                    ' numerator. For "2√3" it is 3 − 1 = 2, and the
                                                                                                    ' overline is then 15 × 2 − 7 = 23 px long.
                                                                                                    k3 = k10.Length - k10.IndexOf("√")
                                                                                                Else
                                                                                                    If k10.Substring(k13, 1) = "Æ" Then
                                                                                                        g.DrawString("+", fnt, Brushes.Black, j + d, yy - 14)
                                                                                                        g.DrawString("-", fnt, Brushes.Black, j + d, yy - 4)
                                                                                                        j = j + 14
                                                                                                    Else
                                                                                                        If k10.Substring(k13, 1) = "^" Then
                                                                                                            ' A ^ in the numerator draws its raised 2 4 px right
                                                                                                            ' of j and advances only 10 px.
                                                                                                            g.DrawString("2", fntt, Brushes.Black, j + d + 4, yy - 12)
                                                                                                            j = j + 10
                                                                                                        Else
                                                                                                            If k10.Substring(k13, 1) >= "a" And k10.Substring(k13, 1) <= "z" Then
                                                                                                                ' Letters in the numerator are drawn 3 px above the
                                                                                                                ' numerator row.
                                                                                                                g.DrawString(k10.Substring(k13, 1), fntcc, Brushes.Black, j + d, yy - 12 - 5 + 2)
                                                                                                            Else
                                                                                                                g.DrawString(k10.Substring(k13, 1), fnt, Brushes.Black, j + d, yy - 12)
                                                                                                            End If
                                                                                                            ' Every other numerator character advances j by 14
                                                                                                            ' px, wide or narrow.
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
                                                                                            ' Denominator characters go at a fixed 15 px pitch
                                                                                            ' from 5 px past the pen. There is no d shift here,
                                                                                            ' so a longer denominator starts flush with the bar.
                                                                                            For k13 = 0 To k11.Length - 1
                                                                                                If k11.Substring(k13, 1) >= "a" And k11.Substring(k13, 1) <= "z" Then
                                                                                                    g.DrawString(k11.Substring(k13, 1), fntcc, Brushes.Black, xx + g1 + 5 + 15 * k13, 23 + yy - 12 - 5 + 2)
                                                                                                Else
                                                                                                    If k11.Substring(k13, 1) = "^" Then
                                                                                                        ' A ^ in a denominator draws a small 2 just 2 px
                                                                                                        ' below the denominator row's top.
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
                                                                                                            ' The overline starts 25 px right of where the root
                                                                                                            ' sign was drawn, at yy + 16. It runs 10 px for ß
                                                                                                            ' and 25 px for á.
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
                                                                                                                    ' With kk set, plain denominator characters go to yy
                                                                                                                    ' + 15 instead of yy + 11.
                                                                                                                    g.DrawString(k11.Substring(k13, 1), fnt, Brushes.Black, xx + g1 + 5 + 15 * k13, 23 + yy - 8)
                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                End If
                                                                                            Next
                                                                                            ' The bar is 13 px per denominator character plus 5.
                                                                                            k15 = k11.ToString.Length * 13 + 5
                                                                                            ' Example "#1/12#": k15 is 2 × 13 + 5 = 31, the bar
                                                                                            ' runs from 5 to 44 px past the pen, g1 grows by 43
                                                                                            ' and i by 3. The advance of k15 + 12 ends 1 px
                                                                                            ' before the bar's end at k15 + 13.
                                                                                            g.DrawLine(pen1b, xx + g1 + 5, 25 + yy - 12, xx + g1 + k15 + 13, 25 + yy - 12)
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
                                                                                            ' In this branch the numerator starts at the pen
                                                                                            ' plus 5 with no d shift. d is applied to the
                                                                                            ' denominator instead.
                                                                                            For k13 = 0 To k10.Length - 1
                                                                                                ' A √ here starts an overline at k5. k4 = 6
                                                                                                ' lengthens the bar and the advance by 6 px, and k9
                                                                                                ' = 2 nudges the denominator right.
                                                                                                If k10.Substring(k13, 1) = "√" Then
                                                                                                    g.DrawString("√", fnt, Brushes.Black, j, yy - 12)
                                                                                                    k5 = j + 15 + 5
                                                                                                    ' The root sign advances j by 17 px, and its
                                                                                                    ' overline begins 3 px further on, at k5.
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
                                                                                                            ' A ^ here also advances only 10 px, so a numerator
                                                                                                            ' with ^ ends narrower than the 14 px per character
                                                                                                            ' that the bar length assumes.
                                                                                                            j = j + 10
                                                                                                        Else
                                                                                                            If k10.Substring(k13, 1) >= "a" And k10.Substring(k13, 1) <= "z" Then
                                                                                                                ' Letters in this longer numerator are drawn 5 px
                                                                                                                ' above the numerator row, 2 px higher than in the
                                                                                                                ' shorter-numerator case.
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
                                                                                                ' Example: for the numerator "√2+1" starting at j0,
                                                                                                ' k5 is j0 + 20, the + sets k12 to j0 + 36, and k6
                                                                                                ' ends at j0 + 64. Since k6 > k12 > 0, the overline
                                                                                                ' runs from j0 + 20 to j0 + 36 and covers only the
                                                                                                ' 2.
                                                                                                k6 = j + 5
                                                                                                If k6 > k12 And k12 > 0 Then
                                                                                                    g.DrawLine(pen1b, k5, yy - 11, k12, yy - 11)
                                                                                                Else
                                                                                                    g.DrawLine(pen1b, k5, yy - 11, k6, yy - 11)
                                                                                                End If
                                                                                            End If

                                                                                            For k13 = 0 To k11.Length - 1
                                                                                                If k11.Substring(k13, 1) >= "a" And k11.Substring(k13, 1) <= "z" Then
                                                                                                    ' Example "#12/5#": d is 7 and k9 is 0, so the 5 is
                                                                                                    ' drawn 12 px past the pen, under the middle of the
                                                                                                    ' two-digit numerator.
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
                                                                                            ' g1 grows by k15 + 7 + k4, which equals the bar's
                                                                                            ' end offset, so the next character starts exactly
                                                                                            ' where the bar stops.
                                                                                            g1 = g1 + k15 + 7 + 5 + k4 - 5
                                                                                            ' In this case it is the numerator's length plus one
                                                                                            ' that counts toward the wrap limit.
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
                    ' The punctuation is drawn at xx + g1, past the limit, and g1 is not advanced,
                    ' since the line ends here anyway.
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + g1, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                k7 = g1
                i = 0
                ' Each further line starts g2, 40 px, lower. A paragraph that wraps onto n lines
                ' therefore ends 40 × (n − 1) px below its first line's top.
                yy = yy + g2
                g1 = 0
            End If
            ' Consumes the character just handled. This removal, not k1, is what moves the loop
            ' through the text.
            st = st.Remove(0, 1)
        Next
        ' The scratch bitmap belongs to this call alone, so it and its Graphics are released once
        ' the paragraph is drawn.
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
        ' Local scratch for tall brackets. As in gyou2, it hides the form-level img4 and g4.
        Dim img4 As New Bitmap(50, 100)
        Dim g4 As Graphics = Graphics.FromImage(img4)
        Dim k12 As Integer
        Dim k13 As Integer
        Dim k14 As Integer
        Dim k15 As Integer
        ' Strip rows are passed as y 0, 50 and 100. With the 12 px shift below, their first lines
        ' are drawn at 12, 62 and 112.
        g2 = 40
        yy = 12 + yy
        g1 = 0
        i = 0
        For k1 = 1 To st.Length
            ' Letters on the strip follow gyou2's rule: italic Times 4 px up, 22 px for m and w
            ' and 15 px otherwise.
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

                                            ' Root runs on the strip use gyou2's offsets: the sign
                                            ' at 3, the radicand at 22, and the overline from g1 −
                                            ' 16 × length to g1.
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
                                                                    ' Fractions on the strip are split at the first /
                                                                    ' and the next #, as in gyou2. A missing delimiter
                                                                    ' throws in the same way.
                                                                    If Strings.Left(st, 1) = "#" Then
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
                                                                                            ' With a shorter numerator, each numerator character
                                                                                            ' here is also shifted right by d, as gyou2 does.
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
                                                                                                    ' On the strip, a ^ in a shorter numerator is drawn
                                                                                                    ' 2 px lower than gyou2 draws it.
                                                                                                    g3.DrawString("2", fntt, Brushes.Black, j + d + 4, yy - 12 + 2)
                                                                                                    j = j + 10
                                                                                                Else
                                                                                                    If k10.Substring(k13, 1) >= "a" And k10.Substring(k13, 1) <= "z" Then
                                                                                                        ' Numerator letters sit 3 px above the numerator row
                                                                                                        ' in both fraction cases here, unlike gyou2's
                                                                                                        ' longer-numerator case, which raises them 5 px.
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
                                                                                                ' Every other denominator character is drawn at yy +
                                                                                                ' 11. There is no kk lowering on the strip.
                                                                                                g3.DrawString(k11.Substring(k13, 1), fnt, Brushes.Black, xx + g1 + 5 + 15 * k13, 23 + yy - 12)
                                                                                            End If
                                                                                        End If
                                                                                    Next
                                                                                    k15 = k11.ToString.Length * 13 + 5
                                                                                    ' The bar and the advance match gyou2's. For
                                                                                    ' "#1/12#" the bar spans 5 to 44 px past the pen,
                                                                                    ' and g1 grows by 43.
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
                                                                                        ' Same overline rule as gyou2: the line stops at the
                                                                                        ' last + or − after the root when there is one, and
                                                                                        ' otherwise runs to the numerator's end.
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
                                                                                                ' Plain denominator characters are shifted right by
                                                                                                ' d + k9, so they sit under a longer numerator.
                                                                                                g3.DrawString(k11.Substring(k13, 1), fnt, Brushes.Black, xx + g1 + 5 + d + k9 + 15 * k13, 23 + yy - 12)
                                                                                            End If
                                                                                        End If
                                                                                    Next
                                                                                    k15 = k10.ToString.Length * 14 + 5
                                                                                    ' g1 again grows by the bar's end offset, k15 + 7 +
                                                                                    ' k4.
                                                                                    g3.DrawLine(pen1b, xx + g1 + 5, 25 + yy - 12, xx + g1 + k15 + 7 + k4, 25 + yy - 12)
                                                                                    g1 = g1 + k15 + 7 + 5 + k4 - 5
                                                                                    i = i + k10.ToString.Length + 1
                                                                                End If
                                                                            End If
                                                                        End If

                                                                    Else

                                                                        ' Plain characters advance as in gyou2: 14 px and
                                                                        ' one unit when narrow, 28 px and two units when
                                                                        ' wide, and 12 px and two units for °.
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
        ' Assigning img again keeps PictureBox1 bound to the bitmap that g draws into.
        PictureBox1.Image = img
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3

        For i = 1 To 20
            monst(i) = ""
        Next
        For i = 1 To 20
            mkota(i) = ""
            stkota(i) = ""
        Next
        ' itist is zeroed too. Button7's Case < 1000 would read a 0 as x 0 on the first row, but
        ' Button7 skips that entry first, because its mkota is empty.
        For i = 1 To 20
            itist(i) = 0
            miti(i) = 0
        Next

    End Sub
    ''' <summary>
    ''' Per-problem data written by the mon routines. monst holds the question lines as drawn,
    ''' stkota the same lines with the blanks filled in, and mkota(i) the answer for blank (i).
    ''' itist holds each answer's packed position on the strip, and miti the y of each question
    ''' line.
    ''' </summary>
    Public mkota(20) As String
    Public monst(20) As String
    Public stkota(20) As String
    Public itist(20) As Integer
    Public miti(20) As Integer
    ''' <summary>
    ''' Loads problem 1, on divisibility by 2. The blanks in s are numbered (1) to (7), and mkota(i)
    ''' answers blank (i). The wrapped opening paragraph gets 100 px before the next line, and later
    ''' lines follow 40 px apart. miti must repeat the y values passed to gyou2 for the same lines.
    ''' </summary>
    Public Sub mon1()
        ' s runs from index 0 to 20, so s(20), the wording without blanks, fits at the top index.
        Dim s(20) As String
        syoki()
        ' A blank is written as (n) padded with full-width spaces. Since gyou2 advances 28 px per
        ' full-width character, the number of spaces sets how wide a gap each blank leaves.
        s(1) = "　4桁の自然数の1の位が2の倍数であるとき，自然数は2の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "　証明"
        s(3) = "　aを( (1) )～9，bとcとdを( (2) )～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，1の位が2の倍数だからmを整数とするとd=2mとおける。"
        s(4) = "　　1000a+100b+10c+d=(　　　　(3)　　　　)+2m"
        s(5) = "　　　　　　　　　　=(　　　　(4)　　　　)"
        s(6) = "　(　　　(5)　　　)は(　(6)　)だから，(　　　　(4)　　　　)は2の倍数"
        s(7) = "　したがって，4桁の自然数の1桁目が2の倍数であるとき，自然数は(　　(7)　　)である"
        ' s(20) holds the question worded without blanks. It is never drawn on this form and
        ' reaches mondai only through monst(20).
        s(20) = "　4桁の自然数の1の位が2の倍数であるとき，自然数は2の倍数であることを証明しなさい。"
        ' stkota(i) is s(i) with every blank filled, line for line, so index i in each array names
        ' the same line of the proof.
        stkota(1) = "　4桁の自然数の1の位が2の倍数であるとき，自然数は2の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "証明"
        stkota(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，1の位が2の倍数だからmを整数とするとd=2mとおける。"
        stkota(4) = "　　1000a+100b+10c+d=2(500a+50b+5c)+2m"
        stkota(5) = "　　　　　　　　　　=2(500a+50b+5c+m)"
        stkota(6) = "　(500a+50b+5c+m)は整数だから，2(500a+50b+5c+m)は2の倍数"
        stkota(7) = "　したがって，4桁の自然数の1桁目が2の倍数であるとき，自然数は2の倍数である"
        ' mkota(i) answers blank (i), not line i. Button7 prints it after the label "(i) ".
        mkota(1) = "1"
        mkota(2) = "0"
        mkota(3) = "2(500a+50b+5c)"
        mkota(4) = "2(500a+50b+5c+m)"
        mkota(5) = "(500a+50b+5c+m)"
        mkota(6) = "整数"
        mkota(7) = "2の倍数"
        ' Answers 1 to 4 share the top row at x 0, 100, 200 and 600, and answers 5 to 7 the second
        ' row at x 0, 350 and 600. Example: "(3) 2(500a+50b+5c)" is 56 + 199 = 255 px wide, at 14
        ' px per narrow character and 15 px per letter. From x 200 it ends near 455, clear of
        ' answer 4 at 600.
        itist(1) = 0
        itist(2) = 100
        itist(3) = 200
        itist(4) = 600
        itist(5) = 1000
        itist(6) = 1350
        itist(7) = 1600
        ' Entries of s that were never set are Nothing, which VB string comparison treats as equal
        ' to "".
        For i = 1 To 20
            monst(i) = s(i)
        Next
        ' Draws 問 at the left margin and the question 20 px in. The wrap width is 45 for the
        ' opening paragraph and 44 for the other lines.
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 100, s(2), 44)
        gyou2(20, 140, s(3), 44)
        gyou2(20, 240, s(4), 44)
        gyou2(20, 280, s(5), 44)
        gyou2(20, 320, s(6), 44)
        gyou2(20, 360, s(7), 44)
        miti(1) = 0
        miti(2) = 100
        miti(3) = 140
        miti(4) = 240
        miti(5) = 280
        miti(6) = 320
        miti(7) = 360
        ' Assigning img again leaves PictureBox1 showing the finished question image.
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 2, on divisibility by 3. It has one more equation line than problem 1, so lines run
    ''' down to y 400 and miti(8) is set.
    ''' </summary>
    Public Sub mon2()
        ' This problem has one more equation line than problem 1, so the indexes shift: s(7) holds
        ' the integer statement and s(8) the conclusion.
        Dim s(20) As String
        syoki()

        s(1) = "　4桁の自然数の各桁の和が3の倍数であるとき，自然数は3の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        s(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，各桁の和が3の倍数だからmを整数とするとa+b+c+d=( (1) )とおける。"
        s(4) = "　　1000a+100b+10c+d=(　　　　(2)　　　　)"
        s(5) = "　　　　　　　　　　=(　　　　(3)　　　　)"
        ' The indent mixes widths. Six half-width spaces at 14 px, one full-width space at 28 px
        ' and twelve half-width spaces make 280 px, the same as the ten full-width spaces on the
        ' line above, so the = signs line up. Both indents also count 20 units toward the wrap
        ' limit.
        s(6) = "      　            =(　　　　(4)　　　　)"
        s(7) = "　(　　　(5)　　　)は(　(6)　)だから，(　　　　(4)　　　　)は3の倍数"
        s(8) = "　したがって，4桁の自然数の各桁の和が3の倍数であるとき，自然数は(　　(7)　　)である"
        s(20) = "　4桁の自然数の各桁の和が3の倍数であるとき，自然数は3の倍数であること証明しなさい。"
        stkota(1) = "　4桁の自然数の各桁の和が3の倍数であるとき，自然数は3の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "　証明"
        stkota(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，各桁の和が3の倍数だからmを整数とするとa+b+c+d=3mとおける。"
        stkota(4) = "　　1000a+100b+10c+d=999a+99b+9c+a+b+c+d"
        stkota(5) = "　　　　　　　　　　=3(333a+33b+3c)+3m"
        stkota(6) = "      　            =3(333a+33b+3c+m)"
        stkota(7) = "　(333a+33b+3c+m)は整数だから，3(333a+33b+3c+m)は3の倍数"
        stkota(8) = "　したがって，4桁の自然数の各桁の和が3の倍数であるとき，自然数は3の倍数である"
        ' Blank (1) lies inside s(3), so mkota(1) is the right side of the assumed equation about
        ' the digit sum.
        mkota(1) = "3m"
        mkota(2) = "999a+99b+9c+a+b+c+d"
        mkota(3) = "3(333a+33b+3c)+3m"
        mkota(4) = "3(333a+33b+3c+m)"
        mkota(5) = "(333a+33b+3c+m)"
        mkota(6) = "整数"
        mkota(7) = "3の倍数"
        ' Answer 3 sits at x 600 on the top row, answers 4 to 6 at x 0, 400 and 800 on the second,
        ' and answer 7 alone on the third. Example: "(2) 999a+99b+9c+a+b+c+d" is 56 + 273 = 329
        ' px, so from x 100 it ends near 429.
        itist(1) = 0
        itist(2) = 100
        itist(3) = 600
        itist(4) = 1000
        itist(5) = 1400
        itist(6) = 1800
        itist(7) = 2000

        For i = 1 To 20
            monst(i) = s(i)
        Next
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 100, s(2), 44)
        gyou2(20, 140, s(3), 44)
        gyou2(20, 240, s(4), 44)
        gyou2(20, 280, s(5), 44)
        gyou2(20, 320, s(6), 44)
        gyou2(20, 360, s(7), 44)
        gyou2(20, 400, s(8), 44)
        miti(1) = 0
        miti(2) = 100
        miti(3) = 140
        miti(4) = 240
        miti(5) = 280
        miti(6) = 320
        miti(7) = 360
        miti(8) = 400

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 3, on divisibility by 4. It uses the same seven-line layout as problem 1.
    ''' </summary>
    Public Sub mon3()
        Dim s(20) As String
        syoki()

        s(1) = "　4桁の自然数の下2桁が4の倍数であるとき，自然数は4の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        ' s(3) holds two blanks, (1) and (2), on either side of one equation, so answers 1 and 2
        ' split it into 10c+d and 4m.
        s(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，下2桁が4の倍数だからmを整数とすると( (1) )=( (2) )とおける。"
        s(4) = "　　1000a+100b+10c+d=(　　　　(3)　　　　)"
        s(5) = "　　　　　　　　　　=(　　　　(4)　　　　)"
        s(6) = "　(　　　(5)　　　)は(　(6)　)だから，(　　　　(4)　　　　)は4の倍数"
        s(7) = "　したがって，4桁の自然数の下2桁が4の倍数であるとき，自然数は(　　(7)　　)である"
        s(20) = "　4桁の自然数の下2桁が4の倍数であるとき，自然数は4の倍数であることを証明しなさい。"
        stkota(1) = "　4桁の自然数の下2桁が4の倍数であるとき，自然数は4の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "　証明"
        stkota(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，下2桁が4の倍数だからmを整数とすると10c+d=4mとおける。"
        stkota(4) = "　　1000a+100b+10c+d=4(250a+25b)+4m"
        stkota(5) = "　　　　　　　　　　=4(250a+25b+m)"
        stkota(6) = "　(250a+25b+m)は整数だから，4(250a+25b+m)は4の倍数"
        stkota(7) = "　したがって，4桁の自然数の下2桁が4の倍数であるとき，自然数は4の倍数である"
        mkota(1) = "10c+d"
        mkota(2) = "4m"
        mkota(3) = "4(250a+25b)+4m"
        mkota(4) = "4(250a+25b+m)"
        mkota(5) = "(250a+25b+m)"
        mkota(6) = "整数"
        mkota(7) = "4の倍数"
        ' Answer 2 starts at x 300, because "(1) 10c+d" is 128 px wide, wider than the one-digit
        ' answers of problem 1.
        itist(1) = 0
        itist(2) = 300
        itist(3) = 600
        itist(4) = 1000
        itist(5) = 1400
        itist(6) = 1800
        itist(7) = 2000

        For i = 1 To 20
            monst(i) = s(i)
        Next
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 100, s(2), 44)
        gyou2(20, 140, s(3), 44)
        gyou2(20, 240, s(4), 44)
        gyou2(20, 280, s(5), 44)
        gyou2(20, 320, s(6), 44)
        gyou2(20, 360, s(7), 44)
        miti(1) = 0
        miti(2) = 100
        miti(3) = 140
        miti(4) = 240
        miti(5) = 280
        miti(6) = 320
        miti(7) = 360

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 4, on divisibility by 5. It uses the seven-line layout, and blank (6) is the
    ''' condition restated in words.
    ''' </summary>
    Public Sub mon4()
        Dim s(20) As String
        syoki()
        s(1) = "　4桁の自然数の1の位が5の倍数であるとき，自然数は5の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        s(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，1の位が5の倍数だからmを整数とするとd=( (1) )とおける。"
        s(4) = "　　1000a+100b+10c+d=(　　　　(2)　　　　)"
        s(5) = "　　　　　　　　　　=(　　　　(3)　　　　)"
        s(6) = "　(　　　(4)　　　)は(　(5)　)だから，(　　　　(3)　　　　)は5の倍数"
        ' Blank (6) stands for the whole condition, so it is padded with more full-width spaces
        ' than the other blanks.
        s(7) = "　したがって，(　　　　　(6)　　　　　)であるとき，自然数は(　　(7)　　)である"
        s(20) = "　4桁の自然数の1の位が5の倍数であるとき，自然数は5の倍数であることを証明しなさい。"
        stkota(1) = "　4桁の自然数の1の位が5の倍数であるとき，自然数は5の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "　証明"
        stkota(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，1の位が5の倍数だからmを整数とするとd=5mとおける。"
        stkota(4) = "　　1000a+100b+10c+d=5(200a+20b+2c)+5m"
        stkota(5) = "　　　　　　　　　　=5(200a+20b+2c+m)"
        stkota(6) = "　(200a+20b+2c+m)は整数だから，5(200a+20b+2c+m)は5の倍数"
        stkota(7) = "　したがって，4桁の自然数の1の位が5の倍数であるとき，自然数は5の倍数である"
        mkota(1) = "5m"
        mkota(2) = "5(200a+20b+2c)+5m"
        mkota(3) = "5(200a+20b+2c+m)"
        mkota(4) = "(200a+20b+2c+m)"
        mkota(5) = "整数"
        mkota(6) = "4桁の自然数の1の位が5の倍数"
        mkota(7) = "5の倍数"
        ' Answer 6 sits at x 550 on the second row. "(6) 4桁の自然数の1の位が5の倍数" is 56 + 3 × 14 + 12 × 28
        ' = 434 px and ends near 984, and answer 7 has the third row to itself.
        itist(1) = 0
        itist(2) = 200
        itist(3) = 600
        itist(4) = 1000
        itist(5) = 1350
        itist(6) = 1550
        itist(7) = 2000

        For i = 1 To 20
            monst(i) = s(i)
        Next
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 100, s(2), 44)
        gyou2(20, 140, s(3), 44)
        gyou2(20, 240, s(4), 44)
        gyou2(20, 280, s(5), 44)
        gyou2(20, 320, s(6), 44)
        gyou2(20, 360, s(7), 44)
        miti(1) = 0
        miti(2) = 100
        miti(3) = 140
        miti(4) = 240
        miti(5) = 280
        miti(6) = 320
        miti(7) = 360

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 5, on divisibility by 6. It has a ninth note line at y 450, so the copies to the
    ''' slot blocks must cover nine lines.
    ''' </summary>
    Public Sub mon5()
        Dim s(20) As String
        syoki()
        s(1) = "　4桁の自然数が2の倍数であり3の倍数でもあるとき，自然数は6の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        ' s(3) holds blanks (1) and (2) in two separate equations, one for each divisor.
        s(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，2の倍数はmを整数とするとd=( (1) )とおけ，3の倍数はnを整数とすると( (2) )=3nとおける。"
        s(4) = "　　1000a+100b+10c+d=(　　　　(3)　　　　)"
        s(5) = "　　　　　　　　　　=(　　　　(4)　　　　)"
        s(6) = "                  =(　　　　(5)　　　　)"
        s(7) = "　(　　　(6)　　　)は(　(7)　)だから，(　　　　(5)　　　　)は6の倍数"
        s(8) = "　したがって，4桁の自然数が2の倍数であり3の倍数であるとき，自然数は6の倍数である"
        ' s(9) is a note that stands outside the proof's steps and has no blank.
        s(9) = "　※注意　問1と問2の結果を使用した証明である。"
        s(20) = "　4桁の自然数が2の倍数であり3の倍数でもあるとき，自然数は6の倍数であることを証明しなさい。"
        stkota(1) = "　4桁の自然数が2の倍数であり3の倍数でもあるとき，自然数は6の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "　証明"
        stkota(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，2の倍数はmを整数とするとd=2mとおけ，3の倍数はnを整数とするとa+b+c+d=3nとおける。"
        stkota(4) = "　　1000a+100b+10c+d=6(166a+16b+c)+4a+4b+4c+4d-3d"
        stkota(5) = "　　　　　　　　　　=6(166a+16b+c)+4×(3n)-3×2m"
        stkota(6) = "      　            =6(166a+16b+c+2n-m)"
        stkota(7) = "　(166a+16b+c+2n-m)は整数だから，6(166a+16b+c+2n-m)は6の倍数"
        stkota(8) = "　したがって，4桁の自然数が2の倍数であり3の倍数であるとき，自然数は6の倍数である"
        stkota(9) = "　※注意　問1と問2の結果を使用した証明である。"
        mkota(1) = "2m"
        mkota(2) = "a+b+c+d"
        mkota(3) = "6(166a+16b+c)+4a+4b+4c+4d-3d"
        mkota(4) = "6(166a+16b+c)+4×(3n)-3×2m"
        mkota(5) = "6(166a+16b+c+2n-m)"
        mkota(6) = "(166a+16b+c+2n-m)"
        mkota(7) = "整数"

        ' Answers 1 to 3 share the top row at x 0, 170 and 500, answers 4 and 5 the second row at
        ' 0 and 500, and answers 6 and 7 the third row at 0 and 400.
        itist(1) = 0
        itist(2) = 170
        itist(3) = 500
        itist(4) = 1000
        itist(5) = 1500
        itist(6) = 2000
        ' 2400 puts answer (7) on the third strip row at x 400.
        itist(7) = 2400

        For i = 1 To 20
            monst(i) = s(i)
        Next
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 100, s(2), 44)
        gyou2(20, 140, s(3), 44)
        gyou2(20, 240, s(4), 44)
        gyou2(20, 280, s(5), 44)
        gyou2(20, 320, s(6), 44)
        gyou2(20, 360, s(7), 44)
        gyou2(20, 400, s(8), 44)
        ' The note is drawn 50 px below the conclusion, where the other lines use 40 px.
        gyou2(20, 450, s(9), 44)
        miti(1) = 0
        miti(2) = 100
        miti(3) = 140
        miti(4) = 240
        miti(5) = 280
        miti(6) = 320
        miti(7) = 360
        miti(8) = 400
        miti(9) = 450

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 6, on divisibility by 7. Its opening paragraph is longer, so the remaining lines
    ''' start at y 140, 40 px lower than in problem 1.
    ''' </summary>
    Public Sub mon6()
        Dim s(20) As String
        syoki()
        s(1) = "　4桁の自然数の下1桁を抜いた数から下1桁を2倍した数を引いた数が7の倍数であるとき，自然数は7の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        s(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，mを整数とすると100a+10b+c-2d=( (1) )とおける。"
        s(4) = "　　1000a+100b+10c+d=(　　　　(2)　　　　)"
        s(5) = "　　　　　　　　　　=(　　　　(3)　　　　)"
        s(6) = "                  =(　　　　(4)　　　　)"
        s(7) = "　(　　　(5)　　　)は(　(6)　)だから，(　　　　(4)　　　　)は7の倍数"
        s(8) = "　したがって，4桁の自然数の下1桁を抜いた数から下1桁を2倍した数を引いた数が7の倍数であるとき，自然数は( (7) )である"
        s(20) = "　4桁の自然数の下1桁を抜いた数から下1桁を2倍した数を引いた数が7の倍数であるとき，自然数は7の倍数であることを証明しなさい。"
        stkota(1) = "　4桁の自然数の下1桁を抜いた数から下1桁を2倍した数を引いた数が7の倍数であるとき，自然数は7の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "　証明"
        stkota(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，mを整数とすると100a+10b+c-2d=7mとおける。"
        stkota(4) = "　　1000a+100b+10c+d=10(100a+10b+c-2d)+20d+d"
        stkota(5) = "　　　　　　　　　　=10×7m+21d"
        stkota(6) = "      　            =7(10m+3d)"
        stkota(7) = "　(10m+3d)は整数だから，7(10m+3d)は7の倍数"
        stkota(8) = "　したがって，4桁の自然数の下1桁を抜いた数から下1桁を2倍した数を引いた数が7の倍数であるとき，自然数は7の倍数である"
        mkota(1) = "7m"
        mkota(2) = "10(100a+10b+c-2d)+20d+d"
        mkota(3) = "10×7m+21d"
        mkota(4) = "7(10m+3d)"
        mkota(5) = "(10m+3d)"
        mkota(6) = "整数"
        mkota(7) = "7の倍数"
        ' Answers 1 to 3 sit at x 0, 170 and 700 on the top row, and answers 4 to 7 at x 0, 250,
        ' 500 and 700 on the second, so the third row stays empty.
        itist(1) = 0
        itist(2) = 170
        itist(3) = 700
        itist(4) = 1000
        itist(5) = 1250
        itist(6) = 1500
        itist(7) = 1700

        For i = 1 To 20
            monst(i) = s(i)
        Next
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 140, s(2), 44)
        gyou2(20, 180, s(3), 44)
        gyou2(20, 280, s(4), 44)
        gyou2(20, 320, s(5), 44)
        gyou2(20, 360, s(6), 44)
        gyou2(20, 400, s(7), 44)
        gyou2(20, 440, s(8), 44)
        miti(1) = 0
        miti(2) = 140
        miti(3) = 180
        miti(4) = 280
        miti(5) = 320
        miti(6) = 360
        miti(7) = 400
        miti(8) = 440

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 7, on divisibility by 8. It uses the seven-line layout.
    ''' </summary>
    Public Sub mon7()
        Dim s(20) As String
        syoki()
        s(1) = "　4桁の自然数の下3桁が8の倍数であるとき，自然数は8の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        ' As in problem 3, blanks (1) and (2) are the two sides of one equation.
        s(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，下3桁が8の倍数だからmを整数とすると( (1) )=( (2) )とおける。"
        s(4) = "　　1000a+100b+10c+d=(　　　　(3)　　　　)"
        s(5) = "　　　　　　　　　　=(　　　　(4)　　　　)"
        s(6) = "　(　　　(5)　　　)は(　(6)　)だから，(　　　　(4)　　　　)は8の倍数"
        s(7) = "　したがって，4桁の自然数の下3桁が8の倍数であるとき，自然数は(　　(7)　　)である"
        s(20) = "　4桁の自然数の下3桁が8の倍数であるとき，自然数は8の倍数であることを証明しなさい。"
        stkota(1) = "　4桁の自然数の下3桁が8の倍数であるとき，自然数は8の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "　証明"
        stkota(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，下3桁が8の倍数だからmを整数とすると100b+10c+d=8mとおける。"
        stkota(4) = "　　1000a+100b+10c+d=8×125a+100b+10c+d"
        stkota(5) = "　　　　　　　　　　=8(125a+m)"
        stkota(6) = "　(125a+m)は整数だから，8(125a+m)は8の倍数"
        stkota(7) = "　したがって，4桁の自然数の下3桁が8の倍数であるとき，自然数は8の倍数である"
        mkota(1) = "100b+10c+d"
        mkota(2) = "8m"
        mkota(3) = "8×125a+100b+10c+d"
        mkota(4) = "8(125a+m)"
        mkota(5) = "(125a+m)"
        mkota(6) = "整数"
        mkota(7) = "8の倍数"

        ' Same packing as problem 3. "(1) 100b+10c+d" is 199 px wide, which is why answer 2 starts
        ' at x 300.
        itist(1) = 0
        itist(2) = 300
        itist(3) = 600
        itist(4) = 1000
        itist(5) = 1400
        itist(6) = 1800
        itist(7) = 2000

        For i = 1 To 20
            monst(i) = s(i)
        Next
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 100, s(2), 44)
        gyou2(20, 140, s(3), 44)
        gyou2(20, 240, s(4), 44)
        gyou2(20, 280, s(5), 44)
        gyou2(20, 320, s(6), 44)
        gyou2(20, 360, s(7), 44)
        miti(1) = 0
        miti(2) = 100
        miti(3) = 140
        miti(4) = 240
        miti(5) = 280
        miti(6) = 320
        miti(7) = 360

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 8, on divisibility by 9. It uses the eight-line layout of problem 2.
    ''' </summary>
    Public Sub mon8()
        Dim s(20) As String
        syoki()
        s(1) = "　4桁の自然数の各桁の和が9の倍数であるとき，自然数は9の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        ' Same text as problem 2 with 9 in place of 3. The blank layout and the strip packing
        ' match problem 2 as well.
        s(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，各桁の和が9の倍数だからmを整数とするとa+b+c+d=( (1) )とおける。"
        s(4) = "　　1000a+100b+10c+d=(　　　　(2)　　　　)"
        s(5) = "　　　　　　　　　　=(　　　　(3)　　　　)"
        s(6) = "      　            =(　　　　(4)　　　　)"
        s(7) = "　(　　　(5)　　　)は(　(6)　)だから，(　　　　(4)　　　　)は9の倍数"
        s(8) = "　したがって，4桁の自然数の各桁の和が9の倍数であるとき，自然数は(　　(7)　　)である"
        s(20) = "　4桁の自然数の各桁の和が9の倍数であるとき，自然数は9の倍数であることを証明しなさい。"
        stkota(1) = "　4桁の自然数の各桁の和が9の倍数であるとき，自然数は9の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "　証明"
        stkota(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，各桁の和が9の倍数だからmを整数とするとa+b+c+d=9mとおける。"
        stkota(4) = "　　1000a+100b+10c+d=999a+99b+9c+a+b+c+d"
        stkota(5) = "　　　　　　　　　　=9(111a+11b+c)+9m"
        stkota(6) = "      　            =9(111a+11b+c+m)"
        stkota(7) = "　(111a+11b+c+m)は整数だから，9(111a+11b+c+m)は9の倍数"
        stkota(8) = "　したがって，4桁の自然数の各桁の和が9の倍数であるとき，自然数は9の倍数である"
        mkota(1) = "9m"
        mkota(2) = "999a+99b+9c+a+b+c+d"
        mkota(3) = "9(111a+11b+c)+9m"
        mkota(4) = "9(111a+11b+c+m)"
        mkota(5) = "(111a+11b+c+m)"
        mkota(6) = "整数"
        mkota(7) = "9の倍数"

        itist(1) = 0
        itist(2) = 100
        itist(3) = 600
        itist(4) = 1000
        itist(5) = 1400
        itist(6) = 1800
        itist(7) = 2000

        For i = 1 To 20
            monst(i) = s(i)
        Next
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 100, s(2), 44)
        gyou2(50, 140, s(3), 44)
        gyou2(20, 240, s(4), 44)
        gyou2(20, 280, s(5), 44)
        gyou2(20, 320, s(6), 44)
        gyou2(20, 360, s(7), 44)
        gyou2(20, 400, s(8), 44)
        miti(1) = 0
        miti(2) = 100
        miti(3) = 140
        miti(4) = 240
        miti(5) = 280
        miti(6) = 320
        miti(7) = 360
        miti(8) = 400

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 9, on divisibility by 10. It mirrors problem 1.
    ''' </summary>
    Public Sub mon9()
        Dim s(20) As String
        syoki()
        s(1) = "　4桁の自然数の1の位が10の倍数であるとき，自然数は10の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        ' Blanks (1) and (2) are the lower bounds of the digit ranges, so mkota(1) and mkota(2)
        ' are single digits.
        s(3) = "　aを( (1) )～9，bとcとdを( (2) )～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，1の位が10の倍数だからmを整数とするとd=10mとおける。"
        s(4) = "　　1000a+100b+10c+d=(　　　　(3)　　　　)+10m"
        s(5) = "　　　　　　　　　　=(　　　　(4)　　　　)"
        s(6) = "　(　　　(5)　　　)は(　(6)　)だから，(　　　　(4)　　　　)は10の倍数"
        s(7) = "　したがって，4桁の自然数の1桁目が10の倍数であるとき，自然数は(　　(7)　　)である"
        s(20) = "　4桁の自然数の1の位が10の倍数であるとき，自然数は10の倍数であることを証明しなさい。"
        stkota(1) = "　4桁の自然数の1の位が10の倍数であるとき，自然数は10の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "　証明"
        stkota(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，1の位が10の倍数だからmを整数とするとd=10mとおける。"
        stkota(4) = "　　1000a+100b+10c+d=10(100a+10b+c)+10m"
        stkota(5) = "　　　　　　　　　　=10(100a+10b+c+m)"
        stkota(6) = "　(100a+10b+c+m)は整数だから，10(100a+10b+c+m)は10の倍数"
        stkota(7) = "　したがって，4桁の自然数の1桁目が10の倍数であるとき，自然数は10の倍数である"
        mkota(1) = "1"
        mkota(2) = "0"
        mkota(3) = "10(100a+10b+c)"
        mkota(4) = "10(100a+10b+c+m)"
        mkota(5) = "(100a+10b+c+m)"
        mkota(6) = "整数"
        mkota(7) = "10の倍数"
        ' The strip packing is identical to problem 1's.
        itist(1) = 0
        itist(2) = 100
        itist(3) = 200
        itist(4) = 600
        itist(5) = 1000
        itist(6) = 1350
        itist(7) = 1600

        For i = 1 To 20
            monst(i) = s(i)
        Next
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 100, s(2), 44)
        gyou2(20, 140, s(3), 44)
        gyou2(20, 240, s(4), 44)
        gyou2(20, 280, s(5), 44)
        gyou2(20, 320, s(6), 44)
        gyou2(20, 360, s(7), 44)
        miti(1) = 0
        miti(2) = 100
        miti(3) = 140
        miti(4) = 240
        miti(5) = 280
        miti(6) = 320
        miti(7) = 360

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 10, on divisibility by 11. It uses the lowered layout of problem 6 with eight lines.
    ''' </summary>
    Public Sub mon10()
        Dim s(20) As String
        syoki()
        s(1) = "　4桁の自然数の各桁を交互に足し引きした値が11の倍数であるとき，自然数は11の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        ' Blank (1) is padded with half-width spaces, each advancing 14 px and counting one unit.
        s(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，mを整数とすると(   (1)   )=11mとおける。"
        s(4) = "　　1000a+100b+10c+d=(　　　　(2)　　　　)"
        s(5) = "　　　　　　　　　　=(　　　　(3)　　　　)"
        s(6) = "      　            =(　　　　(4)　　　　)"
        s(7) = "　(　　　(5)　　　)は(　(6)　)だから，(　　　　(4)　　　　)は11の倍数"
        s(8) = "　したがって，4桁の自然数の各桁を交互に足し引きした値が11の倍数であるとき，自然数は( (7) )である"
        s(20) = "　4桁の自然数の各桁を交互に足し引きした値が11の倍数であるとき，自然数は11の倍数であることを証明しなさい。"
        stkota(1) = "　4桁の自然数の各桁を交互に足し引きした値が11の倍数であるとき，自然数は11の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "　証明"
        stkota(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，mを整数とするとa-b+c-d=11mとおける。"
        stkota(4) = "　　1000a+100b+10c+d=1001a+99b+11c-a+b-c+d"
        stkota(5) = "　　　　　　　　　　=11(91a+9b+c)-11m"
        stkota(6) = "      　            =11(91a+9b+c-m)"
        stkota(7) = "　(91a+9b+c-m)は整数だから，11(91a+9b+c-m)は11の倍数"
        stkota(8) = "　したがって，4桁の自然数の各桁を交互に足し引きした値が11の倍数であるとき，自然数は11の倍数である"
        mkota(1) = "a-b+c-d"
        mkota(2) = "1001a+99b+11c-a+b-c+d"
        mkota(3) = "11(91a+9b+c)-11m"
        mkota(4) = "11(91a+9b+c-m)"
        mkota(5) = "(91a+9b+c-m)"
        mkota(6) = "整数"
        mkota(7) = "11の倍数"

        ' Answers 1 to 3 use x 0, 250 and 700 on the top row, answers 4 to 6 use x 0, 350 and 700
        ' on the second, and answer 7 the third.
        itist(1) = 0
        itist(2) = 250
        itist(3) = 700
        itist(4) = 1000
        itist(5) = 1350
        itist(6) = 1700
        itist(7) = 2000
        For i = 1 To 20
            monst(i) = s(i)
        Next
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 140, s(2), 44)
        gyou2(20, 180, s(3), 44)
        gyou2(20, 280, s(4), 44)
        gyou2(20, 320, s(5), 44)
        gyou2(20, 360, s(6), 44)
        gyou2(20, 400, s(7), 44)
        gyou2(20, 440, s(8), 44)
        miti(1) = 0
        miti(2) = 140
        miti(3) = 180
        miti(4) = 280
        miti(5) = 320
        miti(6) = 360
        miti(7) = 400
        miti(8) = 440

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 11, on divisibility by 13. It uses the lowered layout with nine lines, the last at y
    ''' 480.
    ''' </summary>
    Public Sub mon11()
        Dim s(20) As String
        syoki()
        s(1) = "　4桁の自然数の10の位以上の数と1の位の数の4倍の和が13の倍数であるとき，自然数は13の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        s(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，mを整数とすると100a+10b+c+4d=( (1) )とおける。"
        s(4) = "　　1000a+100b+10c+d=(　　　　(2)　　　　)"
        s(5) = "　　　　　　　　　　=(　　　　(3)　　　　)"
        s(6) = "        　          =(　　　　(4)　　　　)"
        s(7) = "          　        =(　　　　(5)　　　　)"
        s(8) = "　(　　　(6)　　　)は(　(7)　)だから，(　　　　(5)　　　　)は13の倍数"
        ' The conclusion has no blank. Blank (7) sits in s(8) instead.
        s(9) = "　したがって，4桁の自然数の10の位以上の数と1の位の数の4倍の和が13の倍数であるとき，自然数は13の倍数である"
        s(20) = "　4桁の自然数の10の位以上の数と1の位の数の4倍の和が13の倍数であるとき，自然数は13の倍数であることを証明しなさい。"
        stkota(1) = "　4桁の自然数の10の位以上の数と1の位の数の4倍の和が13の倍数であるとき，自然数は13の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "　証明"
        stkota(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，mを整数とすると100a+10b+c+4d=13mとおける。"
        stkota(4) = "　　1000a+100b+10c+d=10(100a+10b+c)+d"
        stkota(5) = "　　　　　　　　　　=10(13m-4d)+d"
        stkota(6) = "      　            =130m-39d"
        stkota(7) = "        　          =13(10m-3d)"
        stkota(8) = "　(10m-3d)は整数だから，13(10m-3d)は13の倍数"
        stkota(9) = "　したがって，4桁の自然数の10の位以上の数と1の位の数の4倍の和が13の倍数であるとき，自然数は13の倍数である"
        mkota(1) = "13m"
        mkota(2) = "10(100a+10b+c)+d"
        mkota(3) = "10(13m-4d)+d"
        mkota(4) = "130m-39d"
        mkota(5) = "13(10m-3d)"
        mkota(6) = "(10m-3d)"
        mkota(7) = "整数"

        ' The strip packing matches problem 10's.
        itist(1) = 0
        itist(2) = 250
        itist(3) = 700
        itist(4) = 1000
        itist(5) = 1350
        itist(6) = 1700
        itist(7) = 2000
        For i = 1 To 20
            monst(i) = s(i)
        Next
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 140, s(2), 44)
        gyou2(20, 180, s(3), 44)
        gyou2(20, 280, s(4), 44)
        gyou2(20, 320, s(5), 44)
        gyou2(20, 360, s(6), 44)
        gyou2(20, 400, s(7), 44)
        gyou2(20, 440, s(8), 44)
        gyou2(20, 480, s(9), 44)
        miti(1) = 0
        miti(2) = 140
        miti(3) = 180
        miti(4) = 280
        miti(5) = 320
        miti(6) = 360
        miti(7) = 400
        miti(8) = 440
        miti(9) = 480


        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem 12, on divisibility by 17. It uses the same nine-line lowered layout as problem 11.
    ''' </summary>
    Public Sub mon12()
        Dim s(20) As String
        syoki()
        ' Same structure as problem 11, using a difference instead of a sum and 17 instead of 13.
        s(1) = "　4桁の自然数の10の位以上の数と1の位の数の5倍の差が17の倍数であるとき，自然数は17の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        s(2) = "証明"
        s(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，mを整数とすると100a+10b+c-5d=( (1) )とおける。"
        s(4) = "　　1000a+100b+10c+d=(　　　　(2)　　　　)"
        s(5) = "　　　　　　　　　　=(　　　　(3)　　　　)"
        s(6) = "      　            =(　　　　(4)　　　　)"
        s(7) = "        　          =(　　　　(5)　　　　)"
        s(8) = "　(　　　(6)　　　)は(　(7)　)だから，(　　　　(5)　　　　)は17の倍数"
        s(9) = "　したがって，4桁の自然数の10の位以上の数と1の位の数の5倍の差が17の倍数であるとき，自然数は17の倍数である"
        s(20) = "　4桁の自然数の10の位以上の数と1の位の数の5倍の差が17の倍数であるとき，自然数は17の倍数であることを証明しなさい。"
        stkota(1) = "　4桁の自然数の10の位以上の数と1の位の数の5倍の差が17の倍数であるとき，自然数は17の倍数であることを次のように証明した。(1)から(7)の(　　)に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "証明"
        stkota(3) = "　aを1～9，bとcとdを0～9の整数とすると，4桁の自然数は，1000a+100b+10c+dとおける。また，mを整数とすると100a+10b+c-5d=17mとおける。"
        stkota(4) = "　　1000a+100b+10c+d=10(100a+10b+c)+d"
        stkota(5) = "　　　　　　　　　　=10(17m+5d)+d"
        stkota(6) = "      　            =170m+51d"
        stkota(7) = "        　          =17(10m+3d)"
        stkota(8) = "　(10m+3d)は整数だから，17(10m+3d)は17の倍数"
        stkota(9) = "　したがって，4桁の自然数の10の位以上の数と1の位の数の5倍の差が17の倍数であるとき，自然数は17の倍数である"
        mkota(1) = "17m"
        mkota(2) = "10(100a+10b+c)+d"
        mkota(3) = "10(17m+5d)+d"
        mkota(4) = "170m+50d+d"
        mkota(5) = "17(10m+3d)"
        mkota(6) = "(10m+3d)"
        mkota(7) = "整数"

        ' The strip packing matches problems 10 and 11.
        itist(1) = 0
        itist(2) = 250
        itist(3) = 700
        itist(4) = 1000
        itist(5) = 1350
        itist(6) = 1700
        itist(7) = 2000
        For i = 1 To 20
            monst(i) = s(i)
        Next
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, s(1), 45)
        gyou2(20, 140, s(2), 44)
        gyou2(20, 180, s(3), 44)
        gyou2(20, 280, s(4), 44)
        gyou2(20, 320, s(5), 44)
        gyou2(20, 360, s(6), 44)
        gyou2(20, 400, s(7), 44)
        gyou2(20, 440, s(8), 44)
        gyou2(20, 480, s(9), 44)
        miti(1) = 0
        miti(2) = 140
        miti(3) = 180
        miti(4) = 280
        miti(5) = 320
        miti(6) = 360
        miti(7) = 400
        miti(8) = 440
        miti(9) = 480


        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Loads problem 1. syoki whitens both images, the question is drawn, and the strip stays blank
    ''' until Button7 is pressed.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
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
                    ' Example from problem 1: itist(3) is 200, so "(3) …" is drawn at x 200 on the
                    ' row passed as y 0.
                    Case < 1000
                        gyou23(itist(i), 0, "(" & i.ToString & ") " & mkota(i), 44)
                    Case 1000 To 1999
                        gyou23(itist(i) - 1000, 50, "(" & i.ToString & ") " & mkota(i), 44)
                    Case 2000 To 2999
                        gyou23(itist(i) - 2000, 100, "(" & i.ToString & ") " & mkota(i), 44)
                End Select

            End If
        Next
        ' Assigning img3 leaves PictureBox3 showing the strip that gyou23 drew on.
        PictureBox3.Image = img3
    End Sub

    ''' <summary>
    ''' Like the other single-problem buttons, this only loads one problem. Everything it changes
    ''' goes through syoki and the mon routine.
    ''' </summary>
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
    ''' its slot block. The order matters: every mon call rebuilds the shared arrays through syoki,
    ''' so one problem's arrays must be copied before the next is loaded. As a result, PictureBox1
    ''' ends up showing the third choice and the answer strip is blank.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' ansu(1) to ansu(3) hold problem numbers 1–12 in the button order 1–9, A, B, C. The
        ' designer checks one button in each group, so the defaults are 1, 2 and 3. A 0, when no
        ' button is checked, skips the load and copies whatever the arrays already hold.
        Dim ansu(3) As Integer
        ' Each group's buttons are tested in order, so if two were checked, the later test would
        ' decide.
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
        ' RadioButton15 to RadioButton26 form the second group, in the same order, 1 to 12.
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
        ' RadioButton27 to RadioButton38 form the third group, in the same order.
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

        ' Loading the first choice draws it and refills the shared arrays, which the copies below
        ' then take.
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

        ' The second load calls syoki again and wipes the shared arrays that the first block was
        ' just copied from.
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
        ' Choosing the same problem in two groups fills two blocks with identical data.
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
        ' Closing before showing disposes the default instance, so the form is created anew after
        ' the slots are filled instead of an already open window being reused.
        Form12.Close()
        Form12.Show()
        Form13.Close()
        Form13.Show()
    End Sub

    ''' <summary>
    ''' Closes both windows before showing them, so each starts afresh.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Form15.Close()
        Form16.Close()
        Form15.Show()
        Form16.Show()
    End Sub

    ''' <summary>
    ''' Closes and reopens Form14, so it starts afresh.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Form14.Close()
        Form14.Show()
    End Sub
End Class
