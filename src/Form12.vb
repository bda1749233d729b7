' Lays out three numbered blocks of math problems on a 1300×1935 page bitmap and shows the result
' in PictureBox1, from which it can be printed or copied to the clipboard. On load the form picks
' a bold or a regular font set from Form11's RadioButton1 and copies the problem strings and their
' vertical positions from Form11. It then calls gyou2 for each 645-pixel-tall block. gyou2 reads a
' string that carries single-character markers for fractions, roots, superscripts and tall
' brackets, draws it one character at a time onto the page, and wraps lines by a character-count
' or pixel budget. gyou23 and kakko repeat that drawing on the smaller img3 canvas, and gkakko
' draws on the page. The fonttype fields must be set by Form12_Load before either layout routine
' runs.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Public Class Form12

#Region "フォント定義"
    Private memoryImage As Bitmap
    '描画先とするImageオブジェクトを作成する
    Public canvas As New Bitmap(1300, 1935)
    'ImageオブジェクトのGraphicsオブジェクトを作成する
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' img is the page that Form12_Load fills, gyou2 and gkakko draw on, and PictureBox1 finally
    ''' shows. Its height of 1935 is exactly three blocks of 645 pixels.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' img3 is the target of kakko and gyou23. Anything they draw outside its 300×600 area is
    ''' clipped.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)

    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    'フォント設定
    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Italic Or FontStyle.Bold)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12) '20190825

    Dim fnttb As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold) '20190825
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)

    '線設定
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)


#End Region

    Dim rnd As New System.Random
    ''' <summary>
    ''' The arrays are filled from Form11 for indices 1 to 100 in Form12_Load, so index 0 stays
    ''' unused. mondai holds the markup strings for gyou2, and moniti holds each slot's y offset
    ''' inside its block.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String

    Public mondai(120) As String
    Public monstkota(100) As String
    Public monnum As Integer

    '解説文フォント大小判定
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font


