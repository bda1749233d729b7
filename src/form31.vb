''' <summary>
''' Main form of set SQ1: twelve kinds of square-root problems. Each monN draws new numbers, builds
''' the question monst(1), its steps stkota(2..9) at y offsets miti(2..9) and its answer mkota(1),
''' all from those numbers, and draws the question on PictureBox1. Form36, Form71 and Form91 call
''' monN too, and Form32 to Form35 read mondai, moniti, monstkota, monkotas and RadioButton1.
''' </summary>
Public Class form31
    ''' <summary>
    ''' Canvas that every drawing routine writes to through g; kaku and Button13 hand it to
    ''' PictureBox1, and syoki whitens it, so a new problem erases both the old question and any
    ''' steps drawn on it.
    ''' </summary>
    Dim img As New Bitmap(1090, 560)
    Dim g As Graphics = Graphics.FromImage(img)
    ''' <summary>
    ''' Plain and bold pairs: syoki picks the bold member of each pair when RadioButton1 is checked
    ''' and the plain one otherwise.
    ''' </summary>
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnttb As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)
    ''' <summary>
    ''' One-pixel pen for every root bar, fraction bar and arc that gyou2 draws.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    ''' <summary>
    ''' One generator shared by all mon routines; Button15 calls them again on it until a question
    ''' differs from those already kept.
    ''' </summary>
    Dim rnd As New Random()
    ''' <summary>
    ''' Set in syoki from RadioButton1, as the sheets set theirs on load: fonttype1 for text,
    ''' fonttype2 for small digits, fonttype3 for letters. Bold, as RadioButton1 starts, until then.
    ''' </summary>
    Dim fonttype1 As Font = fntb
    Dim fonttype2 As Font = fnttb
    Dim fonttype3 As Font = fntccb
    ''' <summary>
    ''' Square-free numbers the problems put under the root sign.
    ''' </summary>
    Dim sq() As Integer = {2, 3, 5, 6, 7, 10, 11, 13, 14, 15}
    ''' <summary>
    ''' Slots the print buttons fill for the sheets. Button15 puts problem i at slot i and its step
    ''' k at i + (k - 1) × 10 (Form34, Form35); Button16 puts problem i at 1 + (i - 1) × 10 and its
    ''' step k at (i - 1) × 10 + k (Form32, Form33).
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(100) As String
    Public monstkota(100) As String
    ''' <summary>
    ''' The kind shown last, which the print buttons start from.
    ''' </summary>
    Public monnum As Integer = 1
    ''' <summary>
    ''' The problem made last: monst(1) the question, mkota(1) the answer, stkota(2..9) the steps
    ''' and miti(2..9) their y offsets.
    ''' </summary>
    Public mkota(20) As String
    Public monst(20) As String
    Public stkota(20) As String
    Public miti(20) As Integer
    ''' <summary>
    ''' This is the byte length in Shift_JIS. gyou2 compares it with String.Length to tell
    ''' single-byte from double-byte characters.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Lays out one problem string on the picture starting at (xx, yy), one marker-driven step per
    ''' loop pass. su sets the wrap width: a row breaks once hako reaches 2 * su half-width units or
    ''' yoko passes 27 * su pixels. With su = 21 that is 42 units or 567 px. Rows are 40 px apart
    ''' (tate).
    ''' </summary>
    Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim k As Integer
        Dim l As Integer
        Dim taku1 As String
        Dim taku2 As String
        Dim taku3 As String
        ' Scratch bitmap: brackets and the tall root sign are drawn here first and then stretched
        ' onto img (to 200 or 180 px high), which gives glyphs taller than the font. It is
        ' disposed at the end.
        Dim tempBmp As New Bitmap(50, 100)
        Dim gc As Graphics = Graphics.FromImage(tempBmp)
        '変形用Graphicsオブジェクトの作成
        Dim sentaku As Boolean = False
        ' rutoflg and rutoxx carry a tall root from ¶ to the next character or fraction drawn,
        ' which then gets its overline.
        Dim rutoflg As Boolean = False
        Dim rutoxx As Integer
        Dim rutoxx2 As Integer
        Dim rutoL As Integer
        ' yoko is the x advance within the current row in pixels. hako counts the same row in
        ' half-width units, 1 per narrow character and 2 per wide one. Both reset at each wrap.
        Dim yoko As Integer
        Dim hakoi As Integer
        Dim hako As Integer
        Dim tate As Integer
        Dim sapo1 As Integer
        Dim sapob As Integer
        Dim sapoa As Integer
        Dim rutost As Integer
        Dim taipop As Integer
        Dim rutosq As Integer
        Dim taiped As Integer
        Dim taip As Integer
        Dim taco As Integer
        Dim a As Integer
        tate = 40
        ' Every row is drawn 12 px below the y given, so numerators drawn at yy - 12 start at the
        ' caller's y and denominators, at +23, sit below it.
        yy = 12 + yy
        yoko = 0
        hako = 0
        ' The pass count is fixed at the starting length, and each pass removes one character at
        ' its end. Markers that swallow a whole group in one pass pad st with spaces, so it never
        ' runs out before the last pass; those spaces are processed as blank advance after the
        ' real text.
        For a = 1 To st.Length
            ' Þ and Ý only switch sentaku and draw nothing.
            If Strings.Left(st, 1) = "Þ" Then
                sentaku = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                sentaku = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, a) < "{" Then
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + yoko, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    yoko = yoko + 22
                Else
                    yoko = yoko + 15
                End If
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + 12
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + 12
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(tempBmp, xx + yoko + 5, yy - 12, 50, 200)
                yoko = yoko + 11
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(tempBmp, xx + yoko + 3, yy - 12, 50, 200)
                yoko = yoko + 14 - 5 + 3
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(tempBmp, xx + yoko + 5, yy - 12, 50, 200)
                yoko = yoko + 11
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(tempBmp, xx + yoko + 3, yy - 12, 50, 200)
                yoko = yoko + 14 - 5 + 3
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                hakoi = st.IndexOf("&")
                taku1 = Strings.Left(st, hakoi)
                taku2 = ""
                For l = 1 To taku1.Length + 2
                    taku2 = taku2 + " "
                Next
                st = st.Remove(0, hakoi) + taku2
                g.DrawString("√", fonttype1, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + 19
                hako = hako + 1
                taku3 = taku1
                ' Characters under the root: letters 18 px in italic, ^ a small 2 at 10 px,
                ' characters from ' to 9 (digits and some signs) 15 px, and anything else 23 px.
                For l = 1 To taku1.Length
                    If Strings.Left(taku3, 1) >= "a" And Strings.Left(taku3, a) < "{" Then
                        g.DrawString(Strings.Left(taku3, 1), fonttype3, Brushes.Black, xx + yoko, yy - 6 + 3)
                        If Strings.Left(taku3, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            yoko = yoko + 18
                        Else
                            yoko = yoko + 18
                        End If
                        hako = hako + 1
                    ElseIf Strings.Left(taku3, 1) = "^" Then
                        g.DrawString("2", fonttype2, Brushes.Black, xx + yoko, yy)
                        yoko = yoko + 10
                        hako = hako + 1
                    ElseIf Strings.Left(taku3, 1) >= "'" And Strings.Left(taku3, 1) < ":" Then
                        g.DrawString(Strings.Left(taku3, 1), fonttype1, Brushes.Black, xx + yoko, yy - 6 + 7)
                        yoko = yoko + 15
                        hako = hako + 1
                    Else
                        g.DrawString(Strings.Left(taku3, 1), fonttype1, Brushes.Black, xx + yoko, yy - 6 + 7)
                        yoko = yoko + 23
                        hako = hako + 1
                    End If
                    taku3 = taku3.Remove(0, 1)
                Next
                ' The overline starts 16 px per enclosed character back from the end, plus 10, and
                ' runs to 5 px past it. For "12" the content spans yoko0+19 to yoko0+49, so the
                ' bar runs from yoko0+27 to yoko0+54.
                g.DrawLine(pen1b, xx + yoko - taku1.Length * 16 + 10, yy + 1, xx + yoko + 5, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                hakoi = st.IndexOf("@")
                taku1 = Strings.Left(st, hakoi)
                taku2 = ""
                For l = 1 To taku1.Length + 2
                    taku2 = taku2 + " "
                Next
                st = st.Remove(0, hakoi) + taku2
                g.DrawString(taku1, fonttype1, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + taku1.Length * 16
                hako = hako + taku1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                hakoi = st.IndexOf("¢")
                taku1 = Strings.Left(st, hakoi)
                taku2 = ""
                For l = 1 To taku1.Length + 2
                    taku2 = taku2 + " "
                Next
                st = st.Remove(0, hakoi) + taku2
                g.DrawString(taku1, fonttype1, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + taku1.Length * 16
                hako = hako + taku1.Length
                g.DrawArc(pen1b, xx + yoko - taku1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g.DrawString("+", fonttype1, Brushes.Black, xx + yoko + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + yoko + 3, yy + 8)
                yoko = yoko + 17
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + 12
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + yoko + 3, yy - 12)
                yoko = yoko + 12
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + yoko + 3, yy - 12)
                yoko = yoko + 12
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "¶" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(tempBmp, xx + yoko + 5, yy - 12, 50, 180)
                g.FillRectangle(Brushes.White, xx + yoko + 17, yy - 12, 8, 12)
                yoko = yoko + 13
                hako = hako + 1
                rutoflg = True
                rutoxx = xx + yoko + 3
            Else
                ' #num/den# draws a stacked fraction. The numerator ends at the first /, the
                ' denominator at the next #, and st is padded with spaces as for the other groups.
                If Strings.Left(st, 1) = "#" Then
                    st = st.Remove(0, 1) + "  "
                    hakoi = st.IndexOf("/")
                    taku1 = Strings.Left(st, hakoi)
                    st = st.Remove(0, hakoi + 1) + "                   　  "
                    hakoi = st.IndexOf("#")
                    taku2 = Strings.Left(st, hakoi)
                    st = st.Remove(0, hakoi) + "                    　 "
                    'シャープ用
                    yoko = yoko + 2
                    ' A numerator of 0 draws just 0 and a denominator of 1 draws just the
                    ' numerator, so whole values get no bar.
                    If taku1 = "0" Then
                        g.DrawString("0", fonttype1, Brushes.Black, xx + yoko, yy)
                        yoko = yoko + 15
                        hako = hako + 1
                    ElseIf taku2 = "1" Then
                        g.DrawString(taku1, fonttype1, Brushes.Black, xx + yoko, yy)
                        yoko = yoko + taku1.Length * 15
                        hako = hako + taku1.ToString.Length
                    Else
                        ' For a shorter numerator, sapo1 shifts it right by 7 px per character of
                        ' difference, half the 14 px step, to center it. #3/16# gives sapo1 = 7, a
                        ' bar from +5 to +44, and an advance of 43 px and 3 units.
                        If taku1.ToString.Length < taku2.ToString.Length Then
                            sapo1 = (taku2.ToString.Length - taku1.ToString.Length) * 7
                            taipop = xx + yoko + 5
                            rutost = 0
                            sapoa = 0
                            sapob = 0
                            rutosq = 0
                            taiped = 0
                            For k = 0 To taku1.Length - 1
                                ' A √ in the numerator starts a bar that runs to the numerator's
                                ' end. rutoL counts the characters from the √ on, so √3 gives a 23
                                ' px line (15 × 2 - 7).
                                If taku1.Substring(k, 1) = "√" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, taipop + sapo1, yy - 12)
                                    'ルートの前の座標
                                    sapoa = taipop + 15 + 5
                                    taipop = taipop + 15 + 2
                                    rutost = 6
                                    'ルートの後の座標
                                    rutosq = 2
                                    rutoxx2 = taipop
                                    rutoL = taku1.Length - taku1.IndexOf("√")
                                ElseIf taku1.Substring(k, 1) = "Æ" Then
                                    g.DrawString("+", fonttype1, Brushes.Black, taipop + sapo1, yy - 14)
                                    g.DrawString("-", fonttype1, Brushes.Black, taipop + sapo1, yy - 4)
                                    taipop = taipop + 14
                                ElseIf taku1.Substring(k, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, taipop + sapo1 + 4, yy - 12)
                                    taipop = taipop + 10
                                ElseIf taku1.Substring(k, 1) >= "a" And taku1.Substring(k, 1) <= "z" Then
                                    g.DrawString(taku1.Substring(k, 1), fonttype3, Brushes.Black, taipop + sapo1, yy - 12 - 5 + 2)
                                    taipop = taipop + 14
                                Else
                                    g.DrawString(taku1.Substring(k, 1), fonttype1, Brushes.Black, taipop + sapo1, yy - 12)
                                    taipop = taipop + 14
                                End If
                                If rutost = 6 Then
                                    If taku1.Substring(k, 1) = "+" Or taku1.Substring(k, 1) = "-" Then
                                        taiped = taipop + 5 - 14
                                    End If
                                End If
                            Next
                            If taku1.IndexOf("√") >= 0 Then
                                g.DrawLine(pen1b, rutoxx2 + sapo1, yy - 11, rutoxx2 + sapo1 + 15 * rutoL - 7, yy - 11)
                            End If
                            ' Denominator characters step 15 px from the fraction's left edge, 23
                            ' px below the numerator. ß and á draw a root with a 10 or 25 px
                            ' overline.
                            For k = 0 To taku2.Length - 1
                                If taku2.Substring(k, 1) >= "a" And taku2.Substring(k, 1) <= "z" Then
                                    g.DrawString(taku2.Substring(k, 1), fonttype3, Brushes.Black, xx + yoko + 5 + 15 * k, 23 + yy - 12 - 5 + 2)
                                ElseIf taku2.Substring(k, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, xx + yoko + 5 + 15 * k, 23 + yy - 12 + 2)
                                ElseIf taku2.Substring(k, 1) = "ß" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + yoko + 5 + 15 * k, 23 + yy - 8)
                                    sentaku = True
                                    g.DrawLine(pen1b, xx + yoko + 15 + 15 * (k + 1), 25 + yy - 9, xx + yoko + 15 + 15 * (k + 1) + 10, 25 + yy - 9)
                                ElseIf taku2.Substring(k, 1) = "á" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + yoko + 5 + 15 * k, 23 + yy - 8)
                                    sentaku = True
                                    g.DrawLine(pen1b, xx + yoko + 15 + 15 * (k + 1), 25 + yy - 9, xx + yoko + 15 + 15 * (k + 1) + 25, 25 + yy - 9)
                                Else
                                    If sentaku = False Then
                                        g.DrawString(taku2.Substring(k, 1), fonttype1, Brushes.Black, xx + yoko + 5 + 15 * k, 23 + yy - 12)
                                        g.DrawString(taku2.Substring(k, 1), fonttype1, Brushes.Black, xx + yoko + 5 + 15 * k, 23 + yy - 12)
                                    Else
                                        g.DrawString(taku2.Substring(k, 1), fonttype1, Brushes.Black, xx + yoko + 5 + 15 * k, 23 + yy - 8)
                                    End If
                                End If
                            Next
                            ' The width comes from the denominator, 13 px per character plus 5;
                            ' the row continues 12 px past that.
                            taco = taku2.ToString.Length * 13 + 5
                            g.DrawLine(pen1b, xx + yoko + 5, 25 + yy - 12, xx + yoko + taco + 13, 25 + yy - 12)
                            yoko = yoko + taco + 7 + 5
                            hako = hako + taku2.ToString.Length + 1
                        Else
                            'ルート用座標
                            sapo1 = (taku1.ToString.Length - taku2.ToString.Length) * 7
                            ' When the numerator is at least as long, the denominator is shifted
                            ' right by sapo1 instead, plus rutosq = 2 when the numerator holds a
                            ' root.
                            taipop = xx + yoko + 5
                            rutost = 0
                            sapoa = 0
                            sapob = 0
                            rutosq = 0
                            taiped = 0
                            For k = 0 To taku1.Length - 1
                                If taku1.Substring(k, 1) = "√" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, taipop, yy - 12)
                                    'ルートの前の座標
                                    sapoa = taipop + 15 + 5
                                    taipop = taipop + 15 + 2
                                    rutost = 6
                                    'ルートの後の座標
                                    rutosq = 2
                                ElseIf taku1.Substring(k, 1) = "Æ" Then
                                    g.DrawString("+", fonttype1, Brushes.Black, taipop, yy - 14)
                                    g.DrawString("-", fonttype1, Brushes.Black, taipop, yy - 4)
                                    taipop = taipop + 14
                                ElseIf taku1.Substring(k, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, taipop + 4, yy - 12)
                                    taipop = taipop + 10
                                ElseIf taku1.Substring(k, 1) >= "a" And taku1.Substring(k, 1) <= "z" Then
                                    g.DrawString(taku1.Substring(k, 1), fonttype3, Brushes.Black, taipop, yy - 12 - 5)
                                    taipop = taipop + 14
                                Else
                                    g.DrawString(taku1.Substring(k, 1), fonttype1, Brushes.Black, taipop, yy - 12)
                                    taipop = taipop + 14
                                End If
                                ' After a root, a + or - records taiped just before the sign, so
                                ' the bar drawn after the loop stops there: for √3+1 it covers
                                ' only the 3.
                                If rutost = 6 Then
                                    If taku1.Substring(k, 1) = "+" Or taku1.Substring(k, 1) = "-" Then
                                        taiped = taipop + 5 - 14
                                    End If
                                End If
                            Next
                            ' The bar runs from 5 px past the root sign to that stop, or else to 5
                            ' px past the last numerator character.
                            If rutost = 6 Then
                                taip = taipop + 5
                                If taip > taiped And taiped > 0 Then
                                    g.DrawLine(pen1b, sapoa, yy - 11, taiped, yy - 11)
                                Else
                                    g.DrawLine(pen1b, sapoa, yy - 11, taip, yy - 11)
                                End If
                            End If
                            For k = 0 To taku2.Length - 1
                                If taku2.Substring(k, 1) >= "a" And taku2.Substring(k, 1) <= "z" Then
                                    g.DrawString(taku2.Substring(k, 1), fonttype3, Brushes.Black, xx + yoko + 5 + sapo1 + rutosq + 15 * k, 23 + yy - 12 - 5 + 0)
                                ElseIf taku2.Substring(k, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, xx + yoko + 5 + sapo1 + rutosq + 15 * k, 23 + yy - 12 + 2)
                                ElseIf taku2.Substring(k, 1) = "ß" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + yoko + 5 + sapo1 + rutosq + 15 * k, 23 + yy - 8)
                                    sentaku = True
                                    g.DrawLine(pen1b, xx + yoko + 15 + sapo1 + rutosq + 15 * (k + 1), 25 + yy - 9, xx + yoko + 15 + sapo1 + rutosq + 15 * (k + 1) + 10, 25 + yy - 9)
                                ElseIf taku2.Substring(k, 1) = "á" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + yoko + 5 + sapo1 + rutosq + 15 * k, 23 + yy - 8)
                                    sentaku = True
                                    g.DrawLine(pen1b, xx + yoko + 15 + sapo1 + rutosq + 15 * (k + 1), 25 + yy - 9, xx + yoko + 15 + sapo1 + rutosq + 15 * (k + 1) + 25, 25 + yy - 9)
                                Else
                                    If sentaku = False Then
                                        g.DrawString(taku2.Substring(k, 1), fonttype1, Brushes.Black, xx + yoko + 5 + sapo1 + rutosq + 15 * k, 23 + yy - 12)
                                    Else
                                        g.DrawString(taku2.Substring(k, 1), fonttype1, Brushes.Black, xx + yoko + 5 + sapo1 + rutosq + 15 * k, 23 + yy - 8)
                                    End If
                                End If
                            Next
                            ' The width comes from the numerator, 14 px per character plus 5. A
                            ' root adds rutost's 6 px to the bar, and the row continues at the
                            ' bar's right end.
                            taco = taku1.ToString.Length * 14 + 5
                            g.DrawLine(pen1b, xx + yoko + 5, 25 + yy - 12, xx + yoko + taco + 7 + rutost, 25 + yy - 12)
                            yoko = yoko + taco + 7 + 5 + rutost - 5
                            hako = hako + taku1.ToString.Length + 1
                        End If
                    End If
                Else
                    ' Any other character: 14 px and 1 unit when it is one byte in Shift_JIS, 28
                    ' px and 2 units when it is two bytes, except ° at 12 px.
                    g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + yoko, yy)
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        yoko = yoko + 14
                        hako = hako + 1
                    Else
                        If Strings.Left(st, 1) = "°" Then
                            yoko = yoko + 12
                        Else
                            yoko = yoko + 28
                        End If
                        hako = hako + 2
                    End If
                End If
                ' Ends a ¶ root: the overline reaches from after the root sign to the right end of
                ' what was just drawn, and then the flag clears.
                If rutoflg Then
                    g.DrawLine(pen1b, rutoxx, yy - 12, yoko + xx, yy - 12)
                    rutoflg = False
                End If
            End If
            ' Wrap test; with su = 36, as used for questions, the limit is 72 units or 972 px. If
            ' the next character is a comma or full stop, it is drawn at the end of this row and
            ' skipped, with a space keeping the length, so a row never starts with punctuation.
            If hako >= su * 2 Or yoko > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + yoko, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                hakoi = yoko
                hako = 0
                yy = yy + tate
                yoko = 0
            End If
            st = st.Remove(0, 1)
        Next
        gc.Dispose()
        tempBmp.Dispose()
    End Sub
    ''' <summary>
    ''' Clears the picture and the problem arrays and picks the fonts. Every mon routine calls it
    ''' first; Form71 and Form91 call mon routines on a form never shown, so the fonts are set here
    ''' rather than on load.
    ''' </summary>
    Public Sub syoki()
        ' The fonts follow RadioButton1 at each new problem, so toggling it affects the next
        ' problem drawn, not the one shown.
        If RadioButton1.Checked Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        ' Whitens the whole canvas. All 20 slots are emptied so that steps of an earlier, longer
        ' problem do not remain for kaku, Button13 or the print buttons.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        For i = 1 To 20
            monst(i) = ""
            stkota(i) = ""
            mkota(i) = ""
            miti(i) = 0
        Next
    End Sub
    ''' <summary>
    ''' Ends a mon routine: steps sit 55 px apart from y 100 (the sheets put the answer at 500),
    ''' and the question is drawn.
    ''' </summary>
    Sub kaku()
        ' Only filled steps get an offset, from step 2 at 100 to step 9 at 485; empty ones keep
        ' the 0 set by syoki.
        For i = 2 To 9
            If stkota(i) <> "" Then miti(i) = 55 * i - 10
        Next
        ' The 問 mark at x 0 with a narrow wrap width, then the question from x 20 wrapping at 72
        ' units.
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, monst(1), 36)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Euclid by recursion: gcd(12, 18) goes through (18, 12), (12, 6) and (6, 0) and returns 6;
    ''' gcd(a, 0) is a.
    ''' </summary>
    Function gcd(a As Integer, b As Integer) As Integer
        If b = 0 Then Return a
        Return gcd(b, a Mod b)
    End Function
    ''' <summary>
    ''' Splits n into a^2 × b with b free of square factors: 72 gives a = 6, b = 2.
    ''' </summary>
    Sub rutoseiri(n As Integer, ByRef a As Integer, ByRef b As Integer)
        ' Divides by k^2 as long as it divides, and only then moves on to k + 1, so repeated
        ' factors are all taken: 72 gives 18 (a = 2), then 2 (a = 6), and 9 > 2 stops. n = 1 gives
        ' a = 1, b = 1.
        Dim k As Integer = 2
        a = 1
        b = n
        Do While k * k <= b
            If b Mod (k * k) = 0 Then
                b = b \ (k * k)
                a = a * k
            Else
                k = k + 1
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Text of a√b in gyou2's marks: (3, 2) gives "3&2&", (1, 2) "&2&", (-1, 2) "-&2&", (4, 1) "4".
    ''' </summary>
    Function rutost(a As Integer, b As Integer) As String
        ' The tests run in this order, so b = 1 wins: (1, 1) gives "1". A negative a keeps its
        ' sign in front: (-2, 3) gives "-2&3&".
        If b = 1 Then Return a.ToString
        If a = 1 Then Return "&" & b & "&"
        If a = -1 Then Return "-&" & b & "&"
        Return a & "&" & b & "&"
    End Function
    ''' <summary>
    ''' Square roots of a square number or of a square fraction p^2/q^2 in lowest terms.
    ''' </summary>
    Public Sub mon1()
        syoki()
        monnum = 1
        ' Random.Next excludes its upper bound, so p runs from 2 to 20 and q from 1 to 12.
        ' Reducing by the gcd keeps the fraction in lowest terms: p = 6, q = 4 becomes 3/2, asked
        ' as 9/4.
        Dim p As Integer = rnd.Next(2, 21)
        Dim q As Integer = rnd.Next(1, 13)
        Dim d As Integer = gcd(p, q)
        p = p \ d
        q = q \ d
        Dim pq As String = p.ToString
        Dim pp As String = (p * p).ToString
        ' When q reduces to 1 the value is a whole number, and no # fraction is built.
        If q > 1 Then
            pq = "#" & pq & "/" & q & "#"
            pp = "#" & pp & "/" & q * q & "#"
        End If
        monst(1) = "　次の数の平方根を求めなさい。　" & pp
        stkota(2) = "(" & pq & ")^=" & pp & "，(-" & pq & ")^=" & pp
        ' Æ prints ± before the root value.
        mkota(1) = "Æ" & pq
        kaku()
    End Sub
    ''' <summary>
    ''' √(a^2 b) written as a√b.
    ''' </summary>
    Public Sub mon2()
        syoki()
        monnum = 2
        ' a runs from 2 to 6 and b is square-free, so a√b is the simplest form of √(a^2 b): a = 3,
        ' b = 2 asks √18 and answers 3√2.
        Dim a As Integer = rnd.Next(2, 7)
        Dim b As Integer = sq(rnd.Next(sq.Length))
        monst(1) = "　次の数をa&b&の形に表しなさい。　&" & a * a * b & "&"
        stkota(2) = "&" & a * a * b & "&=&" & a & "^×" & b & "&"
        stkota(3) = "=" & rutost(a, b)
        mkota(1) = rutost(a, b)
        kaku()
    End Sub
    ''' <summary>
    ''' a√b written as √(a^2 b).
    ''' </summary>
    Public Sub mon3()
        syoki()
        monnum = 3
        ' The reverse of mon2: a = 3, b = 2 shows 3√2, gives the step √(3^2×2), and answers √18.
        Dim a As Integer = rnd.Next(2, 7)
        Dim b As Integer = sq(rnd.Next(sq.Length))
        monst(1) = "　次の数を&a&の形に表しなさい。　" & rutost(a, b)
        stkota(2) = rutost(a, b) & "=&" & a & "^×" & b & "&"
        stkota(3) = "=&" & a * a * b & "&"
        mkota(1) = "&" & a * a * b & "&"
        kaku()
    End Sub
    ''' <summary>
    ''' √x × √y whose product has a square factor and is no square.
    ''' </summary>
    Public Sub mon4()
        syoki()
        monnum = 4
        Dim x, y, a, b As Integer
        ' Retries until the product splits with a > 1 and b > 1. 6 and 10 give 60 = 2^2 × 15,
        ' answer 2√15. 6 and 6 give 36 (b = 1) and 2 and 3 give 6 (a = 1), so both are redrawn.
        Do
            x = sq(rnd.Next(sq.Length))
            y = sq(rnd.Next(sq.Length))
            rutoseiri(x * y, a, b)
        Loop While a = 1 Or b = 1
        monst(1) = "　次の計算をしなさい。　&" & x & "&×&" & y & "&"
        stkota(2) = "&" & x & "&×&" & y & "&=&" & x & "×" & y & "&"
        stkota(3) = "=&" & a & "^×" & b & "&"
        stkota(4) = "=" & rutost(a, b)
        mkota(1) = rutost(a, b)
        kaku()
    End Sub
    ''' <summary>
    ''' √x ÷ √y with x = y × a^2 × b.
    ''' </summary>
    Public Sub mon5()
        syoki()
        monnum = 5
        ' y comes from the first five entries of sq and b from the first three, so x is at most 7
        ' × 16 × 5 = 560. y = 3, a = 2, b = 2 gives √24 ÷ √3 = √8 = 2√2; the ¶ in step 2 draws one
        ' tall root over 24/3.
        Dim y As Integer = sq(rnd.Next(5))
        Dim a As Integer = rnd.Next(2, 5)
        Dim b As Integer = sq(rnd.Next(3))
        Dim x As Integer = y * a * a * b
        monst(1) = "　次の計算をしなさい。　&" & x & "&÷&" & y & "&"
        stkota(2) = "&" & x & "&÷&" & y & "&=¶#" & x & "/" & y & "#"
        stkota(3) = "=&" & a * a * b & "&"
        stkota(4) = "=&" & a & "^×" & b & "&"
        stkota(5) = "=" & rutost(a, b)
        mkota(1) = rutost(a, b)
        kaku()
    End Sub
    ''' <summary>
    ''' √(p^2 b) + √(q^2 b) - √(r^2 b) = (p + q - r)√b, r unlike p and q and the sum never 0.
    ''' </summary>
    Public Sub mon6()
        syoki()
        monnum = 6
        Dim b As Integer = sq(rnd.Next(5))
        Dim p, q, r As Integer
        ' Rejecting p + q = r keeps the coefficient from being 0, and r equal to p or q is
        ' redrawn. p = 1, q = 2, r = 4 with b = 3 asks √3 + √12 - √48 and answers -√3.
        Do
            p = rnd.Next(1, 6)
            q = rnd.Next(1, 6)
            r = rnd.Next(1, 6)
        Loop While p + q = r Or p = r Or q = r
        monst(1) = "　次の計算をしなさい。　&" & p * p * b & "&+&" & q * q * b & "&-&" & r * r * b & "&"
        stkota(2) = "=" & rutost(p, b) & "+" & rutost(q, b) & "-" & rutost(r, b)
        stkota(3) = "=(" & p & "+" & q & "-" & r & ")&" & b & "&"
        stkota(4) = "=" & rutost(p + q - r, b)
        mkota(1) = rutost(p + q - r, b)
        kaku()
    End Sub
    ''' <summary>
    ''' a / (c√b) with its denominator made rational and the fraction reduced.
    ''' </summary>
    Public Sub mon7()
        syoki()
        monnum = 7
        ' b comes from the first five entries of sq, c from 1 to 3 and a from 1 to 12. d = gcd(a,
        ' cb) is what cancels after both terms are multiplied by √b.
        Dim b As Integer = sq(rnd.Next(5))
        Dim c As Integer = rnd.Next(1, 4)
        Dim a As Integer = rnd.Next(1, 13)
        Dim d As Integer = gcd(a, c * b)
        ' ß in the denominator draws a root with a short bar inside gyou2's fraction code.
        Dim den As String = "ß" & b
        If c > 1 Then den = c & den
        monst(1) = "　次の数の分母を有理化しなさい。　#" & a & "/" & den & "#"
        Dim nu As String = "√" & b
        If a > 1 Then nu = a & nu
        ' Step 2 is a√b/(cb), before anything cancels.
        stkota(2) = "#" & a & "/" & den & "#=#" & nu & "/" & c * b & "#"
        nu = "√" & b
        ' a = 4, c = 1, b = 2: d = 2 and cb = d, so the answer is rutost(2, 2) = 2√2. a = 3, c =
        ' 2, b = 5: d = 1, so the answer is 3√5/10 with no step 3. When a = d the numerator stays
        ' √b with no leading 1.
        If a > d Then nu = a \ d & nu
        If c * b = d Then
            mkota(1) = rutost(a \ d, b)
        Else
            mkota(1) = "#" & nu & "/" & c * b \ d & "#"
        End If
        ' Step 3 appears only when something cancelled.
        If d > 1 Then stkota(3) = "=" & mkota(1)
        kaku()
    End Sub
    ''' <summary>
    ''' (√x + p)(√x - q) = x - pq + (p - q)√x with p ≠ q.
    ''' </summary>
    Public Sub mon8()
        syoki()
        monnum = 8
        Dim x As Integer = sq(rnd.Next(sq.Length))
        Dim p, q As Integer
        ' p ≠ q keeps the √x term from being 0.
        Do
            p = rnd.Next(1, 10)
            q = rnd.Next(1, 10)
        Loop While p = q
        Dim m As String = rutost(p - q, x)
        ' rutost already puts - before a negative coefficient, so only a positive one needs a + to
        ' join it to the constant.
        If p > q Then m = "+" & m
        monst(1) = "　次の式を展開しなさい。　(&" & x & "&+" & p & ")(&" & x & "&-" & q & ")"
        stkota(2) = "=(&" & x & "&)^+(" & p & "-" & q & ")&" & x & "&-" & p & "×" & q
        stkota(3) = "=" & x & m & "-" & p * q
        ' & binds looser than - and ×, so this is (x - pq) followed by m: x = 5, p = 3, q = 2
        ' gives -1+√5.
        mkota(1) = x - p * q & m
        ' If the constant is 0, the + would stand alone, so the answer is the root term only: x =
        ' 6, p = 3, q = 2 gives √6.
        If x = p * q Then mkota(1) = rutost(p - q, x)
        stkota(4) = "=" & mkota(1)
        kaku()
    End Sub
    ''' <summary>
    ''' (√a ± √b)^2 = a + b ± 2√(ab), with √(ab) made simple.
    ''' </summary>
    Public Sub mon9()
        syoki()
        monnum = 9
        Dim a, b, s, t As Integer
        ' a < b keeps the pair ordered and distinct, so ab, a product of two different square-free
        ' numbers, is never a square and t > 1.
        Do
            a = sq(rnd.Next(sq.Length))
            b = sq(rnd.Next(sq.Length))
        Loop While a >= b
        rutoseiri(a * b, s, t)
        ' Picks + or - once and uses the same sign in every step.
        Dim f As String = "+-".Substring(rnd.Next(2), 1)
        monst(1) = "　次の式を展開しなさい。　(&" & a & "&" & f & "&" & b & "&)^"
        stkota(2) = "=(&" & a & "&)^" & f & "2×&" & a & "&×&" & b & "&+(&" & b & "&)^"
        stkota(3) = "=" & a & f & "2&" & a * b & "&+" & b
        ' a = 2, b = 6: ab = 12 = 2^2 × 3, so s = 2 and t = 3. 2√12 becomes 4√3, and the answer is
        ' 8+4√3 (or 8-4√3).
        stkota(4) = "=" & a + b & f & rutost(2 * s, t)
        mkota(1) = a + b & f & rutost(2 * s, t)
        kaku()
    End Sub
    ''' <summary>
    ''' The value of x^2 - y^2 = (x + y)(x - y) = 4p√a for x = √a + p, y = √a - p.
    ''' </summary>
    Public Sub mon10()
        syoki()
        monnum = 10
        ' a = 3, p = 2: x + y = 2√3 and x - y = 4, so the answer is 8√3.
        Dim a As Integer = sq(rnd.Next(sq.Length))
        Dim p As Integer = rnd.Next(1, 10)
        monst(1) = "　x=&" & a & "&+" & p & "，y=&" & a & "&-" & p & "のとき，x^-y^の値を求めなさい。"
        stkota(2) = "x^-y^=(x+y)(x-y)"
        stkota(3) = "x+y=2&" & a & "&，x-y=" & 2 * p
        stkota(4) = "x^-y^=2&" & a & "&×" & 2 * p
        stkota(5) = "=" & rutost(4 * p, a)
        mkota(1) = rutost(4 * p, a)
        kaku()
    End Sub
    ''' <summary>
    ''' Integer part k and decimal part √n - k of √n, n no square.
    ''' </summary>
    Public Sub mon11()
        syoki()
        monnum = 11
        Dim n, k As Integer
        ' n runs from 2 to 99, and squares are redrawn so the decimal part is never 0. n = 20: k =
        ' 4, the steps are 4^2=16, 5^2=25 and 4<√20<5, and the answer is a=4, b=√20-4.
        Do
            n = rnd.Next(2, 100)
            k = Int(Math.Sqrt(n))
        Loop While k * k = n
        monst(1) = "　&" & n & "&の整数部分をa，小数部分をbとするとき，a，bの値を求めなさい。"
        stkota(2) = k & "^=" & k * k & "，" & k + 1 & "^=" & (k + 1) * (k + 1)
        stkota(3) = k & "<&" & n & "&<" & k + 1
        mkota(1) = "a=" & k & "，b=&" & n & "&-" & k
        kaku()
    End Sub
    ''' <summary>
    ''' The least natural n that makes √(a^2 b n) natural is b.
    ''' </summary>
    Public Sub mon12()
        syoki()
        monnum = 12
        ' a = 3, b = 2: 18 = 3^2 × 2, and n = 2 makes √36 = 6 = ab. Since b is square-free, any
        ' smaller n leaves a factor of it unpaired.
        Dim a As Integer = rnd.Next(2, 7)
        Dim b As Integer = sq(rnd.Next(sq.Length))
        monst(1) = "　&" & a * a * b & "n&が自然数となるような最小の自然数nを求めなさい。"
        stkota(2) = a * a * b & "=" & a & "^×" & b
        stkota(3) = "n=" & b & "のとき，&" & a * a * b & "n&=&" & a & "^×" & b & "^&=" & a * b
        mkota(1) = b.ToString
        kaku()
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        mon1()
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        mon2()
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        mon3()
    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        mon4()
    End Sub
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        mon5()
    End Sub
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        mon6()
    End Sub
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        mon7()
    End Sub
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        mon8()
    End Sub
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        mon9()
    End Sub
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        mon10()
    End Sub
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        mon11()
    End Sub
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        mon12()
    End Sub
    ''' <summary>
    ''' Draws the steps of the shown problem at their miti offsets and the answer at y 500, as the
    ''' answer sheets place them.
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        ' Drawn at x 100 on the same canvas, so the steps join the question until the next mon
        ' call whitens it.
        For i = 2 To 9
            If stkota(i) <> "" Then gyou2(100, miti(i), stkota(i), 36)
        Next
        gyou2(100, 500, "答え  " & mkota(1), 36)
        PictureBox1.Image = img
    End Sub
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        ' Closing first makes Show open Form36 afresh.
        Form36.Close()
        Form36.Show()
    End Sub
    ''' <summary>
    ''' Six different problems of the shown kind, problem i at slot i and its step k at
    ''' i + (k - 1) × 10, for Form34 and Form35. The window is left showing the sixth.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        For i = 1 To 6
            Do
                ' CallByName calls the mon routine for the current kind by name; monnum stays the
                ' same because that routine sets it to its own number.
                CallByName(Me, "mon" & monnum, CallType.Method)
            Loop While Array.IndexOf(mondai, monst(1), 1, i - 1) >= 0
            mondai(i) = monst(1)
            monkotas(i) = mkota(1)
            For k = 2 To 9
                ' Problem 3's step 4 goes to slot 33, so steps 2 to 9 of problem i land at i + 10
                ' to i + 80 and never touch the question slots 1 to 6.
                monstkota(i + (k - 1) * 10) = stkota(k)
                moniti(i + (k - 1) * 10) = miti(k)
            Next
        Next
        ' The sheets are reopened after every array slot for the six problems is filled.
        Form34.Close()
        Form34.Show()
        Form35.Close()
        Form35.Show()
    End Sub
    ''' <summary>
    ''' The shown kind and the five after it (12 is followed by 1), problem i at slot
    ''' 1 + (i - 1) × 10 and its step k at (i - 1) × 10 + k, for Form32 and Form33. The window is
    ''' left showing the sixth, whose kind the next print starts from.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        ' monnum is copied first because each mon call overwrites it.
        Dim n As Integer = monnum
        For i = 1 To 6
            ' (n + i - 2) Mod 12 + 1 counts up from n and wraps: n = 10 gives kinds 10, 11, 12, 1,
            ' 2, 3.
            CallByName(Me, "mon" & ((n + i - 2) Mod 12 + 1), CallType.Method)
            ' Problem 2's question goes to slot 11 and its steps to slots 12 to 19; problem 1's
            ' steps fill slots 2 to 9 beside its question at 1.
            mondai(1 + (i - 1) * 10) = monst(1)
            monkotas(1 + (i - 1) * 10) = mkota(1)
            For k = 2 To 9
                monstkota((i - 1) * 10 + k) = stkota(k)
                moniti((i - 1) * 10 + k) = miti(k)
            Next
        Next
        ' Both sheets are reopened only after all six problems are stored.
        Form32.Close()
        Form32.Show()
        Form33.Close()
        Form33.Show()
    End Sub
End Class
