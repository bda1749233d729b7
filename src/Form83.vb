' Composes a page of three problems into one large bitmap, shows a scaled copy in PictureBox1, and
' can print that page or copy the preview to the clipboard. On load the form copies problem text
' and layout numbers from Form81. It draws each problem's optional picture into its own vertical
' band of img and hands every text line to gyou2. gyou2 typesets one character at a time, treating
' certain characters as markers for small digits, tall brackets, square roots, stacked fractions,
' arcs and plus-minus signs, and it wraps lines by width counters. gyou23 runs the same
' typesetting onto img3, and kakko and gkakko stamp stretched braces onto img3 or img. Only Load
' fills img and sets the three fonttype fields the typesetters read.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Public Class Form83

    Dim memoryImage As Bitmap ' メモリ上に作成するイメージ

    ''' <summary>
    ''' Preview bitmap shown in PictureBox1. Load scales the whole 1300 x 1935 page into it by a
    ''' factor of about 0.469 on both axes (610/1300 and 908/1935), so the proportions are kept.
    ''' </summary>
    Public canvas As New Bitmap(610, 908) 'この大きさでPictureBox1に表示
    Public gc As Graphics = Graphics.FromImage(canvas)

    ''' <summary>
    ''' Full-resolution page that Load fills and pd_PrintPage prints. Its 1935 px height holds three
    ''' 645 px bands, one per problem, starting at y 0, 645 and 1290. g is the drawing target of
    ''' gyou2 and gkakko.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)

    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)

    ''' <summary>
    ''' Target of gyou23 and kakko through g3; nothing in this form copies it into img or the
    ''' preview.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)

    ''' <summary>
    ''' kakko and gkakko declare their own local img4 and g4, so those methods draw through the
    ''' locals and never touch this field.
    ''' </summary>
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)

    ''' <summary>
    ''' Load replaces pic with a bitmap from Form81 for each problem. pg stays bound to the bitmap
    ''' created here, so drawing through pg does not reach the replacement images.
    ''' </summary>
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    ''' <summary>
    ''' Load picks fonttype1, fonttype2 and fonttype3 from this set. It uses bold fntb, fnttb and
    ''' fntccb when Form81.RadioButton1 is checked, otherwise fnt, fntt and fntcc. The typesetters
    ''' draw ordinary text, small digits and lowercase letters with those three.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23, FontStyle.Regular)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16, FontStyle.Regular)
    Dim fnt As New Font("ＭＳ 明朝", 20, FontStyle.Regular)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26, FontStyle.Regular)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)
    Dim fntgb As New Font("ＭＳ 明朝", 16, FontStyle.Bold)
    Dim fntgeb As New Font("Times New Roman", 16, FontStyle.Bold Or FontStyle.Italic)
    Dim fnttb As New Font("ＭＳ Ｐゴシック", 9, FontStyle.Bold)
    Dim fntg As New Font("ＭＳ 明朝", 16, FontStyle.Regular)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20, FontStyle.Regular)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Regular)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)

    ''' <summary>
    ''' pen1b draws every fraction bar, root overline and arc in the typesetters.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1) '定規　黒色
    Dim pen2b As New Pen(Color.Black, 2) '定規　黒色
    Dim pen3b As New Pen(Color.Black, 3) '定規　黒色
    Dim pen4b As New Pen(Color.Black, 4) '定規　黒色

    Dim hpen As New Pen(Color.Black, 1) '網　黒色
    Dim npen As New Pen(Color.Black, 1) '網　黒色

    Dim pen1r As New Pen(Color.Red, 1) '定規　赤色

    Dim rnd As New Random()

    ''' <summary>
    ''' Layout numbers copied from Form81 in blocks of 20 per problem; problem i uses slots 1 to 20
    ''' plus (i-1)*20. Load reads slot 1 as the top of the first line and slots 2 to 19 as the tops
    ''' of the matching monstkota lines. It also reads slot 17 as the picture's side length, slots
    ''' 18 and 19 as the picture's x and y, and slot 20 as the wrap length passed to gyou2.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public monstkota(100) As String
    ''' <summary>
    ''' Load uses slot 1 or slot 20 of each 20-slot block as the problem's lead text, depending on
    ''' Form81.RadioButton40.
    ''' </summary>
    Public mondai(121) As String
    Public monnum As Integer

    ''' <summary>
    ''' Set only in Form83_Load and read by gyou2 and gyou23, so both typesetters depend on Load
    ''' having run first.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font

    ''' <summary>
    ''' Byte length of the text in Shift_JIS. A half-width character such as "a" counts 1 and a
    ''' full-width one such as "あ" counts 2. The typesetters compare this with the character count
    ''' to choose a narrow or wide advance.
    ''' </summary>
    Shared Function LenB(stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when it is shorter. For example,
    ''' sRight("abcde", 2) gives "de" and sRight("ab", 5) gives "ab".
    ''' </summary>
    Shared Function sRight(stTarget As String, iLength As Integer) As String
        If (iLength <= stTarget.Length) Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when it is shorter. For example,
    ''' sLeft("abcde", 2) gives "ab".
    ''' </summary>
    Shared Function sLeft(stTarget As String, iLength As Integer) As String
        If (iLength <= stTarget.Length) Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Prints img. The print dialog picks the printer, then the page setup dialog edits the
    ''' margins, and the page is printed only if both dialogs return OK.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim pd As New PrintDocument()
        AddHandler pd.PrintPage, AddressOf pd_PrintPage

        Dim pdi As New PrintDialog()
        pdi.Document = pd

        Dim psd As New PageSetupDialog()
        psd.Document = pd
        ' PageSettings margins are in hundredths of an inch, so 150 sets 1.5 inch margins before
        ' the setup dialog shows them.
        psd.PageSettings.Margins.Top = 150
        psd.PageSettings.Margins.Bottom = 150
        psd.PageSettings.Margins.Right = 150
        psd.PageSettings.Margins.Left = 150

        If pdi.ShowDialog() = DialogResult.OK Then
            If psd.ShowDialog() = DialogResult.OK Then
                pd.Print()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stretches the whole page image into the margin rectangle, so the printed shape follows the
    ''' paper and margins rather than the image's 1300 x 1935 ratio.
    ''' </summary>
    Private Sub pd_PrintPage(sender As Object, e As PrintPageEventArgs)
        Dim r2 As Rectangle = e.MarginBounds
        e.Graphics.DrawImage(img, r2)

        ' The page image is always drawn onto a single sheet, so printing ends after this page.
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Draws a tall "{" onto img3. The brace is rendered into a 30 x 60 white tile and stretched to
    ''' 30 wide and bai tall, with the tile placed 10 left and 13 up from (xx, yy). For example, bai
    ''' = 120 doubles its height.
    ''' </summary>
    Sub kakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img4 = New Bitmap(30, 60)
        Dim g4 = Graphics.FromImage(img4)
        g4.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g4.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(img4, xx - 10, yy - 13, 30, bai)
        g4.Dispose()
        img4.Dispose()
    End Sub
    ''' <summary>
    ''' Same stretched brace as kakko, but stamped onto the page image img through g.
    ''' </summary>
    Sub gkakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img4 = New Bitmap(30, 60)
        Dim g4 = Graphics.FromImage(img4)
        g4.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g4.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(img4, xx - 10, yy - 13, 30, bai)
        g4.Dispose()
        img4.Dispose()
    End Sub

    ''' <summary>
    ''' Typesets st onto img starting at (xx, yy), wrapping to new lines. Each pass handles the
    ''' first character of st or the group it opens and advances idoy (x offset in pixels) and ids
    ''' (width in half-width units: 1 narrow, 2 wide). It then removes one character. The loop count
    ''' is fixed from st's starting length, so group markers pad st with spaces to keep characters
    ''' for the remaining passes, and the padding is drawn as trailing blanks. su is the line length
    ''' in full-width characters.
    ''' </summary>
    Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim map = New Bitmap(50, 100)
        Dim mapg = Graphics.FromImage(map)
        Dim sita As Boolean = False
        Dim gyoukan As Integer
        Dim idox As Integer
        Dim idoy As Integer
        Dim ids As Integer
        Dim jj As Integer
        Dim d1 As String
        Dim d2 As String
        Dim d3 As Integer
        Dim bko As Integer
        Dim bko2 As Integer
        Dim bko3 As Integer
        Dim id2 As Integer
        Dim d2i As Integer
        Dim s1 As Integer
        Dim s3 As Integer
        Dim s4 As String
        Dim s5 As String

        ' Line pitch: each wrap moves yy down by 40 px.
        gyoukan = 40

        ' Every piece below, including the raised digits at yy-12 and fraction parts, is placed
        ' relative to this shifted yy.
        yy = 12 + yy

        idoy = 0
        ids = 0
        For bt = 1 To st.Length
            ' "Þ" and "Ý" draw nothing and advance nothing. They only switch sita, which lowers
            ' ordinary fraction-denominator characters by 4 px while it is set.
            If Strings.Left(st, 1) = "Þ" Then
                sita = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                sita = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, bt) < "{" Then
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + idoy, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    idoy = idoy + 22
                Else
                    idoy = idoy + 15
                End If
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + idoy + 3, yy)
                idoy = idoy + 12
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                mapg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                mapg.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(map, xx + idoy + 5, yy - 12, 50, 200)
                idoy = idoy + 11
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                mapg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                mapg.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(map, xx + idoy + 3, yy - 12, 50, 200)
                idoy = idoy + 14 - 5 + 3
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then 'kakko
                mapg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                mapg.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(map, xx + idoy + 5, yy - 12, 50, 200)
                idoy = idoy + 11
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                mapg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                mapg.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(map, xx + idoy + 3, yy - 12, 50, 200)
                idoy = idoy + 14 - 5 + 3
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                jj = st.IndexOf("&")
                d1 = Strings.Left(st, jj)
                s4 = ""
                ' The padding is the body length plus 2, exactly the characters this group
                ' consumes. With the 3 spaces added above, st ends 3 characters longer than
                ' before, so the fixed loop count does not run out of characters.
                For fg = 1 To d1.Length + 2
                    s4 = s4 + " "
                Next
                st = st.Remove(0, jj) + s4
                g.DrawString("√", fnt, Brushes.Black, xx + idoy + 3, yy)
                idoy = idoy + 19
                ids = ids + 1
                s5 = d1
                ' Inside a root, letters use fntcc and advance 18 px, and "^" gives a small "2" in
                ' fntt. Characters from "'" through "9", which covers digits, brackets and signs,
                ' advance 15 px; anything else advances 23 px.
                For bt2 = 1 To d1.Length
                    If Strings.Left(s5, 1) >= "a" And Strings.Left(s5, bt) < "{" Then
                        g.DrawString(Strings.Left(s5, 1), fntcc, Brushes.Black, xx + idoy, yy - 6 + 3)
                        If Strings.Left(s5, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            idoy = idoy + 18
                        Else
                            idoy = idoy + 18
                        End If
                        ids = ids + 1
                    ElseIf Strings.Left(s5, 1) = "^" Then
                        g.DrawString("2", fntt, Brushes.Black, xx + idoy, yy)
                        idoy = idoy + 10
                        ids = ids + 1
                    ElseIf Strings.Left(s5, 1) >= "'" And Strings.Left(s5, 1) < ":" Then
                        g.DrawString(Strings.Left(s5, 1), fnt, Brushes.Black, xx + idoy, yy - 6 + 7)
                        idoy = idoy + 15
                        ids = ids + 1
                    Else
                        g.DrawString(Strings.Left(s5, 1), fnt, Brushes.Black, xx + idoy, yy - 6 + 7)
                        idoy = idoy + 23
                        ids = ids + 1
                    End If
                    s5 = s5.Remove(0, 1)
                Next
                ' The overline starts 16 px per body character back from the end, plus 10, and
                ' runs 5 px past the end. For body "ab" the letters advance 36 px, so the line
                ' runs from 22 px before the end to 5 px after it.
                g.DrawLine(pen1b, xx + idoy - d1.Length * 16 + 10, yy + 1, xx + idoy + 5, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                jj = st.IndexOf("@")
                d1 = Strings.Left(st, jj)
                s4 = ""
                For fg = 1 To d1.Length + 2
                    s4 = s4 + " "
                Next
                st = st.Remove(0, jj) + s4
                g.DrawString(d1, fonttype1, Brushes.Black, xx + idoy + 3, yy)
                idoy = idoy + d1.Length * 16
                ids = ids + d1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                jj = st.IndexOf("¢")
                d1 = Strings.Left(st, jj)
                s4 = ""
                For fg = 1 To d1.Length + 2
                    s4 = s4 + " "
                Next
                st = st.Remove(0, jj) + s4
                g.DrawString(d1, fonttype1, Brushes.Black, xx + idoy + 3, yy)
                idoy = idoy + d1.Length * 16
                ids = ids + d1.Length
                g.DrawArc(pen1b, xx + idoy - d1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Strings.Left(st, 1) = "Æ" Then '正負の符号
                g.DrawString("+", fonttype1, Brushes.Black, xx + idoy + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + idoy + 3, yy + 8)
                idoy = idoy + 17
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + idoy + 3, yy)
                idoy = idoy + 12
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + idoy + 3, yy - 12)
                idoy = idoy + 12
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + idoy + 3, yy - 12)
                idoy = idoy + 12
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                jj = st.IndexOf("/")
                d1 = Strings.Left(st, jj)
                st = st.Remove(0, jj + 1) + "                   　  "
                jj = st.IndexOf("#")
                d2 = Strings.Left(st, jj)
                st = st.Remove(0, jj) + "                    　 "
                idoy = idoy + 2
                If d1 = "0" Then
                    g.DrawString("0", fonttype1, Brushes.Black, xx + idoy, yy)
                    idoy = idoy + 15
                    ids = ids + 1
                ElseIf d2 = "1" Then
                    g.DrawString(d1, fonttype1, Brushes.Black, xx + idoy, yy)
                    idoy = idoy + d1.Length * 15
                    ids = ids + d1.ToString.Length
                Else
                    ' When the denominator is longer, the numerator is shifted right by d3, 7 px
                    ' per extra denominator character, which is half of the 14 px pitch. For
                    ' "#1/12#", d3 = 7.
                    If d1.ToString.Length < d2.ToString.Length Then
                        d3 = (d2.ToString.Length - d1.ToString.Length) * 7
                        idox = xx + idoy + 5
                        jj = 0
                        BKO = 0
                        bko2 = 0
                        id2 = 0
                        bko3 = 0
                        For ss = 0 To d1.Length - 1
                            ' A "√" in the numerator stores in s1 the x after the root sign and in
                            ' s3 the count of characters from the root to the numerator's end.
                            ' These size the overline drawn after the loop at 15 px per character,
                            ' less 7.
                            If d1.Substring(ss, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, idox + d3, yy - 12)
                                BKO = idox + 15 + 5
                                idox = idox + 15 + 2
                                jj = 6
                                id2 = 2
                                s1 = idox
                                s3 = d1.Length - d1.IndexOf("√")
                            ElseIf d1.Substring(ss, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, idox + d3, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, idox + d3, yy - 4)
                                idox = idox + 14
                            ElseIf d1.Substring(ss, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, idox + d3 + 4, yy - 12)
                                idox = idox + 10
                            ElseIf d1.Substring(ss, 1) >= "a" And d1.Substring(ss, 1) <= "z" Then
                                g.DrawString(d1.Substring(ss, 1), fonttype3, Brushes.Black, idox + d3, yy - 12 - 5 + 2)
                                idox = idox + 14
                            Else
                                g.DrawString(d1.Substring(ss, 1), fonttype1, Brushes.Black, idox + d3, yy - 12)
                                idox = idox + 14
                            End If
                            If jj = 6 Then
                                If d1.Substring(ss, 1) = "+" Or d1.Substring(ss, 1) = "-" Then
                                    bko3 = idox + 5 - 14
                                End If
                            End If

                        Next
                        If d1.IndexOf("√") >= 0 Then
                            g.DrawLine(pen1b, s1 + d3, yy - 11, s1 + d3 + 15 * s3 - 7, yy - 11)
                        End If

                        ' Denominator characters sit on a fixed 15 px pitch. "ß" and "á" draw a
                        ' "√" with a 10 px or 25 px overline and set sita, which lowers every
                        ' later ordinary denominator character by 4 px. sita stays set after this
                        ' fraction until a "Ý" clears it.
                        For ss = 0 To d2.Length - 1
                            If d2.Substring(ss, 1) >= "a" And d2.Substring(ss, 1) <= "z" Then
                                g.DrawString(d2.Substring(ss, 1), fonttype3, Brushes.Black, xx + idoy + 5 + 15 * ss, 23 + yy - 12 - 5 + 2)
                            Else
                                If d2.Substring(ss, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, xx + idoy + 5 + 15 * ss, 23 + yy - 12 + 2)
                                Else
                                    If d2.Substring(ss, 1) = "ß" Then
                                        g.DrawString("√", fonttype1, Brushes.Black, xx + idoy + 5 + 15 * ss, 23 + yy - 8)
                                        sita = True
                                        g.DrawLine(pen1b, xx + idoy + 15 + 15 * (ss + 1), 25 + yy - 9, xx + idoy + 15 + 15 * (ss + 1) + 10, 25 + yy - 9)
                                    Else
                                        If d2.Substring(ss, 1) = "á" Then
                                            g.DrawString("√", fonttype1, Brushes.Black, xx + idoy + 5 + 15 * ss, 23 + yy - 8)
                                            sita = True
                                            g.DrawLine(pen1b, xx + idoy + 15 + 15 * (ss + 1), 25 + yy - 9, xx + idoy + 15 + 15 * (ss + 1) + 25, 25 + yy - 9)
                                        Else
                                            If sita = False Then
                                                g.DrawString(d2.Substring(ss, 1), fonttype1, Brushes.Black, xx + idoy + 5 + 15 * ss, 23 + yy - 12)
                                                g.DrawString(d2.Substring(ss, 1), fonttype1, Brushes.Black, xx + idoy + 5 + 15 * ss, 23 + yy - 12)
                                            Else
                                                g.DrawString(d2.Substring(ss, 1), fonttype1, Brushes.Black, xx + idoy + 5 + 15 * ss, 23 + yy - 8)
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        Next
                        ' Here the bar and advance come from the denominator: d2i = 13 px per
                        ' character plus 5. For a 3-character denominator, d2i = 44, the bar runs
                        ' from idoy+5 to idoy+57 and idoy advances 56; ids grows by the
                        ' denominator length plus 1.
                        d2i = d2.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + idoy + 5, 25 + yy - 12, xx + idoy + d2i + 13, 25 + yy - 12)
                        idoy = idoy + d2i + 7 + 5
                        ids = ids + d2.ToString.Length + 1
                    Else
                        ' When the numerator is at least as long, the denominator is shifted right
                        ' by d3, 7 px per extra numerator character, plus id2, which is 2 when the
                        ' numerator holds a root.
                        d3 = (d1.ToString.Length - d2.ToString.Length) * 7
                        idox = xx + idoy + 5
                        jj = 0
                        BKO = 0
                        bko2 = 0
                        id2 = 0
                        bko3 = 0
                        For ss = 0 To d1.Length - 1
                            ' BKO fixes where the root's overline starts, 20 px right of the x
                            ' where the root sign is drawn. Setting jj to 6 later widens both the
                            ' bar and the advance by 6 px.
                            If d1.Substring(ss, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, idox, yy - 12)
                                BKO = idox + 15 + 5
                                idox = idox + 15 + 2
                                jj = 6
                                id2 = 2
                            ElseIf d1.Substring(ss, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, idox, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, idox, yy - 4)
                                idox = idox + 14
                            ElseIf d1.Substring(ss, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, idox + 4, yy - 12)
                                idox = idox + 10
                            ElseIf d1.Substring(ss, 1) >= "a" And d1.Substring(ss, 1) <= "z" Then
                                g.DrawString(d1.Substring(ss, 1), fonttype3, Brushes.Black, idox, yy - 12 - 5)
                                idox = idox + 14
                            Else
                                g.DrawString(d1.Substring(ss, 1), fonttype1, Brushes.Black, idox, yy - 12)
                                idox = idox + 14
                            End If
                            ' After a root, bko3 tracks a point 5 px into the most recent "+" or
                            ' "-", so the overline can stop before that sign.
                            If jj = 6 Then
                                If d1.Substring(ss, 1) = "+" Or d1.Substring(ss, 1) = "-" Then
                                    bko3 = idox + 5 - 14
                                End If
                            End If
                        Next
                        ' The overline runs from BKO to 5 px past the numerator's end (bko2), or
                        ' stops at bko3 when a sign followed the root. For "√3+1", the "+" is
                        ' drawn at 31 px from the start and the line runs from 20 to 36 px,
                        ' leaving "+1" uncovered.
                        If jj = 6 Then
                            bko2 = idox + 5
                            If bko2 > bko3 And bko3 > 0 Then
                                g.DrawLine(pen1b, BKO, yy - 11, bko3, yy - 11)
                            Else
                                g.DrawLine(pen1b, BKO, yy - 11, bko2, yy - 11)
                            End If
                        End If

                        ' Same denominator symbols as the other branch, each shifted by d3 + id2.
                        For ss = 0 To d2.Length - 1
                            If d2.Substring(ss, 1) >= "a" And d2.Substring(ss, 1) <= "z" Then
                                g.DrawString(d2.Substring(ss, 1), fonttype3, Brushes.Black, xx + idoy + 5 + d3 + id2 + 15 * ss, 23 + yy - 12 - 5 + 2)
                            Else
                                If d2.Substring(ss, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, xx + idoy + 5 + d3 + id2 + 15 * ss, 23 + yy - 12 + 2)
                                Else
                                    If d2.Substring(ss, 1) = "ß" Then
                                        g.DrawString("√", fonttype1, Brushes.Black, xx + idoy + 5 + d3 + id2 + 15 * ss, 23 + yy - 8)
                                        sita = True
                                        g.DrawLine(pen1b, xx + idoy + 15 + d3 + id2 + 15 * (ss + 1), 25 + yy - 9, xx + idoy + 15 + d3 + id2 + 15 * (ss + 1) + 10, 25 + yy - 9)
                                    Else
                                        If d2.Substring(ss, 1) = "á" Then
                                            g.DrawString("√", fonttype1, Brushes.Black, xx + idoy + 5 + d3 + id2 + 15 * ss, 23 + yy - 8)
                                            sita = True
                                            g.DrawLine(pen1b, xx + idoy + 15 + d3 + id2 + 15 * (ss + 1), 25 + yy - 9, xx + idoy + 15 + d3 + id2 + 15 * (ss + 1) + 25, 25 + yy - 9)

                                        Else
                                            If sita = False Then
                                                g.DrawString(d2.Substring(ss, 1), fonttype1, Brushes.Black, xx + idoy + 5 + d3 + id2 + 15 * ss, 23 + yy - 12)
                                            Else
                                                g.DrawString(d2.Substring(ss, 1), fonttype1, Brushes.Black, xx + idoy + 5 + d3 + id2 + 15 * ss, 23 + yy - 12 + 4)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        ' Here the bar follows the numerator: d2i = 14 px per numerator character
                        ' plus 5. The bar ends at idoy+d2i+7+jj and idoy advances d2i+7+jj. For
                        ' numerator "√3", d2i = 33 and jj = 6, so idoy advances 46.
                        d2i = d1.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + idoy + 5, 25 + yy - 12, xx + idoy + d2i + 7 + jj, 25 + yy - 12)
                        idoy = idoy + d2i + 7 + 5 + jj - 5
                        ids = ids + d1.ToString.Length + 1
                    End If
                End If
            Else
                g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + idoy, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    idoy = idoy + 14
                    ids = ids + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        idoy = idoy + 12
                    Else
                        idoy = idoy + 28
                    End If
                    ids = ids + 2
                End If
            End If
            ' Wrap check: with su = 45, the line wraps after 90 half-width units (45 wide or 90
            ' narrow characters) or once the x offset passes 1215 px. With su = 0, ids >= 0 holds
            ' after every character.
            If ids >= (su * 2) Or idoy > 27 * su Then
                ' A following "。", "，", "," or "｡" is drawn at the end of this line instead of
                ' starting the next one. One space is appended to keep the length, the current
                ' character is removed here, and the removal below then takes the punctuation.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + idoy, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                jj = idoy
                ids = 0
                yy = yy + gyoukan
                idoy = 0
            End If
            ' Consumes the character handled in this pass; for group markers, this is the closing
            ' mark left at the front.
            st = st.Remove(0, 1)
        Next
        mapg.Dispose()
        map.Dispose()
    End Sub

    ''' <summary>
    ''' Typesets onto img3 through g3 with the same markers, advances, padding and wrapping as
    ''' gyou2. It has no "Þ"/"Ý" switch and no "ß"/"á" roots in denominators, so ordinary
    ''' denominator characters always sit at yy+11. Lowercase letters here are the characters "a"
    ''' through "z".
    ''' </summary>
    Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim map = New Bitmap(50, 100)
        Dim mapg = Graphics.FromImage(map)
        Dim gyoukan As Integer
        Dim idox As Integer
        Dim idoy As Integer
        Dim ids As Integer
        Dim jj As Integer
        Dim d1 As String
        Dim d2 As String
        Dim d3 As Integer
        Dim bko As Integer
        Dim bko2 As Integer
        Dim bko3 As Integer
        Dim id2 As Integer
        Dim d2i As Integer
        Dim s1 As Integer
        Dim s3 As Integer
        Dim s4 As String
        Dim s5 As String

        gyoukan = 40

        yy = 12 + yy

        idoy = 0
        ids = 0
        For bt = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + idoy, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    idoy = idoy + 22
                Else
                    idoy = idoy + 15
                End If
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + idoy + 3, yy)
                idoy = idoy + 12
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                mapg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                mapg.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(map, xx + idoy + 5, yy - 12, 50, 200)
                idoy = idoy + 11
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                mapg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                mapg.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(map, xx + idoy + 3, yy - 12, 50, 200)
                idoy = idoy + 14 - 5 + 3
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then 'kakko
                mapg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                mapg.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(map, xx + idoy + 5, yy - 12, 50, 200)
                idoy = idoy + 11
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                mapg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                mapg.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(map, xx + idoy + 3, yy - 12, 50, 200)
                idoy = idoy + 14 - 5 + 3
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' As in gyou2, the root body is cut out and st is padded so the fixed loop count
                ' keeps finding characters.
                st = st.Remove(0, 1) + "   "
                jj = st.IndexOf("&")
                d1 = Strings.Left(st, jj)
                s4 = ""
                For fg = 1 To d1.Length + 2
                    s4 = s4 + " "
                Next
                st = st.Remove(0, jj) + s4
                g3.DrawString("√", fnt, Brushes.Black, xx + idoy + 3, yy)
                idoy = idoy + 19
                ids = ids + 1
                s5 = d1
                For bt2 = 1 To d1.Length
                    If Strings.Left(s5, 1) >= "a" And Strings.Left(s5, bt) < "{" Then
                        g3.DrawString(Strings.Left(s5, 1), fntcc, Brushes.Black, xx + idoy, yy - 6 + 3)
                        If Strings.Left(s5, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            idoy = idoy + 18
                        Else
                            idoy = idoy + 18
                        End If
                        ids = ids + 1
                    ElseIf Strings.Left(s5, 1) = "^" Then
                        g3.DrawString("2", fntt, Brushes.Black, xx + idoy, yy)
                        idoy = idoy + 10
                        ids = ids + 1
                    ElseIf Strings.Left(s5, 1) >= "'" And Strings.Left(s5, 1) < ":" Then
                        g3.DrawString(Strings.Left(s5, 1), fnt, Brushes.Black, xx + idoy, yy - 6 + 7)
                        idoy = idoy + 15
                        ids = ids + 1
                    Else
                        g3.DrawString(Strings.Left(s5, 1), fnt, Brushes.Black, xx + idoy, yy - 6 + 7)
                        idoy = idoy + 23
                        ids = ids + 1
                    End If
                    s5 = s5.Remove(0, 1)
                Next
                g3.DrawLine(pen1b, xx + idoy - d1.Length * 16 + 10, yy + 1, xx + idoy + 5, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                jj = st.IndexOf("@")
                d1 = Strings.Left(st, jj)
                s4 = ""
                For fg = 1 To d1.Length + 2
                    s4 = s4 + " "
                Next
                st = st.Remove(0, jj) + s4
                g3.DrawString(d1, fonttype1, Brushes.Black, xx + idoy + 3, yy)
                idoy = idoy + d1.Length * 16
                ids = ids + d1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                jj = st.IndexOf("¢")
                d1 = Strings.Left(st, jj)
                s4 = ""
                For fg = 1 To d1.Length + 2
                    s4 = s4 + " "
                Next
                st = st.Remove(0, jj) + s4
                g3.DrawString(d1, fonttype1, Brushes.Black, xx + idoy + 3, yy)
                idoy = idoy + d1.Length * 16
                ids = ids + d1.Length
                g3.DrawArc(pen1b, xx + idoy - d1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Strings.Left(st, 1) = "Æ" Then '正負の符号
                g3.DrawString("+", fonttype1, Brushes.Black, xx + idoy + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + idoy + 3, yy + 8)
                idoy = idoy + 17
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + idoy + 3, yy)
                idoy = idoy + 12
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + idoy + 3, yy - 12)
                idoy = idoy + 12
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + idoy + 3, yy - 12)
                idoy = idoy + 12
                ids = ids + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' Fraction group: parsing, the "0" and "1" shortcuts and the stacked layout follow
                ' gyou2.
                st = st.Remove(0, 1) + "  "
                jj = st.IndexOf("/")
                d1 = Strings.Left(st, jj)
                st = st.Remove(0, jj + 1) + "                   　  "
                jj = st.IndexOf("#")
                d2 = Strings.Left(st, jj)
                st = st.Remove(0, jj) + "                    　 "
                idoy = idoy + 2
                If d1 = "0" Then
                    g3.DrawString("0", fonttype1, Brushes.Black, xx + idoy, yy)
                    idoy = idoy + 15
                    ids = ids + 1
                ElseIf d2 = "1" Then
                    g3.DrawString(d1, fonttype1, Brushes.Black, xx + idoy, yy)
                    idoy = idoy + d1.Length * 15
                    ids = ids + d1.ToString.Length
                Else
                    If d1.ToString.Length < d2.ToString.Length Then
                        d3 = (d2.ToString.Length - d1.ToString.Length) * 7
                        idox = xx + idoy + 5
                        jj = 0
                        BKO = 0
                        bko2 = 0
                        id2 = 0
                        bko3 = 0
                        For ss = 0 To d1.Length - 1
                            If d1.Substring(ss, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, idox + d3, yy - 12)
                                BKO = idox + 15 + 5
                                idox = idox + 15 + 2
                                jj = 6
                                id2 = 2
                                s1 = idox
                                s3 = d1.Length - d1.IndexOf("√")
                            ElseIf d1.Substring(ss, 1) = "Æ" Then
                                g3.DrawString("+", fonttype1, Brushes.Black, idox + d3, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, idox + d3, yy - 4)
                                idox = idox + 14
                            ElseIf d1.Substring(ss, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, idox + d3 + 4, yy - 12)
                                idox = idox + 10
                            ElseIf d1.Substring(ss, 1) >= "a" And d1.Substring(ss, 1) <= "z" Then
                                g3.DrawString(d1.Substring(ss, 1), fonttype3, Brushes.Black, idox + d3, yy - 12 - 5 + 2)
                                idox = idox + 14
                            Else
                                g3.DrawString(d1.Substring(ss, 1), fonttype1, Brushes.Black, idox + d3, yy - 12)
                                idox = idox + 14
                            End If
                            If jj = 6 Then
                                If d1.Substring(ss, 1) = "+" Or d1.Substring(ss, 1) = "-" Then
                                    bko3 = idox + 5 - 14
                                End If
                            End If

                        Next
                        If d1.IndexOf("√") >= 0 Then
                            g3.DrawLine(pen1b, s1 + d3, yy - 11, s1 + d3 + 15 * s3 - 7, yy - 11)
                        End If

                        For ss = 0 To d2.Length - 1
                            If d2.Substring(ss, 1) >= "a" And d2.Substring(ss, 1) <= "z" Then
                                g3.DrawString(d2.Substring(ss, 1), fonttype3, Brushes.Black, xx + idoy + 5 + 15 * ss, 23 + yy - 12 - 5 + 2)
                            Else
                                If d2.Substring(ss, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, xx + idoy + 5 + 15 * ss, 23 + yy - 12 + 2)
                                Else
                                    g3.DrawString(d2.Substring(ss, 1), fonttype1, Brushes.Black, xx + idoy + 5 + 15 * ss, 23 + yy - 12)
                                End If
                            End If

                        Next
                        d2i = d2.ToString.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + idoy + 5, 25 + yy - 12, xx + idoy + d2i + 13, 25 + yy - 12)
                        idoy = idoy + d2i + 7 + 5
                        ids = ids + d2.ToString.Length + 1
                    Else
                        d3 = (d1.ToString.Length - d2.ToString.Length) * 7
                        idox = xx + idoy + 5
                        jj = 0
                        BKO = 0
                        bko2 = 0
                        id2 = 0
                        bko3 = 0
                        For ss = 0 To d1.Length - 1
                            If d1.Substring(ss, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, idox, yy - 12)
                                BKO = idox + 15 + 5
                                idox = idox + 15 + 2
                                jj = 6
                                id2 = 2
                            ElseIf d1.Substring(ss, 1) = "Æ" Then
                                g3.DrawString("+", fonttype1, Brushes.Black, idox, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, idox, yy - 4)
                                idox = idox + 14
                            ElseIf d1.Substring(ss, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, idox + 4, yy - 12)
                                idox = idox + 10
                            ElseIf d1.Substring(ss, 1) >= "a" And d1.Substring(ss, 1) <= "z" Then
                                g3.DrawString(d1.Substring(ss, 1), fonttype3, Brushes.Black, idox, yy - 12 - 5 + 2)
                                idox = idox + 14
                            Else
                                g3.DrawString(d1.Substring(ss, 1), fonttype1, Brushes.Black, idox, yy - 12)
                                idox = idox + 14
                            End If
                            If jj = 6 Then
                                If d1.Substring(ss, 1) = "+" Or d1.Substring(ss, 1) = "-" Then
                                    bko3 = idox + 5 - 14
                                End If
                            End If
                        Next
                        If jj = 6 Then
                            bko2 = idox + 5
                            If bko2 > bko3 And bko3 > 0 Then
                                g3.DrawLine(pen1b, BKO, yy - 11, bko3, yy - 11)
                            Else
                                g3.DrawLine(pen1b, BKO, yy - 11, bko2, yy - 11)
                            End If
                        End If

                        For ss = 0 To d2.Length - 1
                            If d2.Substring(ss, 1) >= "a" And d2.Substring(ss, 1) <= "z" Then
                                g3.DrawString(d2.Substring(ss, 1), fonttype3, Brushes.Black, xx + idoy + 5 + d3 + id2 + 15 * ss, 23 + yy - 12 - 5 + 2)
                            Else
                                If d2.Substring(ss, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, xx + idoy + 5 + d3 + id2 + 15 * ss, 23 + yy - 12 + 2)
                                Else
                                    g3.DrawString(d2.Substring(ss, 1), fonttype1, Brushes.Black, xx + idoy + 5 + d3 + id2 + 15 * ss, 23 + yy - 12)
                                End If
                            End If
                        Next
                        d2i = d1.ToString.Length * 14 + 5
                        g3.DrawLine(pen1b, xx + idoy + 5, 25 + yy - 12, xx + idoy + d2i + 7 + jj, 25 + yy - 12)
                        idoy = idoy + d2i + 7 + 5 + jj - 5
                        ids = ids + d1.ToString.Length + 1
                    End If
                End If
            Else
                g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + idoy, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    idoy = idoy + 14
                    ids = ids + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        idoy = idoy + 12
                    Else
                        idoy = idoy + 28
                    End If
                    ids = ids + 2
                End If
            End If
            ' Same wrap rule as gyou2: twice su half-width units or more than 27 px per su, with
            ' trailing punctuation kept on the current line.
            If ids >= (su * 2) Or idoy > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + idoy, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                jj = idoy
                ids = 0
                yy = yy + gyoukan
                idoy = 0
            End If
            st = st.Remove(0, 1)
        Next
        mapg.Dispose()
        map.Dispose()
    End Sub
    ''' <summary>
    ''' Asks before copying. SetDataObject with True keeps the image on the clipboard after the
    ''' application exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？",
                                                 "",
                                                 MessageBoxButtons.YesNo,
                    MessageBoxIcon.Information)
        If result = DialogResult.Yes Then
            With PictureBox1
                If Not .Image Is Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub
    ''' <summary>
    ''' Builds the page: chooses fonts, copies Form81's data, then draws each problem's picture and
    ''' text into img, and finally fills the preview.
    ''' </summary>
    Private Sub Form83_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Form81.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If

        ' A new Bitmap starts fully transparent, so the page is painted white first for the
        ' preview and the print.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        Dim ichi As Integer
        Dim ichiy As Integer

        ' Only slots 1 to 100 are copied; the three problems read slots 1 to 60.
        For ix = 1 To 100
            mondai(ix) = Form81.mondai(ix)
            moniti(ix) = Form81.moniti(ix)
            monstkota(ix) = Form81.monstkota(ix)
            monkotas(ix) = Form81.monkotas(ix)
        Next
        ' Problem i occupies a 645 px band starting at ichiy, with its picture taken from
        ' Form81.g4can1, g4can2 or g4can3.
        For i = 1 To 3
            Select Case i
                Case 1
                    ichi = 0
                    ichiy = 0
                    pic = Form81.g4can1
                Case 2
                    ichi = 0
                    ichiy = 645
                    pic = Form81.g4can2
                Case 3
                    ichi = 0
                    ichiy = 1290
                    pic = Form81.g4can3
            End Select
            ' The picture is drawn only when its x or y slot is nonzero, so a picture placed at
            ' exactly (0, 0) is skipped. For problem 2 the slots are 37 (side), 38 (x) and 39 (y).
            ' A nonzero side draws it as a square of that size; otherwise it is drawn without an
            ' explicit size.
            If moniti(18 + ((i - 1) * 20)) <> 0 Or moniti(19 + ((i - 1) * 20)) <> 0 Then
                If moniti(17 + ((i - 1) * 20)) <> 0 Then
                    g.DrawImage(pic, moniti(18 + ((i - 1) * 20)) + ichi, moniti(19 + ((i - 1) * 20)) + ichiy, moniti(17 + ((i - 1) * 20)), moniti(17 + ((i - 1) * 20)))

                Else
                    g.DrawImage(pic, moniti(18 + ((i - 1) * 20)) + ichi, moniti(19 + ((i - 1) * 20)) + ichiy)

                End If
            End If
            ' Problem number such as "2." at the band's left edge, typeset with a wrap length of
            ' 5.
            gyou2(0 + ichi, moniti(1 + ((i - 1) * 20)) + ichiy, i.ToString + ".", 5)
            ' Form81.RadioButton40 chooses the lead text: either slot 1 drawn at slot 1's y, or
            ' slot 20 drawn at the top of the band.
            If Form81.RadioButton40.Checked = True Then
                If mondai(1 + ((i - 1) * 20)) <> "" Then
                    gyou2(20 + ichi, moniti(1 + ((i - 1) * 20)) + ichiy, mondai(1 + ((i - 1) * 20)), 45)
                End If
                For ii = 2 To 19
                    If monstkota(ii + ((i - 1) * 20)) <> "" Then
                        If moniti(18 + ((i - 1) * 20)) <> 0 Or moniti(19 + ((i - 1) * 20)) <> 0 Then
                            gyou2(20 + ichi, moniti(ii + ((i - 1) * 20)) + ichiy, monstkota(ii + ((i - 1) * 20)), moniti(20 + ((i - 1) * 20)))
                        Else
                            If monstkota(ii + ((i - 1) * 20)) <> "" Then
                                gyou2(20 + ichi, moniti(ii + ((i - 1) * 20)) + ichiy, monstkota(ii + ((i - 1) * 20)), 45)
                            End If
                        End If
                    End If
                Next
            Else
                If mondai(20 + ((i - 1) * 20)) <> "" Then
                    gyou2(20 + ichi, 0 + ichiy, mondai(20 + ((i - 1) * 20)), 45)
                End If
                ' Same line loop as the other lead-text option.
                For ii = 2 To 19
                    If monstkota(ii + ((i - 1) * 20)) <> "" Then
                        If moniti(18 + ((i - 1) * 20)) <> 0 Or moniti(19 + ((i - 1) * 20)) <> 0 Then
                            gyou2(20 + ichi, moniti(ii + ((i - 1) * 20)) + ichiy, monstkota(ii + ((i - 1) * 20)), moniti(20 + ((i - 1) * 20)))
                        Else
                            If monstkota(ii + ((i - 1) * 20)) <> "" Then
                                gyou2(20 + ichi, moniti(ii + ((i - 1) * 20)) + ichiy, monstkota(ii + ((i - 1) * 20)), 45)
                            End If
                        End If
                    End If
                Next

            End If
        Next
        ' Scales the full page into the 610 x 908 preview, which PictureBox1 then shows.
        gc.DrawImage(img, 0, 0, 610, 908)
        PictureBox1.Image = canvas
    End Sub
End Class