#Region "文字列処理関数"
    ''' <summary>
    ''' Counts the bytes in Shift_JIS. A half-width character gives 1 and a full-width character
    ''' gives 2, so comparing this value with the string length tells the two apart.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)

    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when it is shorter. A negative
    ''' iLength passes the test and then makes Substring throw.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If

    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when it is shorter. A negative
    ''' iLength makes Substring throw.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If

    End Function

    ''' <summary>
    ''' Prints the current PictureBox1 image. Both dialogs are bound to the same PrintDocument, so
    ''' the choices made in them reach pd_PrintPage.
    ''' </summary>
    Private Overloads Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '印刷


        Dim pd As New PrintDocument
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        Dim dlg As New PrintDialog
        dlg.Document = pd


        Dim pgSetupDlg As New PageSetupDialog
        pgSetupDlg.Document = pd
        '余白を設定しておく
        pgSetupDlg.PageSettings.Margins.Top = 150
        pgSetupDlg.PageSettings.Margins.Bottom = 150
        pgSetupDlg.PageSettings.Margins.Right = 150
        pgSetupDlg.PageSettings.Margins.Left = 150
        'ダイアログを表示する
        If dlg.ShowDialog() = DialogResult.OK Then
            If pgSetupDlg.ShowDialog() = DialogResult.OK Then
                '印刷する
                pd.Print()
            End If
        End If
    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        '実際に印刷する

        '印刷するImageを取り出す

        '余白を考慮した印刷可能な領域を取得する

        Dim marginsEm As Rectangle = e.MarginBounds

        ' The image is stretched to fill the margin rectangle, so its aspect ratio follows the
        ' paper and margins, not the bitmap. Everything goes on a single page.
        e.Graphics.DrawImage(PictureBox1.Image, marginsEm)
        e.HasMorePages = False

    End Sub
#End Region

    ''' <summary>
    ''' Draws a tall "{" onto img3. The glyph is rendered into a 30×60 white tile, which is then
    ''' stretched to 30 pixels wide by bai pixels high. bai is therefore the brace height on the
    ''' target, and the white tile covers whatever was there.
    ''' </summary>
    Public Sub kakko(xx As Integer, yy As Integer, bai As Integer)

        Dim img2 As New Bitmap(30, 60)
        Dim g2 As Graphics = Graphics.FromImage(img2)
        g2.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g2.DrawString("{", fntc, Brushes.Black, 0, 0)
        ' The offsets of −10 and −13 line the glyph tile up with a text position given as (xx,
        ' yy).
        g3.DrawImage(img2, xx - 10, yy - 13, 30, bai)
        g2.Dispose()
        img2.Dispose()
    End Sub

    ''' <summary>
    ''' Does the same as kakko, but stretches the tile onto the page bitmap through g.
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
    ''' Draws the marked-up string st onto the page, starting at (xx, yy). su is the line budget: a
    ''' line wraps once y reaches 2*su half-width units or tx passes 27*su pixels. For example, su =
    ''' 45 wraps at y ≥ 90 or tx &gt; 1215. tx is the pixel advance and y counts a half-width
    ''' character as 1 and a full-width one as 2. The local img2 and g2 hide the class fields of the
    ''' same name.
    ''' </summary>
    Public Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)

        Dim img2 As New Bitmap(50, 100)
        Dim g2 As Graphics = Graphics.FromImage(img2)
        Dim allover As Boolean = False

        Dim x, y, lny, tx, tmpx As Integer

        ' Each wrapped line moves down 40 pixels. yy is pushed down 12 so that the upper row of a
        ' fraction, drawn at yy − 12, lands on the caller's y.
        lny = 40
        yy = 12 + yy
        tx = 0
        y = 0
        Dim bunsu As Integer
        Dim ky As Integer
        Dim idx, bunsp, kx, sx, togen, bunbaix As Integer
        Dim tmpbunsi, tmpbunbo As String
        Dim sp, sp2 As String
        ' The loop count is fixed from st's length at entry, and each pass consumes the first
        ' character of st. Multi-character constructs remove several characters in one pass and
        ' append spaces. Those spaces keep Remove(0, 1) from running past the end, and later
        ' passes draw them as blank advance.
        For i As Integer = 1 To st.Length
            '○文末以外の処理
            '分数でなく、数値以外の文字列を表示
            If Strings.Left(st, 1) = "Þ" Then
                allover = True
                GoTo continue1
            End If
            If Strings.Left(st, 1) = "Ý" Then
                allover = False
                GoTo continue1
            End If

            ' Lower-case Latin letters are drawn in fonttype3, 6 pixels higher than body text. m
            ' and w get a wider advance of 22 pixels, and other letters get 15.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + tx, yy - 6 + 2 + 0)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    tx = tx + 22
                Else
                    tx = tx + 15
                End If
                y = y + 1
                GoTo continue1
            End If
            ' ~, ¡ and ^ each draw a small digit (3, 4 or 2) in fonttype2 at the body-text top.
            ' The smaller font makes it sit raised like an exponent, and the advance is 12 pixels.
            If Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + tx + 3 + 0, yy + 0)
                tx = tx + 12
                y = y + 1
                GoTo continue1
            End If
            If Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, xx + tx + 3 + 0, yy + 0)
                tx = tx + 12
                y = y + 1
                GoTo continue1
            End If
            ' The bracket is drawn into a 50×100 white tile and stretched to 50×200, so it spans
            ' both rows of a fraction. The tile's white area paints over a 50×200 region of the
            ' page. The advance is only 11 pixels, so the next characters are drawn over the white
            ' right side of the tile.
            If Strings.Left(st, 1) = "Í" Then
                g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g2.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img2, xx + tx + 5, yy - 12, 50, 200)
                tx = tx + 11
                y = y + 1
                GoTo continue1
            End If
            If Strings.Left(st, 1) = "Ì" Then
                g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g2.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(img2, xx + tx + 3, yy - 12, 50, 200)
                tx = tx + (14 - 5 + 3)
                y = y + 1
                GoTo continue1
            End If
            If Strings.Left(st, 1) = "Ú" Then
                g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g2.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img2, xx + tx + 5, yy - 12, 50, 200)
                tx = tx + 11
                y = y + 1
                GoTo continue1
            End If
            If Strings.Left(st, 1) = "Ù" Then
                g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g2.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(img2, xx + tx + 3, yy - 12, 50, 200)
                tx = tx + (14 - 5 + 3)
                y = y + 1
                GoTo continue1
            End If


            If Strings.Left(st, 1) = "&" Then
                ' A root is written as &…&. The text between the pair is taken as one group. If
                ' the closing & is missing, IndexOf returns −1 and Strings.Left throws.
                st = st.Remove(0, 1) + "   "
                idx = st.IndexOf("&")
                sp = Strings.Left(st, idx)
                sp2 = ""
                ' One space is added for each character removed, plus two, so the string does not
                ' shrink before the loop ends.
                For j As Integer = 1 To sp.Length + 2
                    sp2 = sp2 & " "
                Next
                st = st.Remove(0, idx) + sp2

                g.DrawString("√", fonttype1, Brushes.Black, xx + tx + 3 + 0, yy + 0)
                g.DrawString(sp, fonttype1, Brushes.Black, xx + tx + 3 + 19, yy + 0)
                ' Worked example: with sp = "12" and tx = 0, the √ is drawn at xx+3 and "12" at
                ' xx+22. tx becomes 2*16+24 = 56, and the overline then runs from xx+24 to xx+56.
                tx = tx + (sp.Length) * 16 + 24


                y = y + sp.Length + 1

                g.DrawLine(pen1b, xx + tx - (sp.Length) * 16, yy + 1, xx + tx, yy + 1)
                GoTo continue1
            End If

            ' @…@ draws the enclosed text as one DrawString call with no marker handling inside
            ' it. It advances 16 pixels per character.
            If Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                idx = st.IndexOf("@")
                sp = Strings.Left(st, idx)
                sp2 = ""
                For j As Integer = 1 To sp.Length + 2
                    sp2 = sp2 & " "
                Next
                st = st.Remove(0, idx) + sp2

                g.DrawString(sp, fonttype1, Brushes.Black, xx + tx + 3 + 0, yy + 0)
                tx = tx + (sp.Length) * 16
                y = y + sp.Length

                GoTo continue1

            End If


            ' ¢…¢ draws the enclosed text like @…@ and adds a small arc above it.
            If Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                idx = st.IndexOf("¢")
                sp = Strings.Left(st, idx)
                sp2 = ""
                For j As Integer = 1 To sp.Length + 2
                    sp2 = sp2 & " "
                Next
                st = st.Remove(0, idx) + sp2

                g.DrawString(sp, fonttype1, Brushes.Black, xx + tx + 3 + 0, yy + 0)
                tx = tx + (sp.Length) * 16
                y = y + sp.Length
                ' The 24×10 ellipse box is placed near the centre of the group. Sweeping 170° from
                ' 185° traces the upper half, which gives an upward cap.
                g.DrawArc(pen1b, xx + tx - (sp.Length) * 8 - 8, yy - 2, 24, 10, 185, 170)
                GoTo continue1

            End If

            ' Æ stacks a "+" 2 pixels above the line and a "-" 8 pixels below it to form ±.
            If Strings.Left(st, 1) = "Æ" Then
                g.DrawString("+", fonttype1, Brushes.Black, xx + tx + 3 + 0, yy + 0 - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + tx + 3 + 0, yy + 8 + 0)
                tx = tx + 17
                y = y + 1
                GoTo continue1
            End If

            If Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + tx + 3 + 0, yy + 0)
                tx = tx + 12
                y = y + 1
                GoTo continue1
            End If
            ' Ò and Ó draw 2 and 3 twelve pixels higher than ^ and ~ do, which is the level of a
            ' fraction's upper row.
            If Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + tx + 3 + 0, yy - 12)
                tx = tx + 12
                y = y + 1
                GoTo continue1
            End If
            If Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + tx + 3 + 0, yy - 12)
                tx = tx + 12
                y = y + 1
                GoTo continue1
            End If
            '分数の処理
            If Strings.Left(st, 1) = "#" Then
                ' A fraction is written as #A/B#. A, the text before "/", goes into tmpbunbo and
                ' is drawn above the bar. B, the text after it, goes into tmpbunsi and is drawn
                ' below. A missing "/" or closing "#" makes Strings.Left throw.
                st = st.Remove(0, 1) + "  "
                idx = st.IndexOf("/")

                tmpbunbo = Strings.Left(st, idx)
                ' The padding includes a full-width space. If a later pass reaches it, it advances
                ' 28 pixels and 2 units of y.
                st = st.Remove(0, idx + 1) + "                   　  "


                idx = st.IndexOf("#")
                tmpbunsi = Strings.Left(st, idx)
                st = st.Remove(0, idx) + "                    　 "


                '分母の描画
                tx = tx + 2
                ' An upper part of "0" is drawn alone as an inline 0. A lower part of "1" draws
                ' the upper text inline with no bar, so #x/1# is shown as just x.
                If tmpbunbo = "0" Then
                    g.DrawString("0", fonttype1, Brushes.Black, xx + tx + 0, yy + 0)
                    tx = tx + 15
                    y = y + 1
                Else
                    '分子空白


                    If tmpbunsi = "1" Then
                        g.DrawString(tmpbunbo, fonttype1, Brushes.Black, xx + tx + 0, yy + 0)
                        tx = tx + tmpbunbo.Length * 15
                        y = y + tmpbunbo.ToString.Length
                    Else
                        '分母に分子を書く
                        '分子が中央にくるように場所を指定
                        If tmpbunbo.ToString.Length < tmpbunsi.ToString.Length Then
                            '分子のほうが長い場合
                            bunbaix = (tmpbunsi.ToString.Length - tmpbunbo.ToString.Length) * 7
                            ' When the upper part is shorter, it is shifted right by 7 pixels per
                            ' character of difference so it sits centred. For example, with an
                            ' upper part of "1" and a lower part of "12", bunbaix = 7.
                            tmpx = xx + tx + 5
                            togen = 0
                            ky = 0
                            sx = 0
                            bunsp = 0
                            For j As Integer = 0 To tmpbunbo.Length - 1
                                ' A √ in the upper part adds 17 pixels of advance. It records
                                ' where the overline starts (idx) and how many characters it
                                ' covers from the √ to the end (kx).
                                If (tmpbunbo.Substring(j, 1) = "√") Then
                                    g.DrawString("√", fonttype1, Brushes.Black, tmpx + bunbaix, yy - 12)
                                    sx = tmpx + 15 + 5
                                    tmpx = tmpx + 15 + 2
                                    ky = 6
                                    bunsp = 2

                                    idx = tmpx
                                    '開始座標
                                    kx = tmpbunbo.Length - tmpbunbo.IndexOf("√")
                                ElseIf (tmpbunbo.Substring(j, 1) = "Æ") Then
                                    g.DrawString("+", fonttype1, Brushes.Black, tmpx + bunbaix, yy - 14)
                                    g.DrawString("-", fonttype1, Brushes.Black, tmpx + bunbaix, yy - 4)
                                    tmpx = tmpx + 14
                                ElseIf (tmpbunbo.Substring(j, 1) = "^") Then
                                    g.DrawString("2", fonttype2, Brushes.Black, tmpx + bunbaix + 4, yy - 12)
                                    tmpx = tmpx + 10
                                Else
                                    If tmpbunbo.Substring(j, 1) >= "a" And tmpbunbo.Substring(j, 1) <= "z" Then
                                        g.DrawString(tmpbunbo.Substring(j, 1), fonttype3, Brushes.Black, tmpx + bunbaix, yy - 12 - 5 + 2)
                                    Else
                                        g.DrawString(tmpbunbo.Substring(j, 1), fonttype1, Brushes.Black, tmpx + bunbaix, yy - 12)
                                    End If
                                    tmpx = tmpx + 14
                                End If
                                'ぬきぬき文字の時用
                                If ky = 6 Then
                                    If tmpbunbo.Substring(j, 1) = "+" Or tmpbunbo.Substring(j, 1) = "-" Then
                                        togen = tmpx + 5 - 14
                                    End If
                                End If
                            Next
                            ' The overline is kx*15 − 7 pixels long and is drawn one pixel below
                            ' the upper row's top.
                            If tmpbunbo.IndexOf("√") >= 0 Then
                                g.DrawLine(pen1b, idx + bunbaix, yy - 12 + 1, idx + bunbaix + kx * 15 - 7, yy - 12 + 1)
                            End If
                            ' The lower row starts at xx+tx+5 and advances 15 pixels per
                            ' character. Letters, ^, and the ß and á root markers each get their
                            ' own handling.
                            For j As Integer = 0 To tmpbunsi.Length - 1
                                If tmpbunsi.Substring(j, 1) >= "a" And tmpbunsi.Substring(j, 1) <= "z" Then
                                    g.DrawString(tmpbunsi.Substring(j, 1), fonttype3, Brushes.Black, xx + tx + 5 + 15 * (j), 23 + yy - 12 - 5 + 2)
                                Else
                                    If tmpbunsi.Substring(j, 1) = "^" Then
                                        g.DrawString("2", fonttype2, Brushes.Black, xx + tx + 5 + 15 * (j), 23 + yy - 12 + 2)
                                    Else
                                        ' ß and á draw a √ and an overline of 10 or 25 pixels.
                                        ' They also set allover, which stays on for the rest of
                                        ' this call and lowers the plain characters that follow.
                                        If tmpbunsi.Substring(j, 1) = "ß" Then
                                            g.DrawString("√", fonttype1, Brushes.Black, xx + tx + 5 + (15) * (j), 23 + yy - 8)
                                            allover = True
                                            g.DrawLine(pen1b, xx + tx + 15 + (15) * (j + 1), 25 + yy - 9, xx + tx + 15 + (15) * (j + 1) + 10, 25 + yy - 9)
                                        Else
                                            If tmpbunsi.Substring(j, 1) = "á" Then
                                                g.DrawString("√", fonttype1, Brushes.Black, xx + tx + 5 + (15) * (j), 23 + yy - 8)
                                                allover = True
                                                g.DrawLine(pen1b, xx + tx + 15 + (15) * (j + 1), 25 + yy - 9, xx + tx + 15 + (15) * (j + 1) + 25, 25 + yy - 9)
                                            Else
                                                If allover = False Then
                                                    g.DrawString(tmpbunsi.Substring(j, 1), fonttype1, Brushes.Black, xx + tx + 5 + 15 * (j), 23 + yy - 12)
                                                    g.DrawString(tmpbunsi.Substring(j, 1), fonttype1, Brushes.Black, xx + tx + 5 + 15 * (j), 23 + yy - 12)
                                                Else
                                                    g.DrawString(tmpbunsi.Substring(j, 1), fonttype1, Brushes.Black, xx + tx + 5 + 15 * (j), 23 + yy - 8)
                                                End If
                                            End If
                                        End If

                                    End If
                                End If
                            Next
                            ' The bar length depends on the lower part. With a lower part of "12",
                            ' bunsu = 31, the bar runs from xx+tx+5 to xx+tx+44, and tx advances
                            ' by 43.
                            bunsu = tmpbunsi.ToString.Length * 13 + 5
                            g.DrawLine(pen1b, xx + tx + 5, 25 + yy - 12, xx + tx + bunsu + 13, 25 + yy - 12)
                            tx = tx + bunsu + 7 + 5
                            y = y + tmpbunsi.ToString.Length + 1

                        Else
                            '分子のほうが短い場合
                            bunbaix = (tmpbunbo.ToString.Length - tmpbunsi.ToString.Length) * 7
                            ' When the upper part is at least as long, it is drawn unshifted and
                            ' the lower part is centred instead, using bunbaix plus bunsp. bunsp
                            ' adds 2 pixels when the upper part holds a √.
                            tmpx = xx + tx + 5
                            togen = 0
                            ky = 0
                            sx = 0
                            bunsp = 0
                            For j As Integer = 0 To tmpbunbo.Length - 1
                                If (tmpbunbo.Substring(j, 1) = "√") Then
                                    g.DrawString("√", fonttype1, Brushes.Black, tmpx, yy - 12)
                                    sx = tmpx + 15 + 5

                                    tmpx = tmpx + 15 + 2
                                    ky = 6
                                    bunsp = 2
                                ElseIf (tmpbunbo.Substring(j, 1) = "Æ") Then
                                    g.DrawString("+", fonttype1, Brushes.Black, tmpx, yy - 14)
                                    g.DrawString("-", fonttype1, Brushes.Black, tmpx, yy - 4)
                                    tmpx = tmpx + 14


                                ElseIf (tmpbunbo.Substring(j, 1) = "^") Then
                                    g.DrawString("2", fonttype2, Brushes.Black, tmpx + 4, yy - 12)
                                    tmpx = tmpx + 10
                                Else
                                    If tmpbunbo.Substring(j, 1) >= "a" And tmpbunbo.Substring(j, 1) <= "z" Then
                                        g.DrawString(tmpbunbo.Substring(j, 1), fonttype3, Brushes.Black, tmpx, yy - 12 - 5)
                                    Else
                                        g.DrawString(tmpbunbo.Substring(j, 1), fonttype1, Brushes.Black, tmpx, yy - 12)
                                    End If
                                    tmpx = tmpx + 14
                                End If
                                'ぬきぬき文字の時用
                                If ky = 6 Then
                                    If tmpbunbo.Substring(j, 1) = "+" Or tmpbunbo.Substring(j, 1) = "-" Then
                                        ' A + or - seen after a √ records its x. The last such
                                        ' sign wins, and that value marks where the root's
                                        ' overline must stop.
                                        togen = tmpx + 5 - 14
                                    End If
                                End If
                            Next
                            ' Worked example: for an upper part of "√3+1" starting at X, sx =
                            ' X+20, togen = X+36 and idx = X+64. The overline runs from X+20 to
                            ' X+36 and covers only the 3.
                            If ky = 6 Then
                                idx = tmpx + 5
                                If idx > togen And togen > 0 Then
                                    g.DrawLine(pen1b, sx, yy - 12 + 1, togen, yy - 12 + 1)
                                Else
                                    g.DrawLine(pen1b, sx, yy - 12 + 1, idx, yy - 12 + 1)
                                End If

                            End If


                            For j As Integer = 0 To tmpbunsi.Length - 1
                                If tmpbunsi.Substring(j, 1) >= "a" And tmpbunsi.Substring(j, 1) <= "z" Then
                                    g.DrawString(tmpbunsi.Substring(j, 1), fonttype3, Brushes.Black, xx + tx + 5 + bunbaix + bunsp + (15) * (j), 23 + yy - 12 - 5 + 2)
                                Else
                                    If tmpbunsi.Substring(j, 1) = "^" Then
                                        g.DrawString("2", fonttype2, Brushes.Black, xx + tx + 5 + bunbaix + bunsp + (15) * (j), 23 + yy - 12 + 2)
                                    Else
                                        If tmpbunsi.Substring(j, 1) = "ß" Then
                                            g.DrawString("√", fonttype1, Brushes.Black, xx + tx + 5 + bunbaix + bunsp + (15) * (j), 23 + yy - 8)
                                            allover = True
                                            g.DrawLine(pen1b, xx + tx + 15 + bunbaix + bunsp + (15) * (j + 1), 25 + yy - 9, xx + tx + 15 + bunbaix + bunsp + (15) * (j + 1) + 10, 25 + yy - 9)
                                        Else
                                            If tmpbunsi.Substring(j, 1) = "á" Then
                                                g.DrawString("√", fonttype1, Brushes.Black, xx + tx + 5 + bunbaix + bunsp + (15) * (j), 23 + yy - 8)
                                                allover = True
                                                g.DrawLine(pen1b, xx + tx + 15 + bunbaix + bunsp + (15) * (j + 1), 25 + yy - 9, xx + tx + 15 + bunbaix + bunsp + (15) * (j + 1) + 25, 25 + yy - 9)
                                            Else
                                                If allover = False Then
                                                    g.DrawString(tmpbunsi.Substring(j, 1), fonttype1, Brushes.Black, xx + tx + 5 + bunbaix + bunsp + (15) * (j), 23 + yy - 12)
                                                Else
                                                    g.DrawString(tmpbunsi.Substring(j, 1), fonttype1, Brushes.Black, xx + tx + 5 + bunbaix + bunsp + (15) * (j), 23 + yy - 8)
                                                End If
                                            End If
                                        End If

                                    End If
                                End If
                            Next
                            ' The bar grows 14 pixels per upper character. ky adds 6 more when a
                            ' root is present. For example, with "12" over "3", bunsu = 33, the
                            ' bar ends at xx+tx+40 and tx advances by 40.
                            bunsu = tmpbunbo.ToString.Length * 14 + 5

                            g.DrawLine(pen1b, xx + tx + 5, 25 + yy - 12, xx + tx + bunsu + 7 + ky, 25 + yy - 12)
                            tx = tx + bunsu + 7 + 5 + ky - 5
                            y = y + tmpbunbo.ToString.Length + 1
                        End If


                    End If

                End If

                GoTo continue1
            Else

                ' Any other character is drawn as body text. A half-width character advances 14
                ' pixels and 1 unit of y. Wider characters advance 28 pixels and 2 units, except °
                ' which advances only 12 pixels but still adds 2 units.
                g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + tx + 0, yy + 0)

                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    tx = tx + 14
                    y = y + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        tx = tx + 12
                    Else
                        tx = tx + 28

                    End If
                    y = y + 2
                End If

            End If
