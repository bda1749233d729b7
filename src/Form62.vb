' Builds a printable problem sheet from text held by Form61. On load it copies Form61's arrays,
' picks a regular or bold font set from a radio button there, and lays out six entries in a
' two-column, three-row grid on the 1300×1935 bitmap img, which is then shown in PictureBox1.
' Layout goes through gyou2, a character-by-character interpreter that treats certain marker
' characters as commands for fractions, radicals, tall brackets, small raised digits and arcs, and
' that wraps lines by width. gyou2 and the bracket helpers draw through shared Graphics fields and
' the fonttype1–3 fields, so the fonts must be chosen before any drawing call. Clicking the
' picture copies it to the clipboard, and Button1 prints the same image scaled into the page
' margins.
Imports System.Drawing.Printing

Public Class Form62
    Dim memoryImage As Bitmap

    Public canvas As New Drawing.Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' img is the page. gyou2, gkakko and the Load handler draw on it through g, and Load hands it
    ''' to PictureBox1, so printing and clipboard copies use these same pixels.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' img3 is a separate 300×600 surface. kakko and gyou23 draw on it through g3, not on the page
    ''' image.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    ''' <summary>
    ''' Form62_Load assigns only fnt or fntb, fntt or fnttb, and fntcc or fntccb to fonttype1–3.
    ''' fntc is the font the bracket helpers paste.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23, FontStyle.Regular)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20, FontStyle.Regular)
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26, FontStyle.Regular)

    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)
    Dim fntg As New Font("ＭＳ 明朝", 16, FontStyle.Regular)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20, FontStyle.Regular)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Regular)
    Dim fnttb As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' pen1b draws every fraction bar, radical overbar and arc in the layout routines.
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
    ''' Form62_Load fills these for indices 1 to 100. Index 0 is never copied, and mondai's slots
    ''' above 100 stay Nothing.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(120) As String
    Public monstkota(100) As String
    Public monnum As Integer

    ''' <summary>
    ''' fonttype1 is the main text font, fonttype2 the 12-point font for small digits, and fonttype3
    ''' the italic font for lowercase letters. They stay Nothing until Form62_Load sets them, and
    ''' gyou2 and gyou23 use them on every pass.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font
    ''' <summary>
    ''' Counts bytes in Shift_JIS, so a half-width character gives 1 and a full-width one gives 2.
    ''' gyou2 compares this with the character count to choose between a 14 px and a 28 px advance.
    ''' </summary>
    Public Shared Function LenB(stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length.
    ''' For example, sRight("abcde", 2) gives "de" and sRight("ab", 5) gives "ab".
    ''' </summary>
    Public Shared Function sRight(stTarget As String, iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sRight = stTarget.Substring(stTarget.Length - iLength)
        Else
            sRight = stTarget
        End If
    End Function
    ''' <summary>
    ''' Returns the first iLength characters. A length beyond the string gives the whole string
    ''' instead of letting Substring throw, so sLeft("abcde", 2) is "ab" and sLeft("ab", 5) is "ab".
    ''' </summary>
    Public Shared Function sLeft(stTarget As String, iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sLeft = stTarget.Substring(0, iLength)
        Else
            sLeft = stTarget
        End If
    End Function
    ' 印刷ボタンを押したとき
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' 印刷ドキュメント
        Dim PrintDoc As New PrintDocument()
        ' 印刷するドキュメントに印刷イベントを登録
        AddHandler PrintDoc.PrintPage, AddressOf pd_PrintPage

        ' 印刷の設定ダイアログを作成
        Dim printDlg = New PrintDialog()
        ' Both dialogs are bound to the same PrintDocument, so choices made in the print dialog
        ' and in page setup end up on one document.
        printDlg.Document = PrintDoc
        Dim pd As New PageSetupDialog
        pd.Document = PrintDoc

        '上下左右のマージンをそれぞれ150にする
        pd.PageSettings.Margins.Top = 150
        pd.PageSettings.Margins.Bottom = 150
        pd.PageSettings.Margins.Right = 150
        pd.PageSettings.Margins.Left = 150
        ' 印刷の設定ダイアログが開き、印刷設定のOKが押されたら
        If printDlg.ShowDialog() = DialogResult.OK Then
            ' Printing needs OK from both dialogs in turn, and cancelling either one prints
            ' nothing.
            If pd.ShowDialog() = DialogResult.OK Then
                ' プリントを実行
                PrintDoc.Print()
            End If
        End If
    End Sub
    ' 印刷ドキュメントの印刷イベント
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        ' MarginBounds is the page minus the page-setup margins. DrawImage stretches the whole
        ' 1300×1935 image into that rectangle, so the image's aspect ratio holds only when the
        ' rectangle happens to match it.
        e.Graphics.DrawImage(PictureBox1.Image, e.MarginBounds)
        ' The sheet is always a single page, so no further PrintPage events are requested.
        e.HasMorePages = False
    End Sub
    ''' <summary>
    ''' Draws "{" in fntc on a white 30×60 scratch bitmap and stretches it onto g3 at (xx−10,
    ''' yy−13), 30 px wide and bai px tall. bai therefore sets the brace height; bai = 120 doubles
    ''' the scratch height. The local g hides the page field, so the brace lands on img3.
    ''' </summary>
    Sub kakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img2 As New Bitmap(30, 60)
        ' グラフィックスオブジェクトを作成し画像を描画
        Dim g As Graphics = Graphics.FromImage(img2)
        ' Filling white makes the whole pasted rectangle opaque, so the brace also blanks whatever
        ' lies beneath it on the target.
        g.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(img2, xx - 10, yy - 13, 30, bai)
        g.Dispose()
        img2.Dispose()
    End Sub
    ''' <summary>
    ''' Same as kakko except the target: the brace is pasted onto the page image through the field
    ''' g.
    ''' </summary>
    Sub gkakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img2 As New Bitmap(30, 60)
        ' グラフィックスオブジェクトを作成し画像を描画
        Dim g1 As Graphics = Graphics.FromImage(img2)
        g1.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g1.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(img2, xx - 10, yy - 13, 30, bai)
        g1.Dispose()
        img2.Dispose()
    End Sub
    ''' <summary>
    ''' Interprets st one character at a time and draws it on the page image, starting at (xx,
    ''' yy+12). kazu is the pen's x offset on the current line, and kazu1 counts the line's width in
    ''' half-width units, with a full-width character counting 2. su is the line length in
    ''' full-width characters. Each pass removes the head of st. A marker that swallows several
    ''' characters appends blanks so st never empties before the fixed pass count ends, and any
    ''' blanks reached are drawn as plain spaces.
    ''' </summary>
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
        ' A 50×100 scratch bitmap reused for the stretched brackets and the tall radical. Each use
        ' refills it white before drawing the glyph.
        Dim img2 As New Bitmap(50, 100)
        ' グラフィックスオブジェクトを作成し画像を描画
        Dim g1 As Graphics = Graphics.FromImage(img2)
        ' Once set, kako lowers later plain denominator characters by 4 px. Þ and the ß/á radicals
        ' in a denominator set it, only Ý clears it, and it lasts across fractions within this
        ' call.
        Dim kako As Boolean = False
        ' root marks a pending overbar for a tall radical drawn by ¶, and kazu2 holds the x where
        ' that bar starts.
        Dim root As Boolean = False
        ' Each wrapped line moves 40 px down.
        gyoukan = 40
        yy = 12 + yy
        kazu = 0
        kazu1 = 0
        ' The upper bound is evaluated once, before st starts changing, so the padding appended
        ' inside the loop adds no extra passes.
        For row = 1 To st.Length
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
                g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g1.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img2, xx + kazu + 5, yy - 12, 50, 200)
                kazu = kazu + 11
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g1.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(img2, xx + kazu + 3, yy - 12, 50, 200)
                ' A closing bracket's net advance is 12 px, against 11 px for an opening one.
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
                st = st.Remove(0, 1) & "   "
                hutoba = st.IndexOf("&")
                txt = Strings.Left(st, hutoba)
                txt2 = ""
                ' Adds txt.Length + 2 blanks, one for each content character plus one for each of
                ' the two & markers, all of which this single pass consumes.
                For row3 = 1 To txt.Length + 2
                    txt2 = txt2 & " "
                Next row3
                ' Keeps the closing & at the head of st so that the Remove at the end of the loop
                ' consumes it.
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
                ' The overbar sits at yy+1, ending 5 px past the pen and starting txt.Length×16−10
                ' px before the pen. For "2a" with the √ at K, the pen ends at K+52 and the bar
                ' runs from K+30 to K+57.
                g.DrawLine(pen1b, xx + kazu - txt.Length * 16 + 10, yy + 1, xx + kazu + 5, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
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
                g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g1.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img2, xx + kazu + 5, yy - 12, 50, 180)
                g.FillRectangle(Brushes.White, xx + kazu + 17, yy - 12, 8, 12)
                kazu = kazu + 13
                kazu1 = kazu1 + 1
                root = True
                kazu2 = xx + kazu + 3
            Else
                ' #numerator/denominator# cuts both parts out of st and pads it, like the other
                ' paired markers. Both a / and a closing # must follow, or Strings.Left receives
                ' −1 and throws.
                If Strings.Left(st, 1) = "#" Then
                    st = st.Remove(0, 1) & "  "
                    hutoba = st.IndexOf("/")
                    nokori = Strings.Left(st, hutoba)
                    ' Removing everything through the / leaves the denominator, the closing # and
                    ' the rest. The blank runs, which include a full-width space that counts 28 px
                    ' and 2 units when reached, repay the characters the fraction consumes.
                    st = st.Remove(0, hutoba + 1) & "                   　  "
                    hutoba = st.IndexOf("#")
                    taihi = Strings.Left(st, hutoba)
                    st = st.Remove(0, hutoba) & "                    　 "
                    kazu = kazu + 2
                    ' A numerator of 0 is drawn as a lone 0, and a denominator of 1 as the
                    ' numerator alone, both inline. Every other fraction is stacked, with the
                    ' numerator at yy−12, the denominator at yy+11 and the bar at yy+13.
                    If nokori = "0" Then
                        g.DrawString("0", fonttype1, Brushes.Black, xx + kazu, yy)
                        kazu = kazu + 15
                        kazu1 = kazu1 + 1
                    ElseIf taihi = "1" Then
                        g.DrawString(nokori, fonttype1, Brushes.Black, xx + kazu, yy)
                        kazu = kazu + nokori.Length * 15
                        kazu1 = kazu1 + nokori.ToString.Length
                    Else
                        ' With a shorter numerator, the numerator shifts right by jj1, 7 px per
                        ' character of difference, to sit over the 15 px-per-character
                        ' denominator. For "1" over "12", jj1 = 7.
                        If nokori.ToString.Length < taihi.ToString.Length Then
                            jj1 = (taihi.ToString.Length - nokori.ToString.Length) * 7
                            jj2 = xx + kazu + 5
                            jj3 = 0
                            jj4 = 0
                            jj7 = 0
                            jj6 = 0
                            jj5 = 0
                            For row4 = 0 To (nokori.Length - 1)
                                ' A √ in the numerator advances 17 px and records txt1a, the x
                                ' just after the √, and txt2a, the count of characters from the √
                                ' to the end, for the overbar drawn after the loop.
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
                            ' Denominator characters sit on a fixed 15 px grid from xx+kazu+5, not
                            ' on measured widths.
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
                            ' The bar and the advance come from the denominator length. For "12",
                            ' kazu3 = 31, the bar runs from xx+kazu+5 to xx+kazu+44, and the pen
                            ' advances 43 px and 3 units.
                            kazu3 = taihi.ToString.Length * 13 + 5
                            g.DrawLine(pen1b, xx + kazu + 5, 25 + yy - 12, xx + kazu + kazu3 + 13, 25 + yy - 12)
                            kazu = kazu + kazu3 + 7 + 5
                            kazu1 = kazu1 + taihi.ToString.Length + 1
                        Else
                            ' When the numerator is at least as long, the denominator is the part
                            ' that shifts right by jj1. For "123" over "4", jj1 = 14.
                            jj1 = (nokori.ToString.Length - taihi.ToString.Length) * 7
                            jj2 = xx + kazu + 5
                            jj3 = 0
                            jj4 = 0
                            jj7 = 0
                            jj6 = 0
                            jj5 = 0
                            For row4 = 0 To (nokori.Length - 1)
                                ' jj4 becomes the overbar start 3 px past the √'s 17 px cell. jj3
                                ' widens the fraction bar by 6 px, and jj6 moves the denominator 2
                                ' px right.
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
                                ' After a √, each + or − overwrites jj5 with the x 5 px into that
                                ' sign's cell, so jj5 ends up at the last such sign.
                                If jj3 = 6 Then
                                    If nokori.Substring(row4, 1) = "+" Or nokori.Substring(row4, 1) = "-" Then
                                        jj5 = jj2 + 5 - 14
                                    End If
                                End If
                            Next row4
                            ' The overbar stops at that last + or − if one followed the √, and
                            ' otherwise at jj7, 5 px past the numerator. For "√3+1" from S, jj4 =
                            ' S+20 and jj5 = S+36, so the bar covers only the 3.
                            If jj3 = 6 Then
                                jj7 = jj2 + 5
                                If jj7 > jj5 And jj5 > 0 Then
                                    g.DrawLine(pen1b, jj4, yy - 11, jj5, yy - 11)
                                Else

                                    g.DrawLine(pen1b, jj4, yy - 11, jj7, yy - 11)
                                End If
                            End If

                            ' The denominator uses the same 15 px grid, offset by jj1 for centring
                            ' plus jj6 when the numerator holds a √.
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
                            ' The width comes from the numerator here. For "√3+1", kazu3 = 61 and
                            ' jj3 = 6, so the bar runs from xx+kazu+5 to xx+kazu+74, and the pen
                            ' advances 74 px and 5 units.
                            kazu3 = nokori.ToString.Length * 14 + 5
                            g.DrawLine(pen1b, xx + kazu + 5, 25 + yy - 12, xx + kazu + kazu3 + 7 + jj3, 25 + yy - 12)
                            kazu = kazu + kazu3 + 7 + 5 + jj3 - 5
                            kazu1 = kazu1 + nokori.ToString.Length + 1
                        End If
                    End If
                Else
                    ' A plain character whose Shift_JIS byte count equals its length is half-width
                    ' and takes 14 px and 1 unit. Otherwise it is full-width and takes 28 px and 2
                    ' units, except ° which advances only 12 px but still counts 2 units.
                    g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + kazu, yy)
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
                ' Closes a pending ¶ overbar at yy−12, running from kazu2 to the pen. Branches
                ' outside this Else never check root, so the bar waits for the next fraction or
                ' plain character and spans everything drawn until then.
                If root Then
                    g.DrawLine(pen1b, kazu2, yy - 12, kazu + xx, yy - 12)
                    root = False
                End If
            End If
            ' The wrap test runs after each construct. With su = 21, a line breaks once it reaches
            ' 42 units or passes 567 px; a construct is never split, so a line can overshoot those
            ' limits.
            If kazu1 >= su * 2 Or kazu > 27 * su Then
                ' st still begins with the character just handled, so Mid(st, 2, 1) is the next
                ' one. A following 。, ，, , or ｡ is drawn at the end of this line rather than
                ' starting the next.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + kazu, yy)
                    ' This pass consumes two characters, the current one here and the punctuation
                    ' at the end of the loop, so one blank is appended to keep st from running
                    ' short.
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                hutoba = kazu
                kazu1 = 0
                ' The next line starts 40 px down, with kazu and kazu1 restarting from the left
                ' edge xx.
                yy = yy + gyoukan
                kazu = 0
            End If

            ' Dropping the head is what advances the scan. Every branch leaves st starting with
            ' the character it has just finished with.
            st = st.Remove(0, 1)
        Next row
        ' Only the scratch bitmap and its Graphics are disposed here; g is a field that later
        ' calls keep using.
        g1.Dispose()
        img2.Dispose()
    End Sub
    ''' <summary>
    ''' The same interpreter as gyou2, with the same markers, widths and wrap rule, but it draws
    ''' onto img3 through g3 rather than onto the page. The two bodies match step for step, so a
    ''' change to one needs the same change in the other to keep their output alike.
    ''' </summary>
    Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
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
        Dim img2 As New Bitmap(50, 100)
        ' グラフィックスオブジェクトを作成し画像を描画
        Dim g1 As Graphics = Graphics.FromImage(img2)
        Dim kako As Boolean = False
        Dim root As Boolean = False
        gyoukan = 40
        yy = 12 + yy
        kazu = 0
        kazu1 = 0
        ' The pass count is fixed as in gyou2, and the blanks appended by paired markers keep st
        ' long enough for it.
        For row = 1 To st.Length
            If Strings.Left(st, 1) = "Þ" Then
                kako = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                kako = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, row) < "{" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + kazu, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    kazu = kazu + 22
                Else
                    kazu = kazu + 15
                End If

                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + kazu + 3, yy)
                kazu = kazu + 12
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fonttype2, Brushes.Black, xx + kazu + 3, yy)
                kazu = kazu + 12
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g1.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                ' The stretched bracket is pasted at double height onto img3.
                g3.DrawImage(img2, xx + kazu + 5, yy - 12, 50, 200)
                kazu = kazu + 11
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g1.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(img2, xx + kazu + 3, yy - 12, 50, 200)
                kazu = kazu + 14 - 5 + 3
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g1.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(img2, xx + kazu + 5, yy - 12, 50, 200)
                kazu = kazu + 11
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g1.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(img2, xx + kazu + 3, yy - 12, 50, 200)
                kazu = kazu + 14 - 5 + 3
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) & "   "
                hutoba = st.IndexOf("&")
                txt = Strings.Left(st, hutoba)
                txt2 = ""
                For row3 = 1 To txt.Length + 2
                    txt2 = txt2 & " "
                Next row3
                st = st.Remove(0, hutoba) & txt2
                g3.DrawString("√", fonttype1, Brushes.Black, xx + kazu + 3, yy)
                kazu = kazu + 19
                kazu1 = kazu1 + 1
                taihi = txt
                For row2 = 1 To txt.Length
                    If Strings.Left(taihi, 1) >= "a" And Strings.Left(taihi, row) < "{" Then
                        g3.DrawString(Strings.Left(taihi, 1), fonttype3, Brushes.Black, xx + kazu, yy - 6 + 3)
                        If Strings.Left(taihi, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            kazu = kazu + 18
                        Else
                            kazu = kazu + 18
                        End If
                        kazu1 = kazu1 + 1
                    ElseIf Strings.Left(taihi, 1) = "^" Then
                        g3.DrawString("2", fonttype2, Brushes.Black, xx + kazu, yy)
                        kazu = kazu + 10
                        kazu1 = kazu1 + 1
                    ElseIf Strings.Left(taihi, 1) >= "'" And Strings.Left(taihi, 1) < ":" Then
                        g3.DrawString(Strings.Left(taihi, 1), fonttype1, Brushes.Black, xx + kazu, yy - 6 + 7)
                        kazu = kazu + 15
                        kazu1 = kazu1 + 1
                    Else
                        g3.DrawString(Strings.Left(taihi, 1), fonttype1, Brushes.Black, xx + kazu, yy - 6 + 7)
                        kazu = kazu + 23

                        kazu1 = kazu1 + 1
                    End If
                    taihi = taihi.Remove(0, 1)
                Next row2
                ' The radical's overbar is placed from the pen and the content length, exactly as
                ' in gyou2.
                g3.DrawLine(pen1b, xx + kazu - txt.Length * 16 + 10, yy + 1, xx + kazu + 5, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                hutoba = st.IndexOf("@")
                txt = Strings.Left(st, hutoba)
                txt2 = ""
                For row3 = 1 To txt.Length + 2
                    txt2 = txt2 & " "
                Next row3
                st = st.Remove(0, hutoba) & txt2
                g3.DrawString(txt, fonttype1, Brushes.Black, xx + kazu + 3, yy)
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
                g3.DrawString(txt, fonttype1, Brushes.Black, xx + kazu + 3, yy)
                kazu = kazu + txt.Length * 16
                kazu1 = kazu1 + txt.Length
                g3.DrawArc(pen1b, xx + kazu - txt.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, xx + kazu + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + kazu + 3, yy + 8)

                kazu = kazu + 17
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + kazu + 3, yy)
                kazu = kazu + 12
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + kazu + 3, yy - 12)
                kazu = kazu + 12
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + kazu + 3, yy - 12)
                kazu = kazu + 12
                kazu1 = kazu1 + 1
            ElseIf Strings.Left(st, 1) = "¶" Then
                g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g1.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                ' A tall radical; the overbar is closed later by the root check in the Else
                ' branch.
                g3.DrawImage(img2, xx + kazu + 5, yy - 12, 50, 180)
                g3.FillRectangle(Brushes.White, xx + kazu + 17, yy - 12, 8, 12)
                kazu = kazu + 13
                kazu1 = kazu1 + 1
                root = True
                kazu2 = xx + kazu + 3
            Else
                ' Fraction layout matches gyou2: 0 and n/1 are inline, and other fractions are
                ' stacked and centred by jj1.
                If Strings.Left(st, 1) = "#" Then
                    st = st.Remove(0, 1) & "  "
                    hutoba = st.IndexOf("/")
                    nokori = Strings.Left(st, hutoba)
                    st = st.Remove(0, hutoba + 1) & "                   　  "
                    hutoba = st.IndexOf("#")
                    taihi = Strings.Left(st, hutoba)
                    st = st.Remove(0, hutoba) & "                    　 "
                    kazu = kazu + 2
                    If nokori = "0" Then
                        g3.DrawString("0", fonttype1, Brushes.Black, xx + kazu, yy)
                        kazu = kazu + 15
                        kazu1 = kazu1 + 1
                    ElseIf taihi = "1" Then
                        g3.DrawString(nokori, fonttype1, Brushes.Black, xx + kazu, yy)
                        kazu = kazu + nokori.Length * 15
                        kazu1 = kazu1 + nokori.ToString.Length
                    Else
                        If nokori.ToString.Length < taihi.ToString.Length Then
                            jj1 = (taihi.ToString.Length - nokori.ToString.Length) * 7
                            jj2 = xx + kazu + 5
                            jj3 = 0
                            jj4 = 0
                            jj7 = 0
                            jj6 = 0
                            jj5 = 0
                            For row4 = 0 To (nokori.Length - 1)
                                If nokori.Substring(row4, 1) = "√" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, jj2 + jj1, yy - 12)
                                    jj4 = jj2 + 15 + 5
                                    jj2 = jj2 + 15 + 2
                                    jj3 = 6
                                    jj6 = 2
                                    txt1a = jj2
                                    txt2a = nokori.Length - nokori.IndexOf("√")
                                ElseIf nokori.Substring(row4, 1) = "Æ" Then
                                    g3.DrawString("+", fonttype1, Brushes.Black, jj2 + jj1, yy - 14)
                                    g3.DrawString("-", fonttype1, Brushes.Black, jj2 + jj1, yy - 4)
                                    jj2 = jj2 + 14
                                ElseIf nokori.Substring(row4, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, jj2 + jj1 + 4, yy - 12)
                                    jj2 = jj2 + 10
                                ElseIf nokori.Substring(row4, 1) >= "a" And nokori.Substring(row4, 1) <= "z" Then
                                    g3.DrawString(nokori.Substring(row4, 1), fonttype3, Brushes.Black, jj2 + jj1, yy - 12 - 5 + 2)
                                    jj2 = jj2 + 14
                                Else
                                    g3.DrawString(nokori.Substring(row4, 1), fonttype1, Brushes.Black, jj2 + jj1, yy - 12)
                                    jj2 = jj2 + 14
                                End If
                                If jj3 = 6 Then
                                    If nokori.Substring(row4, 1) = "+" Or nokori.Substring(row4, 1) = "-" Then
                                        jj5 = jj2 + 5 - 14
                                    End If
                                End If
                            Next row4
                            ' For a numerator "√2" over "123", jj1 = 7 and txt2a = 2, so the bar
                            ' runs 23 px from txt1a+7.
                            If nokori.IndexOf("√") >= 0 Then
                                g3.DrawLine(pen1b, txt1a + jj1, yy - 11, txt1a + jj1 + 15 * txt2a - 7, yy - 11)
                            End If
                            For row5 = 0 To (taihi.Length - 1)
                                If taihi.Substring(row5, 1) >= "a" And taihi.Substring(row5, 1) <= "z" Then
                                    g3.DrawString(taihi.Substring(row5, 1), fonttype3, Brushes.Black, xx + kazu + 5 + 15 * row5, 23 + yy - 12 - 5 + 2)
                                ElseIf taihi.Substring(row5, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, xx + kazu + 5 + 15 * row5, 23 + yy - 12 + 2)
                                ElseIf taihi.Substring(row5, 1) = "ß" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + kazu + 5 + 15 * row5, 23 + yy - 8)
                                    kako = True
                                    g3.DrawLine(pen1b, xx + kazu + 15 + 15 * (row5 + 1), 25 + yy - 9, xx + kazu + 15 + 15 * (row5 + 1) + 10, 25 + yy - 9)
                                ElseIf taihi.Substring(row5, 1) = "á" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + kazu + 5 + 15 * row5, 23 + yy - 8)
                                    kako = True
                                    g3.DrawLine(pen1b, xx + kazu + 15 + 15 * (row5 + 1), 25 + yy - 9, xx + kazu + 15 + 15 * (row5 + 1) + 25, 25 + yy - 9)
                                Else
                                    If kako = False Then
                                        g3.DrawString(taihi.Substring(row5, 1), fonttype1, Brushes.Black, xx + kazu + 5 + 15 * row5, 23 + yy - 12)
                                        g3.DrawString(taihi.Substring(row5, 1), fonttype1, Brushes.Black, xx + kazu + 5 + 15 * row5, 23 + yy - 12)
                                    Else
                                        g3.DrawString(taihi.Substring(row5, 1), fonttype1, Brushes.Black, xx + kazu + 5 + 15 * row5, 23 + yy - 8)
                                    End If
                                End If
                            Next row5
                            kazu3 = taihi.ToString.Length * 13 + 5
                            ' Bar length and pen advance follow the denominator length in this
                            ' branch.
                            g3.DrawLine(pen1b, xx + kazu + 5, 25 + yy - 12, xx + kazu + kazu3 + 13, 25 + yy - 12)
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
                                    g3.DrawString("√", fonttype1, Brushes.Black, jj2, yy - 12)
                                    jj4 = jj2 + 15 + 5
                                    jj2 = jj2 + 15 + 2
                                    jj3 = 6
                                    jj6 = 2
                                ElseIf nokori.Substring(row4, 1) = "Æ" Then
                                    g3.DrawString("+", fonttype1, Brushes.Black, jj2, yy - 14)
                                    g3.DrawString("-", fonttype1, Brushes.Black, jj2, yy - 4)
                                    jj2 = jj2 + 14
                                ElseIf nokori.Substring(row4, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, jj2 + 4, yy - 12)
                                    jj2 = jj2 + 10

                                ElseIf nokori.Substring(row4, 1) >= "a" And nokori.Substring(row4, 1) <= "z" Then
                                    g3.DrawString(nokori.Substring(row4, 1), fonttype3, Brushes.Black, jj2, yy - 12 - 5)
                                    jj2 = jj2 + 14

                                Else
                                    g3.DrawString(nokori.Substring(row4, 1), fonttype1, Brushes.Black, jj2, yy - 12)
                                    jj2 = jj2 + 14
                                End If
                                If jj3 = 6 Then
                                    If nokori.Substring(row4, 1) = "+" Or nokori.Substring(row4, 1) = "-" Then
                                        jj5 = jj2 + 5 - 14
                                    End If
                                End If
                            Next row4
                            ' As in gyou2, the overbar ends at the last + or − after the √, or
                            ' otherwise 5 px past the numerator.
                            If jj3 = 6 Then
                                jj7 = jj2 + 5
                                If jj7 > jj5 And jj5 > 0 Then
                                    g3.DrawLine(pen1b, jj4, yy - 11, jj5, yy - 11)
                                Else

                                    g3.DrawLine(pen1b, jj4, yy - 11, jj7, yy - 11)
                                End If
                            End If

                            For row5 = 0 To (taihi.Length - 1)
                                If taihi.Substring(row5, 1) >= "a" And taihi.Substring(row5, 1) <= "z" Then
                                    g3.DrawString(taihi.Substring(row5, 1), fonttype3, Brushes.Black, xx + kazu + 5 + jj1 + jj6 + 15 * row5, 23 + yy - 12 - 5 + 0)
                                ElseIf taihi.Substring(row5, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, xx + kazu + 5 + jj1 + jj6 + 15 * row5, 23 + yy - 12 + 2)
                                ElseIf taihi.Substring(row5, 1) = "ß" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + kazu + 5 + jj1 + jj6 + 15 * row5, 23 + yy - 8)
                                    kako = True
                                    g3.DrawLine(pen1b, xx + kazu + 15 + jj1 + jj6 + 15 * (row5 + 1), 25 + yy - 9, xx + kazu + 15 + jj1 + jj6 + 15 * (row5 + 1) + 10, 25 + yy - 9)
                                ElseIf taihi.Substring(row5, 1) = "á" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + kazu + 5 + jj1 + jj6 + 15 * row5, 23 + yy - 8)
                                    kako = True
                                    g3.DrawLine(pen1b, xx + kazu + 15 + jj1 + jj6 + 15 * (row5 + 1), 25 + yy - 9, xx + kazu + 15 + jj1 + jj6 + 15 * (row5 + 1) + 25, 25 + yy - 9)
                                Else
                                    If kako = False Then
                                        g3.DrawString(taihi.Substring(row5, 1), fonttype1, Brushes.Black, xx + kazu + 5 + jj1 + jj6 + 15 * row5, 23 + yy - 12)
                                    Else
                                        g3.DrawString(taihi.Substring(row5, 1), fonttype1, Brushes.Black, xx + kazu + 5 + jj1 + jj6 + 15 * row5, 23 + yy - 8)
                                    End If
                                End If
                            Next row5
                            kazu3 = nokori.ToString.Length * 14 + 5
                            g3.DrawLine(pen1b, xx + kazu + 5, 25 + yy - 12, xx + kazu + kazu3 + 7 + jj3, 25 + yy - 12)
                            kazu = kazu + kazu3 + 7 + 5 + jj3 - 5
                            kazu1 = kazu1 + nokori.ToString.Length + 1
                        End If
                    End If
                Else
                    ' Plain character, with a 14 px or 28 px advance chosen by its Shift_JIS byte
                    ' count.
                    g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + kazu, yy)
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
                If root Then
                    g3.DrawLine(pen1b, kazu2, yy - 12, kazu + xx, yy - 12)
                    root = False
                End If
            End If
            ' The same wrap rule: su = 10 would break at 20 units or beyond 270 px.
            If kazu1 >= su * 2 Or kazu > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + kazu, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                hutoba = kazu
                kazu1 = 0
                yy = yy + gyoukan
                kazu = 0
            End If

            ' Removing the head advances the scan, matching the fixed pass count.
            st = st.Remove(0, 1)
        Next row
        g1.Dispose()
        img2.Dispose()
    End Sub
    ''' <summary>
    ''' Asks before copying, and copies only when the picture holds an image.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？",
                    "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        With PictureBox1
            If result = DialogResult.Yes Then
                If .Image IsNot Nothing Then
                    ' Passing True keeps the image on the clipboard after the application exits.
                    Clipboard.SetDataObject(.Image, True)
                End If
                MessageBox.Show("クリックボードにコピーしました。")
            End If
        End With
    End Sub
    ''' <summary>
    ''' Must finish before any drawing happens. It sets fonttype1–3 from Form61's RadioButton1,
    ''' taking the bold set when it is checked, then copies Form61's arrays and renders the page.
    ''' </summary>
    Private Sub Form62_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Form61.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        ' Copies indices 1 to 100, so Form61's arrays must have at least that many slots.
        For row49 = 1 To 100
            mondai(row49) = Form61.mondai(row49)
            moniti(row49) = Form61.moniti(row49)
            monstkota(row49) = Form61.monstkota(row49)
            monkotas(row49) = Form61.monkotas(row49)
        Next row49
        Dim hh As Integer
        Dim ww As Integer
        ' Starts from white, since a new Bitmap is transparent and this image is printed and
        ' copied as it is.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)

        ' Six cells. gyou2 takes x first and y second, so hh picks the column (0 or 655) and ww
        ' the row (10, 655 or 1300).
        For row48 = 1 To 6

            Select Case row48
                Case 1
                    hh = 0
                    ww = 10
                Case 2
                    hh = 0
                    ww = 655
                Case 3
                    hh = 0
                    ww = 1300
                Case 4
                    hh = 655
                    ww = 10
                Case 5
                    hh = 655
                    ww = 655
                Case 6
                    hh = 655
                    ww = 1300
            End Select
            ' The label "1." to "6." is drawn at the cell's corner with su = 5. Entries 1, 11, 21,
            ' 31, 41 and 51 of mondai fill the cells from x+20 with su = 21, which allows at most
            ' 42 units or about 567 px per line.
            gyou2(0 + hh, 0 + ww, row48.ToString & ".", 5)
            ' In Visual Basic, Nothing compares equal to "", so unset entries are skipped along
            ' with empty ones. gyou2 would otherwise fail on Nothing when it reads st.Length.
            If mondai(1 + (row48 - 1) * 10) <> "" Then
                gyou2(20 + hh, 0 + ww, mondai(1 + (row48 - 1) * 10), 21)
            End If
        Next row48
        ' A vertical rule at x = 650 between the columns, whose text starts at 20 and at 675.
        g.DrawLine(pen1b, 650, 0, 650, 1910)
        ' pd_PrintPage and the clipboard handler both read this same image back from PictureBox1.
        PictureBox1.Image = img
    End Sub
End Class
