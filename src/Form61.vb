''' <summary>
''' Main form of set SQ2 (201 to 212 in Form71 and Form91): twelve kinds of square-root problems.
''' Each monN draws new numbers, builds the question monst(1), its steps stkota(2..9) at y offsets
''' miti(2..9) and its answer mkota(1), all from those numbers, and draws the question on
''' PictureBox1. Form66, Form71 and Form91 call monN too, and Form62 to Form65 read mondai, moniti,
''' monstkota, monkotas and RadioButton1.
''' </summary>
Public Class Form61
    Dim img As New Bitmap(1090, 560)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim fnt As New Font("ＭＳ 明朝", 20, FontStyle.Regular)
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Regular)
    Dim fnttb As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)
    Dim pen1b As New Pen(Color.Black, 1)
    Dim rnd As New Random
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
    ''' k at i + (k - 1) × 10 (Form64, Form65); Button16 puts problem i at 1 + (i - 1) × 10 and its
    ''' step k at (i - 1) × 10 + k (Form62, Form63).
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
    ''' and miti(2..9) their y offsets. Form71 and Form91 copy indexes 1 to 20.
    ''' </summary>
    Public mkota(20) As String
    Public monst(20) As String
    Public stkota(20) As String
    Public miti(20) As Integer
    ''' <summary>
    ''' Byte count in Shift_JIS: 1 for half-width and 2 for full-width characters. gyou2 compares
    ''' it with Length to pick the advance.
    ''' </summary>
    Public Shared Function LenB(stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim jj1 As Integer
        Dim kazu As Integer
        Dim kazu1 As Integer
        Dim kazu2 As Integer
        Dim hutoba As Integer
        Dim nokori As String
        Dim taihi As String
        Dim txt As String
        Dim txt2 As String
        Dim txt1a As Integer
        Dim txt2a As Integer
        Dim jj2 As Integer
        Dim jj3 As Integer
        Dim jj4 As Integer
        Dim jj5 As Integer
        Dim jj6 As Integer
        Dim jj7 As Integer
        Dim kazu3 As Integer
        Dim gyoukan As Integer
        ' This local img2 hides the 600x600 field of the same name. It is the scratch tile for
        ' stretched brackets and roots.
        Dim img2 As New Bitmap(50, 100)
        ' グラフィックスオブジェクトを作成し画像を描画
        Dim g1 As Graphics = Graphics.FromImage(img2)
        Dim kako As Boolean = False
        Dim root As Boolean = False
        ' gyoukan is the line pitch. yy moves down 12 px so that numerators, drawn at yy - 12,
        ' start at the requested top edge.
        gyoukan = 40
        yy = 12 + yy
        kazu = 0
        kazu1 = 0
        ' The loop count is fixed from st's length on entry, and every pass drops the first
        ' character with the Remove at the bottom. Branches that consume extra characters pad st
        ' with trailing spaces, so that Remove never runs on an empty string. The padding is then
        ' drawn as blank advances.
        For row = 1 To st.Length
            ' Þ and Ý only set and clear kako; they draw nothing and do not advance.
            If Strings.Left(st, 1) = "Þ" Then
                kako = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                kako = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, row) < "{" Then
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + kazu, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    kazu = kazu + 22
                Else
                    kazu = kazu + 15
                End If

                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + kazu + 3, yy)
                kazu = kazu + 12
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, xx + kazu + 3, yy)
                kazu = kazu + 12
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                ' Brackets are drawn on the 50x100 scratch tile and stamped at 50x200, doubling
                ' their height so they enclose two-story fractions. The white fill clears the
                ' previous glyph, because the same tile is reused.
                g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g1.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img2, xx + kazu + 5, yy - 12, 50, 200)
                kazu = kazu + 11
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g1.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(img2, xx + kazu + 3, yy - 12, 50, 200)
                kazu = kazu + 14 - 5 + 3
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g1.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img2, xx + kazu + 5, yy - 12, 50, 200)
                kazu = kazu + 11
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g1.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(img2, xx + kazu + 3, yy - 12, 50, 200)
                kazu = kazu + 14 - 5 + 3
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' &...& puts its contents under a √ with an overbar. The closing & must exist,
                ' because an IndexOf of -1 makes Strings.Left throw. Removing up to it leaves that
                ' & for the Remove at the loop end.
                st = st.Remove(0, 1) & "   "
                hutoba = st.IndexOf("&")
                txt = Strings.Left(st, hutoba)
                txt2 = ""
                For row3 = 1 To txt.Length + 2
                    txt2 = txt2 & " "
                Next row3
                st = st.Remove(0, hutoba) & txt2
                g.DrawString("√", fonttype1, Brushes.Black, xx + kazu + 3, yy)
                kazu = kazu + 19
                kazu1 = kazu1 + 1
                taihi = txt
                For row2 = 1 To txt.Length
                    If Strings.Left(taihi, 1) >= "a" And Strings.Left(taihi, row) < "{" Then
                        g.DrawString(Strings.Left(taihi, 1), fonttype3, Brushes.Black, xx + kazu, yy - 6 + 3)
                        If Strings.Left(taihi, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            kazu = kazu + 18
                        Else
                            kazu = kazu + 18
                        End If
                        kazu1 = kazu1 + 1
                    ElseIf Strings.Left(taihi, 1) = "^" Then
                        g.DrawString("2", fonttype2, Brushes.Black, xx + kazu, yy)
                        kazu = kazu + 10
                        kazu1 = kazu1 + 1
                    ElseIf Strings.Left(taihi, 1) >= "'" And Strings.Left(taihi, 1) < ":" Then
                        g.DrawString(Strings.Left(taihi, 1), fonttype1, Brushes.Black, xx + kazu, yy - 6 + 7)
                        kazu = kazu + 15
                        kazu1 = kazu1 + 1
                    Else
                        g.DrawString(Strings.Left(taihi, 1), fonttype1, Brushes.Black, xx + kazu, yy - 6 + 7)
                        kazu = kazu + 23

                        kazu1 = kazu1 + 1
                    End If
                    taihi = taihi.Remove(0, 1)
                Next row2
                g.DrawLine(pen1b, xx + kazu - txt.Length * 16 + 10, yy + 1, xx + kazu + 5, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                ' @...@ draws its contents as one string at 16 px per character, bypassing the
                ' per-character handling. Markers inside it are printed literally.
                st = st.Remove(0, 1) & "   "
                hutoba = st.IndexOf("@")
                txt = Strings.Left(st, hutoba)
                txt2 = ""
                For row3 = 1 To txt.Length + 2
                    txt2 = txt2 & " "
                Next row3
                st = st.Remove(0, hutoba) & txt2
                g.DrawString(txt, fonttype1, Brushes.Black, xx + kazu + 3, yy)
                kazu = kazu + txt.Length * 16
                kazu1 = kazu1 + txt.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                hutoba = st.IndexOf("¢")
                txt = Strings.Left(st, hutoba)
                txt2 = ""
                For row3 = 1 To txt.Length + 2
                    txt2 = txt2 & " "
                Next row3
                st = st.Remove(0, hutoba) & txt2
                g.DrawString(txt, fonttype1, Brushes.Black, xx + kazu + 3, yy)
                kazu = kazu + txt.Length * 16
                kazu1 = kazu1 + txt.Length
                g.DrawArc(pen1b, xx + kazu - txt.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g.DrawString("+", fonttype1, Brushes.Black, xx + kazu + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + kazu + 3, yy + 8)

                kazu = kazu + 17
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + kazu + 3, yy)
                kazu = kazu + 12
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + kazu + 3, yy - 12)
                kazu = kazu + 12
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + kazu + 3, yy - 12)
                kazu = kazu + 12
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "¶" Then
                ' ¶ stretches a √ from the scratch tile to 1.8 times its height (100 to 180) so it
                ' spans a fraction. root then stays set until the next character that reaches the
                ' Else branch below, which is one plain character or a whole #...# fraction. That
                ' character gets the overbar from kazu2.
                g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g1.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img2, xx + kazu + 5, yy - 12, 50, 180)
                g.FillRectangle(Brushes.White, xx + kazu + 17, yy - 12, 8, 12)
                kazu = kazu + 13
                kazu1 = kazu1 + 1
                root = True
                kazu2 = xx + kazu + 3
            Else
                ' A fraction is written #numerator/denominator#. Both the / and the closing # must
                ' be present: IndexOf returns -1 otherwise, and Strings.Left throws on a negative
                ' length. After these removals st starts with the closing #, which the Remove at
                ' the loop end discards.
                If Strings.Left(st, 1) = "#" Then
                    st = st.Remove(0, 1) & "  "
                    hutoba = st.IndexOf("/")
                    nokori = Strings.Left(st, hutoba)
                    st = st.Remove(0, hutoba + 1) & "                   　  "
                    hutoba = st.IndexOf("#")
                    taihi = Strings.Left(st, hutoba)
                    st = st.Remove(0, hutoba) & "                    　 "
                    kazu = kazu + 2
                    ' A numerator of 0 prints just 0, and a denominator of 1 prints the numerator
                    ' inline. Neither case draws a fraction bar.
                    If nokori = "0" Then
                        g.DrawString("0", fonttype1, Brushes.Black, xx + kazu, yy)
                        kazu = kazu + 15
                        kazu1 = kazu1 + 1
                    ElseIf taihi = "1" Then
                        g.DrawString(nokori, fonttype1, Brushes.Black, xx + kazu, yy)
                        kazu = kazu + nokori.Length * 15
                        kazu1 = kazu1 + nokori.ToString.Length
                    Else
                        If nokori.ToString.Length < taihi.ToString.Length Then
                            ' The shorter part is centred by half of a 14 px glyph per missing
                            ' character. For numerator 3 over 12, jj1 = (2 - 1) * 7 = 7 px.
                            jj1 = (taihi.ToString.Length - nokori.ToString.Length) * 7
                            jj2 = xx + kazu + 5
                            jj3 = 0
                            jj4 = 0
                            jj7 = 0
                            jj6 = 0
                            jj5 = 0
                            For row4 = 0 To (nokori.Length - 1)
                                If nokori.Substring(row4, 1) = "√" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, jj2 + jj1, yy - 12)
                                    jj4 = jj2 + 15 + 5
                                    jj2 = jj2 + 15 + 2
                                    jj3 = 6
                                    jj6 = 2
                                    txt1a = jj2
                                    txt2a = nokori.Length - nokori.IndexOf("√")
                                ElseIf nokori.Substring(row4, 1) = "Æ" Then
                                    g.DrawString("+", fonttype1, Brushes.Black, jj2 + jj1, yy - 14)
                                    g.DrawString("-", fonttype1, Brushes.Black, jj2 + jj1, yy - 4)
                                    jj2 = jj2 + 14
                                ElseIf nokori.Substring(row4, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, jj2 + jj1 + 4, yy - 12)
                                    jj2 = jj2 + 10
                                ElseIf nokori.Substring(row4, 1) >= "a" And nokori.Substring(row4, 1) <= "z" Then
                                    g.DrawString(nokori.Substring(row4, 1), fonttype3, Brushes.Black, jj2 + jj1, yy - 12 - 5 + 2)
                                    jj2 = jj2 + 14
                                Else
                                    g.DrawString(nokori.Substring(row4, 1), fonttype1, Brushes.Black, jj2 + jj1, yy - 12)
                                    jj2 = jj2 + 14
                                End If
                                If jj3 = 6 Then
                                    If nokori.Substring(row4, 1) = "+" Or nokori.Substring(row4, 1) = "-" Then
                                        jj5 = jj2 + 5 - 14
                                    End If
                                End If
                            Next row4
                            ' In this branch the overbar runs 15 px per character from just after
                            ' the √ to the end of the numerator. It is drawn whenever the
                            ' numerator holds a √.
                            If nokori.IndexOf("√") >= 0 Then
                                g.DrawLine(pen1b, txt1a + jj1, yy - 11, txt1a + jj1 + 15 * txt2a - 7, yy - 11)
                            End If
                            For row5 = 0 To (taihi.Length - 1)
                                If taihi.Substring(row5, 1) >= "a" And taihi.Substring(row5, 1) <= "z" Then
                                    g.DrawString(taihi.Substring(row5, 1), fonttype3, Brushes.Black, xx + kazu + 5 + 15 * row5, 23 + yy - 12 - 5 + 2)
                                ElseIf taihi.Substring(row5, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, xx + kazu + 5 + 15 * row5, 23 + yy - 12 + 2)
                                ElseIf taihi.Substring(row5, 1) = "ß" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + kazu + 5 + 15 * row5, 23 + yy - 8)
                                    kako = True
                                    g.DrawLine(pen1b, xx + kazu + 15 + 15 * (row5 + 1), 25 + yy - 9, xx + kazu + 15 + 15 * (row5 + 1) + 10, 25 + yy - 9)
                                ElseIf taihi.Substring(row5, 1) = "á" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + kazu + 5 + 15 * row5, 23 + yy - 8)
                                    kako = True
                                    g.DrawLine(pen1b, xx + kazu + 15 + 15 * (row5 + 1), 25 + yy - 9, xx + kazu + 15 + 15 * (row5 + 1) + 25, 25 + yy - 9)
                                Else
                                    If kako = False Then
                                        g.DrawString(taihi.Substring(row5, 1), fonttype1, Brushes.Black, xx + kazu + 5 + 15 * row5, 23 + yy - 12)
                                        g.DrawString(taihi.Substring(row5, 1), fonttype1, Brushes.Black, xx + kazu + 5 + 15 * row5, 23 + yy - 12)
                                    Else
                                        g.DrawString(taihi.Substring(row5, 1), fonttype1, Brushes.Black, xx + kazu + 5 + 15 * row5, 23 + yy - 8)
                                    End If
                                End If
                            Next row5
                            ' Bar length follows the denominator at 13 px per character. A
                            ' two-character denominator gets kazu3 = 31, a bar from kazu + 5 to
                            ' kazu + 44, and an advance of 43.
                            kazu3 = taihi.ToString.Length * 13 + 5
                            g.DrawLine(pen1b, xx + kazu + 5, 25 + yy - 12, xx + kazu + kazu3 + 13, 25 + yy - 12)
                            kazu = kazu + kazu3 + 7 + 5
                            kazu1 = kazu1 + taihi.ToString.Length + 1
                        Else
                            jj1 = (nokori.ToString.Length - taihi.ToString.Length) * 7
                            jj2 = xx + kazu + 5
                            jj3 = 0
                            jj4 = 0
                            jj7 = 0
                            jj6 = 0
                            jj5 = 0
                            For row4 = 0 To (nokori.Length - 1)
                                If nokori.Substring(row4, 1) = "√" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, jj2, yy - 12)
                                    jj4 = jj2 + 15 + 5
                                    jj2 = jj2 + 15 + 2
                                    jj3 = 6
                                    jj6 = 2
                                ElseIf nokori.Substring(row4, 1) = "Æ" Then
                                    g.DrawString("+", fonttype1, Brushes.Black, jj2, yy - 14)
                                    g.DrawString("-", fonttype1, Brushes.Black, jj2, yy - 4)
                                    jj2 = jj2 + 14
                                ElseIf nokori.Substring(row4, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, jj2 + 4, yy - 12)
                                    jj2 = jj2 + 10

                                ElseIf nokori.Substring(row4, 1) >= "a" And nokori.Substring(row4, 1) <= "z" Then
                                    g.DrawString(nokori.Substring(row4, 1), fonttype3, Brushes.Black, jj2, yy - 12 - 5)
                                    jj2 = jj2 + 14

                                Else
                                    g.DrawString(nokori.Substring(row4, 1), fonttype1, Brushes.Black, jj2, yy - 12)
                                    jj2 = jj2 + 14
                                End If
                                If jj3 = 6 Then
                                    If nokori.Substring(row4, 1) = "+" Or nokori.Substring(row4, 1) = "-" Then
                                        jj5 = jj2 + 5 - 14
                                    End If
                                End If
                            Next row4
                            ' jj4 marks where the overbar starts after the √, and jj5 marks where
                            ' the last + or - after it begins. The bar stops there, so in √3+1
                            ' only the 3 is covered. With no such sign it runs to the end of the
                            ' numerator at jj7.
                            If jj3 = 6 Then
                                jj7 = jj2 + 5
                                If jj7 > jj5 And jj5 > 0 Then
                                    g.DrawLine(pen1b, jj4, yy - 11, jj5, yy - 11)
                                Else

                                    g.DrawLine(pen1b, jj4, yy - 11, jj7, yy - 11)
                                End If
                            End If

                            ' jj1 centres the denominator under the longer numerator, and jj6 adds
                            ' 2 px when the numerator holds a √.
                            For row5 = 0 To (taihi.Length - 1)
                                If taihi.Substring(row5, 1) >= "a" And taihi.Substring(row5, 1) <= "z" Then
                                    g.DrawString(taihi.Substring(row5, 1), fonttype3, Brushes.Black, xx + kazu + 5 + jj1 + jj6 + 15 * row5, 23 + yy - 12 - 5 + 0)
                                ElseIf taihi.Substring(row5, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, xx + kazu + 5 + jj1 + jj6 + 15 * row5, 23 + yy - 12 + 2)
                                ElseIf taihi.Substring(row5, 1) = "ß" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + kazu + 5 + jj1 + jj6 + 15 * row5, 23 + yy - 8)
                                    kako = True
                                    g.DrawLine(pen1b, xx + kazu + 15 + jj1 + jj6 + 15 * (row5 + 1), 25 + yy - 9, xx + kazu + 15 + jj1 + jj6 + 15 * (row5 + 1) + 10, 25 + yy - 9)
                                ElseIf taihi.Substring(row5, 1) = "á" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + kazu + 5 + jj1 + jj6 + 15 * row5, 23 + yy - 8)
                                    kako = True
                                    g.DrawLine(pen1b, xx + kazu + 15 + jj1 + jj6 + 15 * (row5 + 1), 25 + yy - 9, xx + kazu + 15 + jj1 + jj6 + 15 * (row5 + 1) + 25, 25 + yy - 9)
                                Else
                                    If kako = False Then
                                        g.DrawString(taihi.Substring(row5, 1), fonttype1, Brushes.Black, xx + kazu + 5 + jj1 + jj6 + 15 * row5, 23 + yy - 12)
                                    Else
                                        g.DrawString(taihi.Substring(row5, 1), fonttype1, Brushes.Black, xx + kazu + 5 + jj1 + jj6 + 15 * row5, 23 + yy - 8)
                                    End If
                                End If
                            Next row5
                            ' Here the numerator sets the width at 14 px per character, and jj3
                            ' adds 6 px when it holds a √. Three characters without a root give
                            ' kazu3 = 47, a bar ending at kazu + 54, and an advance of 54.
                            kazu3 = nokori.ToString.Length * 14 + 5
                            g.DrawLine(pen1b, xx + kazu + 5, 25 + yy - 12, xx + kazu + kazu3 + 7 + jj3, 25 + yy - 12)
                            kazu = kazu + kazu3 + 7 + 5 + jj3 - 5
                            kazu1 = kazu1 + nokori.ToString.Length + 1
                        End If
                    End If
                Else
                    g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + kazu, yy)
                    ' The Shift_JIS byte count tells the width. One byte means a half-width
                    ' character (14 px, one unit); two bytes mean a full-width one (28 px, two
                    ' units). ° takes the two-byte path but gets a narrow 12 px advance.
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        kazu = kazu + 14
                        kazu1 = kazu1 + 1
                    Else
                        If Strings.Left(st, 1) = "°" Then
                            kazu = kazu + 12
                        Else

                            kazu = kazu + 28
                        End If
                        kazu1 = kazu1 + 2
                    End If
                End If
                ' This is only reached through the Else branch, so markers, letters and exponents
                ' in between leave the root pending.
                If root Then
                    g.DrawLine(pen1b, kazu2, yy - 12, kazu + xx, yy - 12)
                    root = False
                End If
            End If
            If kazu1 >= su * 2 Or kazu > 27 * su Then
                ' st still starts with the character just drawn, so Mid(st, 2, 1) is the next one.
                ' A following 。，, or ｡ is drawn at the end of this line instead of starting the
                ' next. The added space keeps st long enough for the loop.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + kazu, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                hutoba = kazu
                kazu1 = 0
                yy = yy + gyoukan
                kazu = 0
            End If

            st = st.Remove(0, 1)
        Next row
        g1.Dispose()
        img2.Dispose()
    End Sub
    ''' <summary>
    ''' Clears the picture and the problem arrays and picks the fonts. Every mon routine calls it
    ''' first; Form71 and Form91 call mon routines on a form never shown, so the fonts are set here
    ''' rather than on load.
    ''' </summary>
    Public Sub syoki()
        If RadioButton1.Checked Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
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
        For i = 2 To 9
            If stkota(i) <> "" Then miti(i) = 55 * i - 10
        Next
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, monst(1), 36)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Splits n into a^2 × b with b free of square factors: 72 gives a = 6, b = 2.
    ''' </summary>
    Sub rutoseiri(n As Integer, ByRef a As Integer, ByRef b As Integer)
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
        If b = 1 Then Return a.ToString
        If a = 1 Then Return "&" & b & "&"
        If a = -1 Then Return "-&" & b & "&"
        Return a & "&" & b & "&"
    End Function
    ''' <summary>
    ''' The value of x^2 ∓ 2bx + k for x = √a ± b: with x ∓ b = √a it is (x ∓ b)^2 - b^2 + k, so
    ''' a - b^2 + k. k is never b^2, so a constant is left after the square.
    ''' </summary>
    Public Sub mon1()
        syoki()
        monnum = 1
        Dim a As Integer = sq(rnd.Next(sq.Length))
        Dim b As Integer = rnd.Next(1, 7)
        Dim k As Integer
        Do
            k = rnd.Next(1, 21)
        Loop While k = b * b
        Dim c As Integer = k - b * b
        Dim f1 As String = "+-".Substring(rnd.Next(2), 1)
        Dim f2 As String = "-"
        If f1 = "-" Then f2 = "+"
        ' A negative c already carries its minus sign.
        Dim cs As String = c.ToString
        If c > 0 Then cs = "+" & c
        monst(1) = "　x=&" & a & "&" & f1 & b & "のとき，x^" & f2 & 2 * b & "x+" & k & "の値を求めなさい。"
        stkota(2) = "x" & f2 & b & "=&" & a & "&だから"
        stkota(3) = "x^" & f2 & 2 * b & "x+" & k & "=(x" & f2 & b & ")^" & cs
        stkota(4) = "　　=(&" & a & "&)^" & cs
        stkota(5) = "　　=" & a & cs
        stkota(6) = "　　=" & a + c
        mkota(1) = (a + c).ToString
        kaku()
    End Sub
    ''' <summary>
    ''' x = √a + √b, y = √a - √b with a > b: x + y = 2√a and xy = a - b, so x^2 + xy + y^2,
    ''' x^2 + y^2 and x^2 - xy + y^2 are (x + y)^2 - m·xy for m = 1, 2, 3, that is 4a - m(a - b).
    ''' </summary>
    Public Sub mon2()
        syoki()
        monnum = 2
        Dim a, b As Integer
        Do
            a = sq(rnd.Next(sq.Length))
            b = sq(rnd.Next(sq.Length))
        Loop Until a > b
        Dim m As Integer = rnd.Next(1, 4)
        Dim siki As String = "x^+xy+y^"
        Dim ms As String = ""
        If m = 2 Then
            siki = "x^+y^"
            ms = "2"
        ElseIf m = 3 Then
            siki = "x^-xy+y^"
            ms = "3"
        End If
        monst(1) = "　x=&" & a & "&+&" & b & "&，y=&" & a & "&-&" & b & "&のとき，" & siki & "の値を求めなさい。"
        stkota(2) = "x+y=2&" & a & "&"
        stkota(3) = "xy=(&" & a & "&)^-(&" & b & "&)^=" & a - b
        stkota(4) = siki & "=(x+y)^-" & ms & "xy"
        stkota(5) = "　　=(2&" & a & "&)^-" & ms & "×" & a - b
        If m = 1 Then stkota(5) = "　　=(2&" & a & "&)^-" & a - b
        stkota(6) = "　　=" & 4 * a & "-" & m * (a - b)
        stkota(7) = "　　=" & 4 * a - m * (a - b)
        mkota(1) = (4 * a - m * (a - b)).ToString
        kaku()
    End Sub
    ''' <summary>
    ''' x = √a ± b with a = b^2 + 1, so 1/x = √a ∓ b. x + 1/x is 2√a, x - 1/x is ±2b and
    ''' x^2 + 1/x^2 = (x + 1/x)^2 - 2 = 4a - 2. In a denominator ß is a root over one digit, á over
    ''' two.
    ''' </summary>
    Public Sub mon3()
        syoki()
        monnum = 3
        Dim b As Integer = rnd.Next(1, 7)
        Dim a As Integer = b * b + 1
        Dim f1 As String = "+-".Substring(rnd.Next(2), 1)
        Dim f2 As String = "-"
        If f1 = "-" Then f2 = "+"
        Dim ne As String = "ß" & a
        If a >= 10 Then ne = "á" & a
        Dim m As Integer = rnd.Next(1, 4)
        Dim siki As String = "x+#1/x#"
        If m = 2 Then siki = "x-#1/x#"
        If m = 3 Then siki = "x^+#1/x^#"
        monst(1) = "　x=&" & a & "&" & f1 & b & "のとき，" & siki & "の値を求めなさい。"
        ' Ý ends the lowered digits that follow ß or á, so the next fraction sits as usual.
        stkota(2) = "#1/x#=#1/" & ne & f1 & b & "#Ý=#√" & a & f2 & b & "/" & a & "-" & b * b & "#"
        stkota(3) = "　　=&" & a & "&" & f2 & b
        If m = 1 Then
            stkota(4) = siki & "=(&" & a & "&" & f1 & b & ")+(&" & a & "&" & f2 & b & ")"
            stkota(5) = "　　=2&" & a & "&"
            mkota(1) = "2&" & a & "&"
        ElseIf m = 2 Then
            ' (√a+b)-(√a-b) is 2b and (√a-b)-(√a+b) is -2b.
            mkota(1) = (2 * b).ToString
            If f1 = "-" Then mkota(1) = (-2 * b).ToString
            stkota(4) = siki & "=(&" & a & "&" & f1 & b & ")-(&" & a & "&" & f2 & b & ")"
            stkota(5) = "　　=" & mkota(1)
        Else
            stkota(4) = "x+#1/x#=2&" & a & "&"
            stkota(5) = siki & "=(x+#1/x#)^-2"
            stkota(6) = "　　=(2&" & a & "&)^-2"
            stkota(7) = "　　=" & 4 * a & "-2"
            stkota(8) = "　　=" & 4 * a - 2
            mkota(1) = (4 * a - 2).ToString
        End If
        kaku()
    End Sub
    ''' <summary>
    ''' All integers n with √a &lt; n &lt; √b: squaring gives a &lt; n^2 &lt; b, and n &gt; 0. The
    ''' integers run from n1 to n2 (one to three of them); a lies between (n1 - 1)^2 and n1^2, b
    ''' between n2^2 and (n2 + 1)^2, so neither is a square.
    ''' </summary>
    Public Sub mon4()
        syoki()
        monnum = 4
        Dim n1 As Integer = rnd.Next(2, 7)
        Dim n2 As Integer = n1 + rnd.Next(0, 3)
        Dim a As Integer = rnd.Next((n1 - 1) * (n1 - 1) + 1, n1 * n1)
        Dim b As Integer = rnd.Next(n2 * n2 + 1, (n2 + 1) * (n2 + 1))
        Dim hei As String = ""
        Dim kazu As String = ""
        For n = n1 To n2
            hei = hei & "，" & n * n
            kazu = kazu & "，" & n
        Next
        monst(1) = "　&" & a & "&<n<&" & b & "&を満たす整数nをすべて求めなさい。"
        stkota(2) = "&" & a & "&>0だから，n>0"
        stkota(3) = "各辺を2乗すると，" & a & "<n^<" & b
        stkota(4) = "n^=" & hei.Substring(1)
        stkota(5) = "n=" & kazu.Substring(1)
        mkota(1) = "n=" & kazu.Substring(1)
        kaku()
    End Sub
    ''' <summary>
    ''' a is the decimal part of √N (N from 5 to 99, no square) and n its integer part:
    ''' a^2 + 2na = a(a + 2n) = (√N - n)(√N + n) = N - n^2.
    ''' </summary>
    Public Sub mon5()
        syoki()
        monnum = 5
        Dim nn, n As Integer
        Do
            nn = rnd.Next(5, 100)
            n = Int(Math.Sqrt(nn))
        Loop While n * n = nn
        monst(1) = "　&" & nn & "&の小数部分をaとするとき，a^+" & 2 * n & "aの値を求めなさい。"
        stkota(2) = n & "^<" & nn & "<" & n + 1 & "^より，" & n & "<&" & nn & "&<" & n + 1
        stkota(3) = "a=&" & nn & "&-" & n
        stkota(4) = "a^+" & 2 * n & "a=a(a+" & 2 * n & ")"
        stkota(5) = "　　=(&" & nn & "&-" & n & ")(&" & nn & "&+" & n & ")"
        stkota(6) = "　　=" & nn & "-" & n * n
        stkota(7) = "　　=" & nn - n * n
        mkota(1) = (nn - n * n).ToString
        kaku()
    End Sub
    ''' <summary>
    ''' Compares p√q with r√s by their squares p^2q and r^2s, which differ by at most 15.
    ''' </summary>
    Public Sub mon6()
        syoki()
        monnum = 6
        Dim p, q, r, s As Integer
        Do
            p = rnd.Next(2, 6)
            q = sq(rnd.Next(sq.Length))
            r = rnd.Next(2, 6)
            s = sq(rnd.Next(sq.Length))
        Loop Until p <> r And q <> s And p * p * q <> r * r * s And Math.Abs(p * p * q - r * r * s) <= 15
        Dim f As String = "<"
        If p * p * q > r * r * s Then f = ">"
        monst(1) = "　" & rutost(p, q) & "と" & rutost(r, s) & "の大小を，不等号を使って表しなさい。"
        stkota(2) = rutost(p, q) & "=&" & p & "^×" & q & "&=&" & p * p * q & "&"
        stkota(3) = rutost(r, s) & "=&" & r & "^×" & s & "&=&" & r * r * s & "&"
        stkota(4) = "&" & p * p * q & "&" & f & "&" & r * r * s & "&だから"
        stkota(5) = "　　" & rutost(p, q) & f & rutost(r, s)
        mkota(1) = rutost(p, q) & f & rutost(r, s)
        kaku()
    End Sub
    ''' <summary>
    ''' Puts m, p√q and √r in order by their squares m^2, p^2q and r. r has no square factor, so
    ''' the three squares differ. The question shows them in a random order.
    ''' </summary>
    Public Sub mon7()
        syoki()
        monnum = 7
        Dim m, p, q, r, a, b As Integer
        Do
            m = rnd.Next(3, 8)
            p = rnd.Next(2, 5)
            q = sq(rnd.Next(sq.Length))
            r = rnd.Next(m * m - 10, m * m + 11)
            rutoseiri(r, a, b)
        Loop Until r > 1 And a = 1 And p * p * q <> m * m And Math.Abs(p * p * q - m * m) <= 12
        Dim ata() As Integer = {m * m, p * p * q, r}
        Dim hyo() As String = {m.ToString, rutost(p, q), rutost(1, r)}
        Dim jun() As Integer = {0, 1, 2}
        For i = 2 To 1 Step -1
            Dim j As Integer = rnd.Next(i + 1)
            Dim t As Integer = jun(i)
            jun(i) = jun(j)
            jun(j) = t
        Next
        monst(1) = "　" & hyo(jun(0)) & "，" & hyo(jun(1)) & "，" & hyo(jun(2)) & "を小さい順に並べなさい。"
        Array.Sort(ata, hyo)
        stkota(2) = m & "=&" & m * m & "&"
        stkota(3) = rutost(p, q) & "=&" & p & "^×" & q & "&=&" & p * p * q & "&"
        stkota(4) = "&" & ata(0) & "&<&" & ata(1) & "&<&" & ata(2) & "&だから"
        stkota(5) = "　　" & hyo(0) & "<" & hyo(1) & "<" & hyo(2)
        mkota(1) = hyo(0) & "<" & hyo(1) & "<" & hyo(2)
        kaku()
    End Sub
    ''' <summary>
    ''' Counts the natural numbers n with a &lt; √n &lt; b or a ≦ √n ≦ b. Squaring gives
    ''' a^2 &lt; n &lt; b^2 (b^2 - a^2 - 1 numbers) or a^2 ≦ n ≦ b^2 (b^2 - a^2 + 1 numbers).
    ''' </summary>
    Public Sub mon8()
        syoki()
        monnum = 8
        Dim a As Integer = rnd.Next(1, 7)
        Dim b As Integer = a + rnd.Next(1, 4)
        Dim f As String = "<"
        Dim lo As Integer = a * a + 1
        Dim hi As Integer = b * b - 1
        If rnd.Next(2) = 1 Then
            f = "≦"
            lo = a * a
            hi = b * b
        End If
        ' Up to five numbers are all listed; more are shortened with ….
        Dim ret As String = lo.ToString
        If hi - lo < 5 Then
            For i = lo + 1 To hi
                ret = ret & "，" & i
            Next
        Else
            ret = lo & "，" & lo + 1 & "，…，" & hi
        End If
        monst(1) = "　" & a & f & "&n&" & f & b & "を満たす自然数nは何個ありますか。"
        stkota(2) = "各辺を2乗すると，" & a & "^" & f & "n" & f & b & "^"
        stkota(3) = "　　" & a * a & f & "n" & f & b * b
        stkota(4) = "n=" & ret
        stkota(5) = hi & "-" & lo & "+1=" & hi - lo + 1
        mkota(1) = hi - lo + 1 & "個"
        kaku()
    End Sub
    ''' <summary>
    ''' All natural n that make √(A - n) a natural number: A - n is a square k^2 below A, so
    ''' n = A - k^2 for k = 1, 2, … while k^2 &lt; A.
    ''' </summary>
    Public Sub mon9()
        syoki()
        monnum = 9
        Dim aa As Integer = rnd.Next(10, 41)
        Dim hei As String = ""
        Dim ns As String = ""
        Dim kota As String = ""
        Dim k As Integer = 1
        Do While k * k < aa
            hei = hei & "，" & k * k
            ns = ns & "，" & aa - k * k
            kota = "，" & aa - k * k & kota
            k = k + 1
        Loop
        monst(1) = "　&" & aa & "-n&が自然数となるような自然数nをすべて求めなさい。"
        stkota(2) = aa & "-nは" & aa & "より小さい平方数だから"
        stkota(3) = aa & "-n=" & hei.Substring(1)
        stkota(4) = "n=" & ns.Substring(1)
        mkota(1) = "n=" & kota.Substring(1)
        kaku()
    End Sub
    ''' <summary>
    ''' All natural n that make √(A/n) a natural number k. A = s^2t with t free of square factors,
    ''' so k^2 divides A exactly when k divides s, and n = A/k^2.
    ''' </summary>
    Public Sub mon10()
        syoki()
        monnum = 10
        Dim s As Integer = rnd.Next(2, 7)
        Dim t As Integer = sq(rnd.Next(sq.Length))
        Dim aa As Integer = s * s * t
        Dim ks As String = ""
        Dim ns As String = ""
        Dim kota As String = ""
        For k = 1 To s
            If s Mod k = 0 Then
                ks = ks & "，" & k
                ns = ns & "，" & aa \ (k * k)
                kota = "，" & aa \ (k * k) & kota
            End If
        Next
        monst(1) = "　¶#" & aa & "/n#が自然数となるような自然数nをすべて求めなさい。"
        stkota(2) = "#" & aa & "/n# =k^(kは自然数)とおくと，n=#" & aa & "/k^#"
        stkota(3) = aa & "=" & s & "^×" & t & "だから，kは" & s & "の約数"
        stkota(4) = "k=" & ks.Substring(1)
        stkota(5) = "n=" & ns.Substring(1)
        mkota(1) = "n=" & kota.Substring(1)
        kaku()
    End Sub
    ''' <summary>
    ''' The side of a square of area S cm^2, or the radius of a circle of area Sπ cm^2.
    ''' S = s^2t, so the length is √S = s√t.
    ''' </summary>
    Public Sub mon11()
        syoki()
        monnum = 11
        Dim s As Integer = rnd.Next(2, 7)
        Dim t As Integer = sq(rnd.Next(sq.Length))
        Dim ss As Integer = s * s * t
        If rnd.Next(2) = 0 Then
            monst(1) = "　面積が" & ss & "ｃｍ^の正方形の1辺の長さを求めなさい。"
            stkota(2) = "1辺をxｃｍとすると"
        Else
            monst(1) = "　面積が" & ss & "πｃｍ^の円の半径を求めなさい。"
            stkota(2) = "半径をxｃｍとすると，πx^=" & ss & "π"
        End If
        stkota(3) = "　　x^=" & ss
        stkota(4) = "x>0より，x=&" & ss & "&"
        stkota(5) = "　　=&" & s & "^×" & t & "&"
        stkota(6) = "　　=" & rutost(s, t)
        mkota(1) = rutost(s, t) & "ｃｍ"
        kaku()
    End Sub
    ''' <summary>
    ''' The area of a rectangle with sides p√q and r√s, q ≠ s: √(qs) = c√u, so the area is
    ''' prc√u cm^2.
    ''' </summary>
    Public Sub mon12()
        syoki()
        monnum = 12
        Dim p, q, r, s, c, u As Integer
        Do
            p = rnd.Next(1, 5)
            q = sq(rnd.Next(sq.Length))
            r = rnd.Next(1, 5)
            s = sq(rnd.Next(sq.Length))
        Loop While q = s
        rutoseiri(q * s, c, u)
        monst(1) = "　縦" & rutost(p, q) & "ｃｍ，横" & rutost(r, s) & "ｃｍの長方形の面積を求めなさい。"
        stkota(2) = "面積は，" & rutost(p, q) & "×" & rutost(r, s)
        stkota(3) = "　　=" & rutost(p * r, q * s)
        If c > 1 Then
            Dim pr As String = (p * r).ToString
            If p * r = 1 Then pr = ""
            stkota(4) = "　　=" & pr & "&" & c & "^×" & u & "&"
            stkota(5) = "　　=" & rutost(p * r * c, u)
        End If
        mkota(1) = rutost(p * r * c, u) & "ｃｍ^"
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
        For i = 2 To 9
            If stkota(i) <> "" Then gyou2(100, miti(i), stkota(i), 36)
        Next
        gyou2(100, 500, "答え  " & mkota(1), 36)
        PictureBox1.Image = img
    End Sub
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        Form66.Close()
        Form66.Show()
    End Sub
    ''' <summary>
    ''' Six different problems of the shown kind, problem i at slot i and its step k at
    ''' i + (k - 1) × 10, for Form64 and Form65. The window is left showing the sixth.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        For i = 1 To 6
            Do
                CallByName(Me, "mon" & monnum, CallType.Method)
            Loop While Array.IndexOf(mondai, monst(1), 1, i - 1) >= 0
            mondai(i) = monst(1)
            monkotas(i) = mkota(1)
            For k = 2 To 9
                monstkota(i + (k - 1) * 10) = stkota(k)
                moniti(i + (k - 1) * 10) = miti(k)
            Next
        Next
        Form64.Close()
        Form64.Show()
        Form65.Close()
        Form65.Show()
    End Sub
    ''' <summary>
    ''' The shown kind and the five after it (12 is followed by 1), problem i at slot
    ''' 1 + (i - 1) × 10 and its step k at (i - 1) × 10 + k, for Form62 and Form63. The window is
    ''' left showing the sixth, whose kind the next print starts from.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Dim n As Integer = monnum
        For i = 1 To 6
            CallByName(Me, "mon" & ((n + i - 2) Mod 12 + 1), CallType.Method)
            mondai(1 + (i - 1) * 10) = monst(1)
            monkotas(1 + (i - 1) * 10) = mkota(1)
            For k = 2 To 9
                monstkota((i - 1) * 10 + k) = stkota(k)
                moniti((i - 1) * 10 + k) = miti(k)
            Next
        Next
        Form62.Close()
        Form62.Show()
        Form63.Close()
        Form63.Show()
    End Sub
End Class