continue1:

            ' The wrap test runs after every character, including the Þ and Ý switches that have
            ' no width.
            If y >= su * 2 Or tx > 27 * su Then
                ' If the character after the wrap point is a period or comma, it is drawn at the
                ' end of the current line so it does not start the next one. The current character
                ' is then removed here, and the general removal below drops the punctuation mark,
                ' with a space appended to keep the length.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + tx + 0, yy + 0)
                    st = st & " "
                    st = st.Remove(0, 1)

                End If


                x = tx
                y = 0
                ' The new line starts back at xx, 40 pixels lower, with both width counters
                ' cleared.
                yy = yy + lny
                tx = 0


            End If
            ' Drops the character just handled so that the next pass sees the following one at the
            ' front of st.
            st = st.Remove(0, 1)

        Next
        g2.Dispose()
        img2.Dispose()


    End Sub


    ''' <summary>
    ''' Follows the same layout as gyou2 but draws onto img3 through g3. It has no Þ or Ý switches,
    ''' and it treats only a to z as letters. In the lower part of a fraction, it draws every
    ''' non-letter as plain text, so ^, ß and á get no special handling there.
    ''' </summary>
    Public Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim img2 As New Bitmap(50, 100)
        Dim g2 As Graphics = Graphics.FromImage(img2)

        Dim x, y, lny, tx, tmpx As Integer

        lny = 40
        yy = 12 + yy
        tx = 0
        y = 0
        Dim bunsu As Integer
        Dim ky As Integer
        Dim idx, bunsp, kx, sx, togen, bunbaix As Integer
        Dim tmpbunsi, tmpbunbo, sp, sp2 As String

        For i As Integer = 1 To st.Length
            '○文末以外の処理
            '分数でなく、数値以外の文字列を表示

            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + tx, yy - 6 + 2 + 0)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    tx = tx + 22
                Else
                    tx = tx + 15
                End If
                y = y + 1
                GoTo continue2
            End If
            If Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + tx + 3 + 0, yy + 0)
                tx = tx + 12
                y = y + 1
                GoTo continue2
            End If
            If Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fonttype2, Brushes.Black, xx + tx + 3 + 0, yy + 0)
                tx = tx + 12
                y = y + 1
                GoTo continue2
            End If
            If Strings.Left(st, 1) = "Í" Then
                g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g2.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(img2, xx + tx + 5, yy - 12, 50, 200)
                tx = tx + 11
                y = y + 1
                GoTo continue2
            End If
            If Strings.Left(st, 1) = "Ì" Then
                g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g2.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(img2, xx + tx + 3, yy - 12, 50, 200)
                tx = tx + (14 - 5 + 3)
                y = y + 1
                GoTo continue2
            End If
            If Strings.Left(st, 1) = "Ú" Then
                g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g2.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(img2, xx + tx + 5, yy - 12, 50, 200)
                tx = tx + 11
                y = y + 1
                GoTo continue2
            End If
            If Strings.Left(st, 1) = "Ù" Then
                g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g2.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(img2, xx + tx + 3, yy - 12, 50, 200)
                tx = tx + (14 - 5 + 3)
                y = y + 1
                GoTo continue2
            End If


            If Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                idx = st.IndexOf("&")
                sp = Strings.Left(st, idx)
                sp2 = ""
                For j As Integer = 1 To sp.Length + 2
                    sp2 = sp2 & " "
                Next
                st = st.Remove(0, idx) + sp2

                g3.DrawString("√", fonttype1, Brushes.Black, xx + tx + 3 + 0, yy + 0)
                g3.DrawString(sp, fonttype1, Brushes.Black, xx + tx + 3 + 19, yy + 0)
                tx = tx + (sp.Length) * 16 + 24


                y = y + sp.Length + 1

                g3.DrawLine(pen1b, xx + tx - (sp.Length) * 16, yy + 1, xx + tx, yy + 1)
                GoTo continue2

            End If

            If Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                idx = st.IndexOf("@")
                sp = Strings.Left(st, idx)
                sp2 = ""
                For j As Integer = 1 To sp.Length + 2
                    sp2 = sp2 & " "
                Next
                st = st.Remove(0, idx) + sp2
                g3.DrawString(sp, fonttype1, Brushes.Black, xx + tx + 3 + 0, yy + 0)
                tx = tx + (sp.Length) * 16
                y = y + sp.Length


                GoTo continue2

            End If


            If Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                idx = st.IndexOf("¢")
                sp = Strings.Left(st, idx)
                sp2 = ""
                For j As Integer = 1 To sp.Length + 2
                    sp2 = sp2 & " "
                Next
                st = st.Remove(0, idx) + sp2
                g3.DrawString(sp, fonttype1, Brushes.Black, xx + tx + 3 + 0, yy + 0)
                tx = tx + (sp.Length) * 16
                y = y + sp.Length
                g3.DrawArc(pen1b, xx + tx - (sp.Length) * 8 - 8, yy - 2, 24, 10, 185, 170)
                GoTo continue2

            End If

            If Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, xx + tx + 3 + 0, yy + 0 - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + tx + 3 + 0, yy + 8 + 0)
                tx = tx + 17
                y = y + 1
                GoTo continue2
            End If

            If Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + tx + 3 + 0, yy + 0)
                tx = tx + 12
                y = y + 1
                GoTo continue2
            End If
            If Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + tx + 3 + 0, yy - 12)
                tx = tx + 12
                y = y + 1
                GoTo continue2
            End If
            If Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + tx + 3 + 0, yy - 12)
                tx = tx + 12
                y = y + 1
                GoTo continue2
            End If
            '分数の処理
            If Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                idx = st.IndexOf("/")

                tmpbunbo = Strings.Left(st, idx)
                st = st.Remove(0, idx + 1) + "                   　  "


                idx = st.IndexOf("#")
                tmpbunsi = Strings.Left(st, idx)
                st = st.Remove(0, idx) + "                    　 "


                '分母の描画
                tx = tx + 2
                If tmpbunbo = "0" Then
                    g3.DrawString("0", fonttype1, Brushes.Black, xx + tx + 0, yy + 0)
                    tx = tx + 15
                    y = y + 1
                Else
                    '分子空白


                    If tmpbunsi = "1" Then
                        g3.DrawString(tmpbunbo, fonttype1, Brushes.Black, xx + tx + 0, yy + 0)
                        tx = tx + tmpbunbo.Length * 15
                        y = y + tmpbunbo.ToString.Length
                    Else
                        '分母に分子を書く
                        '分子が中央にくるように場所を指定
                        If tmpbunbo.ToString.Length < tmpbunsi.ToString.Length Then
                            '分子のほうが長い場合
                            bunbaix = (tmpbunsi.ToString.Length - tmpbunbo.ToString.Length) * 7
                            tmpx = xx + tx + 5
                            togen = 0
                            ky = 0
                            sx = 0
                            bunsp = 0
                            For j As Integer = 0 To tmpbunbo.Length - 1
                                If (tmpbunbo.Substring(j, 1) = "√") Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, tmpx + bunbaix, yy - 12)
                                    sx = tmpx + 15 + 5
                                    tmpx = tmpx + 15 + 2
                                    ky = 6
                                    bunsp = 2
                                    idx = tmpx
                                    kx = tmpbunbo.Length - tmpbunbo.IndexOf("√")

                                ElseIf (tmpbunbo.Substring(j, 1) = "Æ") Then
                                    g3.DrawString("+", fonttype1, Brushes.Black, tmpx + bunbaix, yy - 14)
                                    g3.DrawString("-", fonttype1, Brushes.Black, tmpx + bunbaix, yy - 4)
                                    tmpx = tmpx + 14
                                ElseIf (tmpbunbo.Substring(j, 1) = "^") Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, tmpx + bunbaix + 4, yy - 12)
                                    tmpx = tmpx + 10
                                Else
                                    If tmpbunbo.Substring(j, 1) >= "a" And tmpbunbo.Substring(j, 1) <= "z" Then
                                        g3.DrawString(tmpbunbo.Substring(j, 1), fonttype3, Brushes.Black, tmpx + bunbaix, yy - 12 - 5 + 2)
                                    Else
                                        g3.DrawString(tmpbunbo.Substring(j, 1), fonttype1, Brushes.Black, tmpx + bunbaix, yy - 12)
                                    End If
                                    tmpx = tmpx + 14
                                End If
                                'ぬきぬき文字の時用
                                If ky = 6 Then
                                    If tmpbunbo.Substring(j, 1) = "+" Or tmpbunbo.Substring(j, 1) = "-" Then
                                        togen = tmpx + 5 - 14
                                    End If
                                End If
                            Next
                            If tmpbunbo.IndexOf("√") >= 0 Then
                                g3.DrawLine(pen1b, idx + bunbaix, yy - 12 + 1, idx + bunbaix + kx * 15 - 7, yy - 12 + 1)
                            End If
                            ' The lower-row characters are drawn at one fixed height, because
                            ' allover does not exist in this routine.
                            For j As Integer = 0 To tmpbunsi.Length - 1
                                If tmpbunsi.Substring(j, 1) >= "a" And tmpbunsi.Substring(j, 1) <= "z" Then
                                    g3.DrawString(tmpbunsi.Substring(j, 1), fonttype3, Brushes.Black, xx + tx + 5 + 15 * (j), 23 + yy - 12 - 5 + 2)
                                Else
                                    g3.DrawString(tmpbunsi.Substring(j, 1), fonttype1, Brushes.Black, xx + tx + 5 + 15 * (j), 23 + yy - 12)
                                End If
                            Next
                            bunsu = tmpbunsi.ToString.Length * 13 + 5
                            g3.DrawLine(pen1b, xx + tx + 5, 25 + yy - 12, xx + tx + bunsu + 13, 25 + yy - 12)
                            tx = tx + bunsu + 7 + 5
                            y = y + tmpbunsi.ToString.Length + 1

                        Else
                            '分子のほうが短い場合
                            bunbaix = (tmpbunbo.ToString.Length - tmpbunsi.ToString.Length) * 7
                            tmpx = xx + tx + 5
                            togen = 0
                            ky = 0
                            sx = 0
                            bunsp = 0
                            For j As Integer = 0 To tmpbunbo.Length - 1
                                If (tmpbunbo.Substring(j, 1) = "√") Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, tmpx, yy - 12)
                                    sx = tmpx + 15 + 5

                                    tmpx = tmpx + 15 + 2
                                    ky = 6
                                    bunsp = 2


                                ElseIf (tmpbunbo.Substring(j, 1) = "Æ") Then
                                    g3.DrawString("+", fonttype1, Brushes.Black, tmpx, yy - 14)
                                    g3.DrawString("-", fonttype1, Brushes.Black, tmpx, yy - 4)
                                    tmpx = tmpx + 14


                                ElseIf (tmpbunbo.Substring(j, 1) = "^") Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, tmpx + 4, yy - 12)
                                    tmpx = tmpx + 10
                                Else
                                    If tmpbunbo.Substring(j, 1) >= "a" And tmpbunbo.Substring(j, 1) <= "z" Then
                                        g3.DrawString(tmpbunbo.Substring(j, 1), fonttype3, Brushes.Black, tmpx, yy - 12 - 5 + 2)
                                    Else
                                        g3.DrawString(tmpbunbo.Substring(j, 1), fonttype1, Brushes.Black, tmpx, yy - 12)
                                    End If
                                    tmpx = tmpx + 14
                                End If
                                'ぬきぬき文字の時用
                                If ky = 6 Then
                                    If tmpbunbo.Substring(j, 1) = "+" Or tmpbunbo.Substring(j, 1) = "-" Then
                                        togen = tmpx + 5 - 14
                                    End If
                                End If
                            Next
                            If ky = 6 Then
                                idx = tmpx + 5
                                If idx > togen And togen > 0 Then
                                    g3.DrawLine(pen1b, sx, yy - 12 + 1, togen, yy - 12 + 1)
                                Else
                                    g3.DrawLine(pen1b, sx, yy - 12 + 1, idx, yy - 12 + 1)
                                End If
                            End If


                            For j As Integer = 0 To tmpbunsi.Length - 1
                                If tmpbunsi.Substring(j, 1) >= "a" And tmpbunsi.Substring(j, 1) <= "z" Then
                                    g3.DrawString(tmpbunsi.Substring(j, 1), fonttype3, Brushes.Black, xx + tx + 5 + bunbaix + bunsp + (15) * (j), 23 + yy - 12 - 5 + 2)
                                Else
                                    g3.DrawString(tmpbunsi.Substring(j, 1), fonttype1, Brushes.Black, xx + tx + 5 + bunbaix + bunsp + (15) * (j), 23 + yy - 12)
                                End If
                            Next
                            bunsu = tmpbunbo.ToString.Length * 14 + 5

                            g3.DrawLine(pen1b, xx + tx + 5, 25 + yy - 12, xx + tx + bunsu + 7 + ky, 25 + yy - 12)
                            tx = tx + bunsu + 7 + 5 + ky - 5
                            y = y + tmpbunbo.ToString.Length + 1
                        End If


                    End If

                End If

                GoTo continue2
            Else
                g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + tx + 0, yy + 0)

                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    tx = tx + 14
                    y = y + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        tx = tx + 12
                    Else
                        tx = tx + 28

                    End If
                    y = y + 2
                End If

            End If
continue2:

            ' Uses the same wrap rule and period/comma carry-over as gyou2, applied to g3.
            If y >= su * 2 Or tx > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + tx + 0, yy + 0)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If


                x = tx
                y = 0
                yy = yy + lny
                tx = 0

            End If
            st = st.Remove(0, 1)

        Next
        g2.Dispose()
        img2.Dispose()



    End Sub

    ''' <summary>
    ''' After the user confirms, copies the image currently shown in PictureBox1. Passing True to
    ''' SetDataObject keeps the data on the clipboard after the program exits. Nothing is copied
    ''' when no image is set, but the "copied" message still appears.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick

        Dim ret As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If ret = DialogResult.Yes Then
            With PictureBox1
                '表示されているImageのコピーを取得
                If .Image IsNot Nothing Then Clipboard.SetDataObject(.Image, True)

            End With


            MessageBox.Show("クリックボードにコピーしました。")

        End If
    End Sub

    Private Sub Form12_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' RadioButton1 on Form11 selects the bold font set. Any other state selects the regular
        ' set.
        If Form11.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc

        End If


        ' Only indices 1 to 100 are copied. Block i uses slots (i−1)*20+1 through (i−1)*20+20, so
        ' the drawing below reads only 1 to 60.
        For k As Integer = 1 To 100
            mondai(k) = Form11.mondai(k)
            moniti(k) = Form11.moniti(k)
            monstkota(k) = Form11.monstkota(k)
            monkotas(k) = Form11.monkotas(k)
        Next
        Dim i As Integer

        Dim x0, y0 As Integer
        ' The page is cleared to white first, because gyou2 draws only the glyphs and lines.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        ' Block i starts 645*(i−1) pixels down. For example, block 3 begins at y0 = 1290, and its
        ' slot m reads mondai(40+m) at moniti(40+m)+1290.
        For i = 1 To 3
            Select Case i
                Case 1
                    x0 = 0
                    y0 = 0
                Case 2
                    x0 = 0
                    y0 = 645

                Case 3
                    x0 = 0
                    y0 = 645 * 2

            End Select
            '20190819
            gyou2(0 + x0, moniti(1 + (i - 1) * 20) + y0, i.ToString & ".", 5)
            ' The label "i." is drawn with su = 5 at the first slot's height. When RadioButton40
            ' is checked, every non-empty slot 1 to 19 of the block is drawn indented 20 pixels
            ' with su = 45. Otherwise only slot 20 is drawn.
            If Form11.RadioButton40.Checked = True Then
                For m As Integer = 1 To 19
                    If mondai(m + (i - 1) * 20) <> "" Then
                        gyou2(20 + x0, moniti(m + (i - 1) * 20) + y0, mondai(m + (i - 1) * 20), 45)
                    End If
                Next

            Else
                gyou2(20 + x0, moniti(20 + (i - 1) * 20) + y0, mondai(20 + (i - 1) * 20), 45)

            End If


        Next
        ' The page bitmap is handed to PictureBox1 undisposed, and printing and clipboard copying
        ' both read it from there.
        PictureBox1.Image = img

    End Sub
End Class
