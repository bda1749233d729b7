''' <summary>
''' Main form of set SQ2 (201 to 212 in Form71 and Form91): twelve kinds of square-root problems,
''' each drawn anew from random numbers. monN fills monst(1) with the question, mkota(1) with its
''' answer and stkota(2..9) with the steps at the y offsets miti(2..9), and draws the question.
''' </summary>
Public Class Form61
    ''' <summary>
    ''' img is shown in PictureBox1 (1300×600), and g draws on it for the whole life of the form.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim fnt As New Font("ＭＳ 明朝", 20, FontStyle.Regular)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Regular)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim pen1b As New Pen(Color.Black, 1)
    Dim rnd As New Random
    ''' <summary>
    ''' Fonts of gyou2 for text, exponents and letters. They are set here and not in Load, because
    ''' Form71 and Form91 call the monN routines on a Form61 that was never shown.
    ''' </summary>
    Dim fonttype1 As Font = fnt
    Dim fonttype2 As Font = fntt
    Dim fonttype3 As Font = fntcc
    ''' <summary>
    ''' Filled by the two print buttons and read by Form62 to Form65 (1 to 100). Button8 keeps
    ''' problem i in the block from (i−1)×10+1: the question and answer at its first index, step k
    ''' at (i−1)×10+k. Button9 keeps problem i at index i and step k at i+(k−1)×10.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(100) As String
    Public monstkota(100) As String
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
                g.FillRectangle(Brushes.White, xx + kazu + 17, yy - 12, xx + kazu + 25, yy)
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
                            ' the √ to the end of the numerator. It is drawn only when √ is not
                            ' the first numerator character.
                            If nokori.IndexOf("√") > 0 Then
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
    End Sub
    ''' <summary>
    ''' Clears the picture and the problem arrays. Every monN calls it first, so no step or answer
    ''' of the last problem is left over. Indexes 1 to 20 are cleared; index 0 is never used.
    ''' </summary>
    Public Sub syoki()
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        PictureBox1.Image = img
        For i = 1 To 20
            monst(i) = ""
            mkota(i) = ""
            stkota(i) = ""
            miti(i) = 0
        Next
    End Sub
    ''' <summary>
    ''' Data of the problem drawn last: monst(1) the question, mkota(1) its answer, stkota(2..9)
    ''' the steps and miti(2..9) their y offsets. Form71 and Form91 copy indexes 1 to 20.
    ''' </summary>
    Public mkota(20) As String
    Public monst(20) As String
    Public stkota(20) As String
    Public miti(20) As Integer
    ''' <summary>
    ''' 201: the value of x^2∓2bx+k for x=√a±b. With x−b=√a (or x+b=√a) the expression is
    ''' (x−b)^2−b^2+k, so its value is a−b^2+k. Example: x=√5+2, x^2−4x+7 gives 5−4+7=8.
    ''' </summary>
    Public Sub mon1()
        syoki()
        Dim nek() As Integer = {2, 3, 5, 6, 7, 10, 11, 13, 14, 15}
        Dim a As Integer = nek(rnd.Next(0, 10))
        Dim b As Integer = rnd.Next(1, 7)
        Dim k As Integer
        ' k = b^2 would leave no constant after (x−b)^2, so it is drawn again.
        Do
            k = rnd.Next(1, 21)
        Loop While k = b * b
        Dim c As Integer = k - b * b
        Dim fu1 As String = "+"
        Dim fu2 As String = "-"
        If rnd.Next(0, 2) = 1 Then
            fu1 = "-"
            fu2 = "+"
        End If
        ' A negative c already carries its minus sign.
        Dim cs As String = c.ToString
        If c > 0 Then
            cs = "+" & c
        End If
        monst(1) = "　x=&" & a & "&" & fu1 & b & "のとき，x^" & fu2 & 2 * b & "x+" & k & "の値を求めなさい。"
        mkota(1) = (a + c).ToString
        stkota(2) = "x" & fu2 & b & "=&" & a & "&だから"
        stkota(3) = "x^" & fu2 & 2 * b & "x+" & k & "=(x" & fu2 & b & ")^" & cs
        stkota(4) = "　　=(&" & a & "&)^" & cs
        stkota(5) = "　　=" & a & cs
        stkota(6) = "　　=" & a + c
        miti(2) = 120
        miti(3) = 160
        miti(4) = 200
        miti(5) = 240
        miti(6) = 280
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, monst(1), 45)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' 202: x=√a+√b and y=√a−√b with a>b. x+y=2√a and xy=a−b, so x^2+y^2, x^2+xy+y^2 and
    ''' x^2−xy+y^2 are (x+y)^2−m·xy for m = 2, 1, 3, with the value 4a−m(a−b).
    ''' </summary>
    Public Sub mon2()
        syoki()
        Dim nek() As Integer = {2, 3, 5, 6, 7, 10, 11, 13, 14, 15}
        Dim a As Integer
        Dim b As Integer
        Do
            a = nek(rnd.Next(0, 10))
            b = nek(rnd.Next(0, 10))
        Loop Until a > b
        Dim m As Integer = rnd.Next(1, 4)
        Dim siki As String = "x^+xy+y^"
        Dim ms As String = ""
        Dim mk As String = ""
        If m = 2 Then
            siki = "x^+y^"
            ms = "2"
            mk = "2×"
        ElseIf m = 3 Then
            siki = "x^-xy+y^"
            ms = "3"
            mk = "3×"
        End If
        monst(1) = "　x=&" & a & "&+&" & b & "&，y=&" & a & "&-&" & b & "&のとき，" & siki & "の値を求めなさい。"
        mkota(1) = (4 * a - m * (a - b)).ToString
        stkota(2) = "x+y=2&" & a & "&"
        stkota(3) = "xy=(&" & a & "&)^-(&" & b & "&)^=" & a - b
        stkota(4) = siki & "=(x+y)^-" & ms & "xy"
        stkota(5) = "　　=(2&" & a & "&)^-" & mk & a - b
        stkota(6) = "　　=" & 4 * a & "-" & m * (a - b)
        stkota(7) = "　　=" & 4 * a - m * (a - b)
        miti(2) = 120
        miti(3) = 160
        miti(4) = 200
        miti(5) = 240
        miti(6) = 280
        miti(7) = 320
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, monst(1), 45)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' 203: x=√a±b with a=b^2+1, so 1/x=√a∓b. x+1/x is 2√a, x−1/x is ±2b and x^2+1/x^2 is
    ''' (2√a)^2−2=4a−2. In the fractions ß is a √ over one digit and á over two.
    ''' </summary>
    Public Sub mon3()
        syoki()
        Dim b As Integer = rnd.Next(1, 7)
        Dim a As Integer = b * b + 1
        Dim fu1 As String = "+"
        Dim fu2 As String = "-"
        If rnd.Next(0, 2) = 1 Then
            fu1 = "-"
            fu2 = "+"
        End If
        Dim ne As String = "ß" & a
        If a >= 10 Then
            ne = "á" & a
        End If
        Dim m As Integer = rnd.Next(1, 4)
        Dim siki As String = "x+#1/x#"
        If m = 2 Then
            siki = "x-#1/x#"
        ElseIf m = 3 Then
            siki = "x^+#1/x^#"
        End If
        monst(1) = "　x=&" & a & "&" & fu1 & b & "のとき，" & siki & "の値を求めなさい。"
        ' Ý ends the lowered digits that follow ß or á, so the next fraction sits as usual.
        stkota(2) = "#1/x#=#1/" & ne & fu1 & b & "#Ý=#√" & a & fu2 & b & "/" & a & "-" & b * b & "#"
        stkota(3) = "　　=&" & a & "&" & fu2 & b
        miti(2) = 120
        miti(3) = 170
        miti(4) = 220
        miti(5) = 270
        If m = 1 Then
            mkota(1) = "2&" & a & "&"
            stkota(4) = siki & "=(&" & a & "&" & fu1 & b & ")+(&" & a & "&" & fu2 & b & ")"
            stkota(5) = "　　=2&" & a & "&"
        ElseIf m = 2 Then
            ' (√a+b)−(√a−b) is 2b and (√a−b)−(√a+b) is −2b.
            mkota(1) = fu1.Replace("+", "") & 2 * b
            stkota(4) = siki & "=(&" & a & "&" & fu1 & b & ")-(&" & a & "&" & fu2 & b & ")"
            stkota(5) = "　　=" & mkota(1)
        Else
            mkota(1) = (4 * a - 2).ToString
            stkota(4) = "x+#1/x#=2&" & a & "&"
            stkota(5) = siki & "=(x+#1/x#)^-2"
            stkota(6) = "　　=(2&" & a & "&)^-2"
            stkota(7) = "　　=" & 4 * a & "-2"
            stkota(8) = "　　=" & 4 * a - 2
            miti(6) = 320
            miti(7) = 360
            miti(8) = 400
        End If
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, monst(1), 45)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' 204: the integer and decimal parts of √N for a non-square N from 2 to 99. n^2&lt;N&lt;(n+1)^2
    ''' gives n&lt;√N&lt;n+1, so the integer part is n and the decimal part √N−n.
    ''' </summary>
    Public Sub mon4()
        syoki()
        Dim n As Integer
        Dim nn As Integer
        Do
            nn = rnd.Next(2, 100)
            n = 1
            Do While (n + 1) * (n + 1) <= nn
                n = n + 1
            Loop
        Loop While n * n = nn
        monst(1) = "　&" & nn & "&の整数部分と小数部分を求めなさい。"
        mkota(1) = "整数部分" & n & "，小数部分&" & nn & "&-" & n
        stkota(2) = n & "^<" & nn & "<" & n + 1 & "^だから"
        stkota(3) = "&" & n & "^&<&" & nn & "&<&" & n + 1 & "^&"
        stkota(4) = "　　" & n & "<&" & nn & "&<" & n + 1
        stkota(5) = "整数部分は" & n
        stkota(6) = "小数部分は&" & nn & "&-" & n
        miti(2) = 120
        miti(3) = 160
        miti(4) = 200
        miti(5) = 240
        miti(6) = 280
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, monst(1), 45)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' 205: a is the decimal part of √N (N from 5 to 99, not a square) and n its integer part.
    ''' a^2+2na=a(a+2n)=(√N−n)(√N+n)=N−n^2.
    ''' </summary>
    Public Sub mon5()
        syoki()
        Dim n As Integer
        Dim nn As Integer
        Do
            nn = rnd.Next(5, 100)
            n = 1
            Do While (n + 1) * (n + 1) <= nn
                n = n + 1
            Loop
        Loop While n * n = nn
        monst(1) = "　&" & nn & "&の小数部分をaとするとき，a^+" & 2 * n & "aの値を求めなさい。"
        mkota(1) = (nn - n * n).ToString
        stkota(2) = n & "^<" & nn & "<" & n + 1 & "^より，" & n & "<&" & nn & "&<" & n + 1
        stkota(3) = "a=&" & nn & "&-" & n
        stkota(4) = "a^+" & 2 * n & "a=a(a+" & 2 * n & ")"
        stkota(5) = "　　=(&" & nn & "&-" & n & ")(&" & nn & "&+" & n & ")"
        stkota(6) = "　　=" & nn & "-" & n * n
        stkota(7) = "　　=" & nn - n * n
        miti(2) = 120
        miti(3) = 160
        miti(4) = 200
        miti(5) = 240
        miti(6) = 280
        miti(7) = 320
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, monst(1), 45)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' 206: compares p√q with r√s by their squares p^2q and r^2s, which differ by at most 15.
    ''' </summary>
    Public Sub mon6()
        syoki()
        Dim nek() As Integer = {2, 3, 5, 6, 7, 10, 11, 13, 14, 15}
        Dim p, q, r, s As Integer
        Do
            p = rnd.Next(2, 6)
            q = nek(rnd.Next(0, 10))
            r = rnd.Next(2, 6)
            s = nek(rnd.Next(0, 10))
        Loop Until p <> r And q <> s And p * p * q <> r * r * s And Math.Abs(p * p * q - r * r * s) <= 15
        Dim fu As String = "<"
        If p * p * q > r * r * s Then
            fu = ">"
        End If
        monst(1) = "　" & p & "&" & q & "&と" & r & "&" & s & "&の大小を，不等号を使って表しなさい。"
        mkota(1) = p & "&" & q & "&" & fu & r & "&" & s & "&"
        stkota(2) = p & "&" & q & "&=&" & p & "^×" & q & "&=&" & p * p * q & "&"
        stkota(3) = r & "&" & s & "&=&" & r & "^×" & s & "&=&" & r * r * s & "&"
        stkota(4) = "&" & p * p * q & "&" & fu & "&" & r * r * s & "&だから"
        stkota(5) = "　　" & mkota(1)
        miti(2) = 120
        miti(3) = 160
        miti(4) = 200
        miti(5) = 240
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, monst(1), 45)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' 207: puts m, p√q and √r in order by their squares m^2, p^2q and r. r has no square factor,
    ''' so the three squares differ. They are shown in a random order.
    ''' </summary>
    Public Sub mon7()
        syoki()
        Dim nek() As Integer = {2, 3, 5, 6, 7, 10, 11, 13, 14, 15}
        Dim m, p, q, r As Integer
        Dim ok As Boolean
        Do
            m = rnd.Next(3, 8)
            p = rnd.Next(2, 5)
            q = nek(rnd.Next(0, 10))
            r = rnd.Next(m * m - 10, m * m + 11)
            ok = r > 1
            For d = 2 To 10
                If r Mod (d * d) = 0 Then
                    ok = False
                End If
            Next
        Loop Until ok And p * p * q <> m * m And Math.Abs(p * p * q - m * m) <= 12
        Dim ata() As Integer = {m * m, p * p * q, r}
        Dim hyo() As String = {m.ToString, p & "&" & q & "&", "&" & r & "&"}
        ' Swaps at random for the order in the question, then sorts for the answer.
        Dim jun() As Integer = {0, 1, 2}
        For i = 2 To 1 Step -1
            Dim j As Integer = rnd.Next(0, i + 1)
            Dim t As Integer = jun(i)
            jun(i) = jun(j)
            jun(j) = t
        Next
        monst(1) = "　" & hyo(jun(0)) & "，" & hyo(jun(1)) & "，" & hyo(jun(2)) & "を小さい順に並べなさい。"
        For i = 0 To 1
            For j = 0 To 1 - i
                If ata(jun(j)) > ata(jun(j + 1)) Then
                    Dim t As Integer = jun(j)
                    jun(j) = jun(j + 1)
                    jun(j + 1) = t
                End If
            Next
        Next
        mkota(1) = hyo(jun(0)) & "<" & hyo(jun(1)) & "<" & hyo(jun(2))
        stkota(2) = m & "=&" & m * m & "&"
        stkota(3) = p & "&" & q & "&=&" & p & "^×" & q & "&=&" & p * p * q & "&"
        stkota(4) = "&" & ata(jun(0)) & "&<&" & ata(jun(1)) & "&<&" & ata(jun(2)) & "&だから"
        stkota(5) = "　　" & mkota(1)
        miti(2) = 120
        miti(3) = 160
        miti(4) = 200
        miti(5) = 240
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, monst(1), 45)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' 208: counts the natural numbers n with a&lt;√n&lt;b or a≦√n≦b. Squaring gives a^2&lt;n&lt;b^2
    ''' (b^2−a^2−1 numbers) or a^2≦n≦b^2 (b^2−a^2+1 numbers).
    ''' </summary>
    Public Sub mon8()
        syoki()
        Dim a As Integer = rnd.Next(1, 7)
        Dim b As Integer = a + rnd.Next(1, 4)
        Dim fu As String = "<"
        Dim lo As Integer = a * a + 1
        Dim hi As Integer = b * b - 1
        If rnd.Next(0, 2) = 1 Then
            fu = "≦"
            lo = a * a
            hi = b * b
        End If
        ' Up to five numbers are all listed; more are shortened with …
        Dim ret As String = lo.ToString
        If hi - lo < 5 Then
            For i = lo + 1 To hi
                ret = ret & "，" & i
            Next
        Else
            ret = lo & "，" & lo + 1 & "，…，" & hi
        End If
        monst(1) = "　" & a & fu & "&n&" & fu & b & "を満たす自然数nは何個ありますか。"
        mkota(1) = hi - lo + 1 & "個"
        stkota(2) = "各辺を2乗すると，" & a & "^" & fu & "n" & fu & b & "^"
        stkota(3) = "　　" & a * a & fu & "n" & fu & b * b
        stkota(4) = "n=" & ret
        stkota(5) = hi & "-" & lo & "+1=" & hi - lo + 1
        miti(2) = 120
        miti(3) = 160
        miti(4) = 200
        miti(5) = 240
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, monst(1), 45)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' 209: the least n making √(An) a natural number. A=s^2t with t free of square factors, so
    ''' n=t and √(An)=st.
    ''' </summary>
    Public Sub mon9()
        syoki()
        Dim nek() As Integer = {2, 3, 5, 6, 7, 10, 11, 13, 14, 15}
        Dim s As Integer = rnd.Next(2, 7)
        Dim t As Integer = nek(rnd.Next(0, 10))
        Dim aa As Integer = s * s * t
        monst(1) = "　&" & aa & "n&が自然数となるような，最も小さい自然数nを求めなさい。"
        mkota(1) = "n=" & t
        stkota(2) = aa & "=" & s & "^×" & t & "だから"
        stkota(3) = "&" & aa & "n&=&" & s & "^×" & t & "×n&"
        stkota(4) = "n=" & t & "のとき，&" & s & "^×" & t & "^&=" & s * t
        stkota(5) = "最も小さい自然数nは" & t
        miti(2) = 120
        miti(3) = 160
        miti(4) = 200
        miti(5) = 240
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, monst(1), 45)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' 210: all n making √(A/n) a natural number k. A=s^2t with t free of square factors, so k^2
    ''' divides A exactly when k divides s, and n=A/k^2.
    ''' </summary>
    Public Sub mon10()
        syoki()
        Dim nek() As Integer = {2, 3, 5, 6, 7, 10, 11, 13, 14, 15}
        Dim s As Integer = rnd.Next(2, 7)
        Dim t As Integer = nek(rnd.Next(0, 10))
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
        mkota(1) = "n=" & kota.Substring(1)
        stkota(2) = "#" & aa & "/n#=k^(kは自然数)とおくと，n=#" & aa & "/k^#"
        stkota(3) = aa & "=" & s & "^×" & t & "だから，kは" & s & "の約数"
        stkota(4) = "k=" & ks.Substring(1)
        stkota(5) = "n=" & ns.Substring(1)
        miti(2) = 130
        miti(3) = 180
        miti(4) = 220
        miti(5) = 260
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, monst(1), 45)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' 211: the side of a square of area S cm^2, or the radius of a circle of area Sπ cm^2.
    ''' S=s^2t, so the length is √S=s√t.
    ''' </summary>
    Public Sub mon11()
        syoki()
        Dim nek() As Integer = {2, 3, 5, 6, 7, 10, 11, 13, 14, 15}
        Dim s As Integer = rnd.Next(2, 7)
        Dim t As Integer = nek(rnd.Next(0, 10))
        Dim ss As Integer = s * s * t
        If rnd.Next(0, 2) = 0 Then
            monst(1) = "　面積が" & ss & "@cm@^の正方形の1辺の長さを求めなさい。"
            stkota(2) = "1辺をx@cm@とすると，x^=" & ss
        Else
            monst(1) = "　面積が" & ss & "π@cm@^の円の半径を求めなさい。"
            stkota(2) = "半径をx@cm@とすると，πx^=" & ss & "π，x^=" & ss
        End If
        mkota(1) = s & "&" & t & "&@cm@"
        stkota(3) = "x>0より，x=&" & ss & "&"
        stkota(4) = "　　=&" & s & "^×" & t & "&"
        stkota(5) = "　　=" & s & "&" & t & "&"
        miti(2) = 120
        miti(3) = 160
        miti(4) = 200
        miti(5) = 240
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, monst(1), 45)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' 212: the area of a rectangle with sides p√q and r√s. With g the greatest common divisor of
    ''' q and s, √(qs)=g√u for u=(q/g)(s/g), so the area is prg√u. A coefficient 1 is not written.
    ''' </summary>
    Public Sub mon12()
        syoki()
        Dim nek() As Integer = {2, 3, 5, 6, 7, 10, 11, 13, 14, 15}
        Dim p, q, r, s As Integer
        Do
            p = rnd.Next(1, 5)
            q = nek(rnd.Next(0, 10))
            r = rnd.Next(1, 5)
            s = nek(rnd.Next(0, 10))
        Loop While q = s
        Dim gg As Integer = 1
        For d = 2 To q
            If q Mod d = 0 And s Mod d = 0 Then
                gg = d
            End If
        Next
        Dim u As Integer = (q \ gg) * (s \ gg)
        Dim ps As String = IIf(p = 1, "", p.ToString)
        Dim rs As String = IIf(r = 1, "", r.ToString)
        Dim prs As String = IIf(p * r = 1, "", (p * r).ToString)
        Dim kos As String = IIf(p * r * gg = 1, "", (p * r * gg).ToString)
        monst(1) = "　縦" & ps & "&" & q & "&@cm@，横" & rs & "&" & s & "&@cm@の長方形の面積を求めなさい。"
        mkota(1) = kos & "&" & u & "&@cm@^"
        stkota(2) = "面積は，" & ps & "&" & q & "&×" & rs & "&" & s & "&"
        stkota(3) = "　　=" & prs & "&" & q * s & "&"
        miti(2) = 120
        miti(3) = 160
        If gg > 1 Then
            stkota(4) = "　　=" & prs & "&" & gg & "^×" & u & "&"
            stkota(5) = "　　=" & kos & "&" & u & "&"
            miti(4) = 200
            miti(5) = 240
        End If
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, monst(1), 45)
        PictureBox1.Image = img
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        mon1()
    End Sub

    ''' <summary>
    ''' Draws the steps of the problem drawn last at x 100 and their y offsets, and the answer at
    ''' y 500, as the answer sheets place them. A second press draws the same text again.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        For i = 2 To 9
            If stkota(i) <> "" Then
                gyou2(100, miti(i), stkota(i), 44)
            End If
        Next
        gyou2(100, 500, "答え  " & mkota(1), 44)
        PictureBox1.Image = img
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        mon2()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        mon3()
    End Sub

    ''' <summary>
    ''' As on Form11, Button6, Button5 and Button4 are 問4, 問5 and 問6, and the lower rows follow
    ''' the same pattern.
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
    ''' Draws 問1 to 問6 with new numbers into the blocks of ten that Form62 and Form63 read: problem
    ''' i at (i−1)×10+1, step k at (i−1)×10+k. Each problem is copied before the next monN clears
    ''' the arrays, so the window ends showing 問6.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        For i = 1 To 6
            Select Case i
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
            End Select
            mondai(1 + (i - 1) * 10) = monst(1)
            monkotas(1 + (i - 1) * 10) = mkota(1)
            For k = 2 To 9
                monstkota(k + (i - 1) * 10) = stkota(k)
                moniti(k + (i - 1) * 10) = miti(k)
            Next
        Next
        ' Close before Show makes new instances, which read the arrays in their Load.
        Form62.Close()
        Form62.Show()
        Form63.Close()
        Form63.Show()
    End Sub

    ''' <summary>
    ''' Draws 問7 to 問C with new numbers in the layout Form64 and Form65 read: problem i at i, step
    ''' k at i+(k−1)×10.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        For i = 1 To 6
            Select Case i
                Case 1
                    mon7()
                Case 2
                    mon8()
                Case 3
                    mon9()
                Case 4
                    mon10()
                Case 5
                    mon11()
                Case 6
                    mon12()
            End Select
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
    ''' Closes and reopens the tile window Form66, so it starts afresh.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Form66.Close()
        Form66.Show()
    End Sub
End Class
