' Lays out six stored questions on a 1300 by 1935 white page, in two columns of three panels, and
' shows the page in PictureBox1. Load copies the question arrays and a bold or regular font choice
' from Form31, then calls gyou2 once for each panel number and once for each panel's question
' text. gyou2 reads a marked-up string one character at a time, turns marker characters into
' fractions, roots, superscripts, stretched brackets and arcs, and wraps lines against a width
' budget. The page bitmap img and its Graphics g are the shared state: Load paints them,
' Button1_Click prints PictureBox1.Image scaled into the page margins, and a click on the picture
' offers to copy it to the clipboard. gyou23 and kakko draw the same kinds of content onto the
' smaller g3 surface, and gkakko onto g.
Imports System.Drawing.Printing

Public Class form32
    'モニター用問題備蓄
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(120) As String
    Public monstkota(100) As String
    Public monnum As Integer
    Private memoryImage As Bitmap
    ''' <summary>
    ''' The public gc here is a different object from the local variables named gc in kakko, gkakko,
    ''' gyou2 and gyou23. Inside those methods the local hides this field, so drawing there never
    ''' reaches canvas.
    ''' </summary>
    Public canvas As New System.Drawing.Bitmap(1300, 1935)
    Public gc As Graphics = System.Drawing.Graphics.FromImage(canvas)
    ''' <summary>
    ''' img is the page every panel is drawn on, and g draws into it. Load assigns img to
    ''' PictureBox1.Image, so printing and the clipboard copy both read this same bitmap.
    ''' </summary>
    Dim img As New System.Drawing.Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New System.Drawing.Bitmap(600, 600) 'オブジェクト操作色付線分
    Dim g2 As Graphics = Graphics.FromImage(img2) 'オブジェクト操作色付線分を描くGraphicsオブジェクト
    ''' <summary>
    ''' img3 is the 300 by 600 surface that kakko and gyou23 draw on through g3. It is kept apart
    ''' from the main page img.
    ''' </summary>
    Dim img3 As New System.Drawing.Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New System.Drawing.Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New System.Drawing.Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnttb As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' fonttype1 is the body font, fonttype2 the small font for superscript digits, and fonttype3
    ''' the italic Latin font for lowercase letters. All three stay Nothing until Load assigns them,
    ''' so no layout routine may run before that assignment.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font
    'ペン
    Dim pen1b As New Pen(Color.Black, 1)
    ''' <summary>
    ''' Every line, fraction bar and arc drawn in this form uses pen1b.
    ''' </summary>
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    Private rnd As New Random
    ''' <summary>
    ''' Returns how many bytes the string takes in Shift_JIS. gyou2 and gyou23 compare this with the
    ''' character count to tell half-width from full-width characters. For example, "A" gives 1 byte
    ''' for 1 character, while "あ" gives 2 bytes for 1 character.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters of stTarget, for example sRight("abcde", 2) gives "de".
    ''' When iLength is longer than the string, the whole string comes back unchanged. A negative
    ''' iLength passes the test and reaches Substring, which raises ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Function sRight(stTarget As String, iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return (stTarget.Substring(stTarget.Length - iLength))
        Else
            Return (stTarget)
        End If
    End Function
    ''' <summary>
    ''' Returns the first iLength characters of stTarget, for example sLeft("abcde", 2) gives "ab",
    ''' while sLeft("abc", 5) gives "abc". A negative iLength reaches Substring(0, iLength), which
    ''' raises ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Function sLeft(stTarget As String, iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return (stTarget.Substring(0, iLength))
        Else
            Return (stTarget)
        End If
    End Function
    ''' <summary>
    ''' Prints the picture through two dialogs that share one PrintDocument. The print dialog comes
    ''' first and the page setup dialog second. Only if both return OK does Print run, which raises
    ''' PrintPage and so calls pd_PrintPage.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        '1.印刷オブジェクトの生成
        Dim pd As New PrintDocument()
        '2.印刷ページのイベントハンドラ追加
        Dim Handler As New PrintPageEventHandler(AddressOf pd_PrintPage)
        AddHandler pd.PrintPage, Handler
        '3.印刷ダイアログの表示
        Dim pdialog As New PrintDialog()
        pdialog.Document = pd
        '3-2.ページ設定ダイアログの表示
        Dim psdialog As New PageSetupDialog()
        psdialog.Document = pd
        '余白調整
        psdialog.PageSettings.Margins.Top = 150
        psdialog.PageSettings.Margins.Bottom = 150
        psdialog.PageSettings.Margins.Right = 150
        psdialog.PageSettings.Margins.Left = 150
        '印刷ダイアログのOKボタンが押されたら
        If DialogResult.OK = pdialog.ShowDialog() Then
            If DialogResult.OK = psdialog.ShowDialog() Then
                '4.印刷開始
                pd.Print()
            End If
        End If
    End Sub
    Private Sub pd_PrintPage(sender As Object, e As PrintPageEventArgs)
        ' The whole page image is stretched to fill the rectangle inside the margins. A wider or
        ' narrower margin therefore rescales the page rather than cropping it.
        Dim area As Rectangle = e.MarginBounds
        e.Graphics.DrawImage(PictureBox1.Image, area)
        e.HasMorePages = False 'すべてのページを印刷する場合、常にFalseを指定する
    End Sub
    ''' <summary>
    ''' Draws a curly brace on g3. The brace is set in fntc on a white 30 by 60 scratch bitmap, and
    ''' bai gives the height it is stretched to on g3. For example, kakko(100, 50, 120) draws it at
    ''' (90, 37) as 30 by 120, twice the scratch height, while bai = 60 keeps it unscaled. The white
    ''' background is copied as well, so the brace blanks whatever lies under its box.
    ''' </summary>
    Sub kakko(xx As Integer, yy As Integer, bai As Integer)
        Dim tempBmp As New Bitmap(30, 60)
        Dim gc As Graphics = Graphics.FromImage(tempBmp)
        gc.FillRectangle(Brushes.White, 0, 0, 30, 60)
        gc.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(tempBmp, xx - 10, yy - 13, 30, bai)
        gc.Dispose()
        tempBmp.Dispose()
    End Sub
    ''' <summary>
    ''' Same as kakko, but draws the stretched brace onto the main page through g instead of g3.
    ''' </summary>
    Sub gkakko(xx As Integer, yy As Integer, bai As Integer)
        Dim tempBmp As New Bitmap(30, 60)
        Dim gc As Graphics = Graphics.FromImage(tempBmp)
        gc.FillRectangle(Brushes.White, 0, 0, 30, 60)
        gc.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(tempBmp, xx - 10, yy - 13, 30, bai)
        gc.Dispose()
        tempBmp.Dispose()
    End Sub
    ''' <summary>
    ''' Lays out the markup string st on the page at (xx, yy) through g. yoko is the horizontal pen
    ''' offset in pixels and hako the width used so far in half-width units, where a full-width
    ''' character counts 2. su sets the wrap limit: 2 times su units or 27 times su pixels. Each
    ''' pass handles the first character of st and removes it at the end. Markers that take several
    ''' characters cut their content out in one pass. The Þ and Ý markers switch sentaku, which
    ''' lowers denominator characters by 4 px until it is switched back.
    ''' </summary>
    Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim k As Integer
        Dim l As Integer
        Dim taku1 As String
        Dim taku2 As String
        Dim taku3 As String
        Dim tempBmp As New Bitmap(50, 100)
        Dim gc As Graphics = Graphics.FromImage(tempBmp)
        '変形用Graphicsオブジェクトの作成
        Dim sentaku As Boolean = False
        Dim rutoflg As Boolean = False
        Dim rutoxx As Integer
        Dim rutoxx2 As Integer
        Dim rutoL As Integer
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
        ' Each wrapped line starts 40 px below the previous one.
        tate = 40
        ' The first text row is drawn 12 px below the given yy. This leaves room for numerators,
        ' which are drawn at yy - 12.
        yy = 12 + yy
        yoko = 0
        hako = 0
        ' The loop limit is read once, from the original length. Multi-character markers consume
        ' more than one character per pass, and they append spaces so st never runs empty before
        ' the count ends. Those spaces are later drawn as blank half-width characters after the
        ' real text.
        For a = 1 To st.Length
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
                ' Inside the root, lowercase letters advance 18 px, ^ draws a superscript 2 that
                ' advances 10 px, characters from ' through 9 (digits and ( ) * + , - . /) advance
                ' 15 px, and anything else advances 23 px.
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
                ' The bar starts from the text length rather than the drawn widths. For &3& at
                ' yoko 0: the sign sits at 3, yoko becomes 19, the digit takes it to 34, and the
                ' bar runs from xx + 28 to xx + 39 at yy + 1.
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
                ' Handles #numerator/denominator#. The text up to / becomes taku1 and the text up
                ' to the next # becomes taku2. st is left starting at the closing #, which this
                ' pass removes. Both / and the closing # must be present, or IndexOf gives -1 and
                ' Strings.Left raises an exception. The appended blanks include one full-width
                ' space, which counts 2 units when it is drawn later.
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
                    ' A numerator of exactly "0" draws just 0, and a denominator of exactly "1"
                    ' draws just the numerator. Neither case draws a bar.
                    If taku1 = "0" Then
                        g.DrawString("0", fonttype1, Brushes.Black, xx + yoko, yy)
                        yoko = yoko + 15
                        hako = hako + 1
                    ElseIf taku2 = "1" Then
                        g.DrawString(taku1, fonttype1, Brushes.Black, xx + yoko, yy)
                        yoko = yoko + taku1.Length * 15
                        hako = hako + taku1.ToString.Length
                    Else
                        ' When the numerator is shorter, it is shifted right by 7 px for each
                        ' character of difference, half the 14 px pitch, so it sits centred over
                        ' the denominator. For #1/12#, sapo1 = 7.
                        If taku1.ToString.Length < taku2.ToString.Length Then
                            sapo1 = (taku2.ToString.Length - taku1.ToString.Length) * 7
                            taipop = xx + yoko + 5
                            rutost = 0
                            sapoa = 0
                            sapob = 0
                            rutosq = 0
                            taiped = 0
                            For k = 0 To taku1.Length - 1
                                ' A root in the numerator takes 17 px. sapoa marks where the
                                ' radicand begins, and rutost = 6 widens the bar and the advance.
                                ' rutosq = 2 shifts the denominator right.
                                If taku1.Substring(k, 1) = "√" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, taipop + sapo1, yy - 12)
                                    'ルートの前の座標
                                    sapoa = taipop + 15 + 5
                                    taipop = taipop + 15 + 2
                                    rutost = 6
                                    'ルートの後の座標
                                    rutosq = 2
                                    rutoxx2 = taipop
                                    ' rutoL counts the characters from the root sign to the end of
                                    ' the numerator, and 15 px per character sets the length of
                                    ' the root bar drawn after the loop. For √2 with a 3-character
                                    ' denominator, sapo1 is 7 and rutoxx2 is the start plus 17.
                                    ' The bar then runs from the start plus 24 to the start plus
                                    ' 47.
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
                                ' After a root, each + or - records a stop 5 px into that
                                ' operator. The last one found is the one kept, so the root bar
                                ' ends before the trailing term.
                                If rutost = 6 Then
                                    If taku1.Substring(k, 1) = "+" Or taku1.Substring(k, 1) = "-" Then
                                        taiped = taipop + 5 - 14
                                    End If
                                End If
                            Next
                            If taku1.IndexOf("√") >= 0 Then
                                g.DrawLine(pen1b, rutoxx2 + sapo1, yy - 11, rutoxx2 + sapo1 + 15 * rutoL - 7, yy - 11)
                            End If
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
                            ' With the shorter numerator, the bar length follows the denominator
                            ' at 13 px per character plus 5. For #1/12#, taco = 31, the bar spans
                            ' yoko + 5 to yoko + 44, and yoko then grows by 43 while hako grows by
                            ' 3.
                            taco = taku2.ToString.Length * 13 + 5
                            g.DrawLine(pen1b, xx + yoko + 5, 25 + yy - 12, xx + yoko + taco + 13, 25 + yy - 12)
                            yoko = yoko + taco + 7 + 5
                            hako = hako + taku2.ToString.Length + 1
                        Else
                            'ルート用座標
                            sapo1 = (taku1.ToString.Length - taku2.ToString.Length) * 7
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
                                If rutost = 6 Then
                                    If taku1.Substring(k, 1) = "+" Or taku1.Substring(k, 1) = "-" Then
                                        taiped = taipop + 5 - 14
                                    End If
                                End If
                            Next
                            ' The root bar runs from sapoa either to the last operator stop or, if
                            ' there is none, to 5 px past the numerator. For √3+1 starting at X,
                            ' the sign is at X, 3 is at X + 17, + is at X + 31 with the stop at X
                            ' + 36, and 1 is at X + 45. The bar then spans X + 20 to X + 36, over
                            ' the 3 only.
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
                            ' The bar length follows the numerator at 14 px per character plus 5,
                            ' widened by rutost. For #12/5#, taco = 38, the bar ends at yoko + 45,
                            ' yoko grows by 45, and the 5 is centred 7 px in.
                            taco = taku1.ToString.Length * 14 + 5
                            g.DrawLine(pen1b, xx + yoko + 5, 25 + yy - 12, xx + yoko + taco + 7 + rutost, 25 + yy - 12)
                            yoko = yoko + taco + 7 + 5 + rutost - 5
                            hako = hako + taku1.ToString.Length + 1
                        End If
                    End If
                Else
                    ' Ordinary characters are drawn in the body font. Their width depends on their
                    ' Shift_JIS byte count: a single-byte character advances 14 px and 1 unit. A
                    ' two-byte character advances 28 px and 2 units, except the degree sign, which
                    ' advances only 12 px.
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
                ' This ends the overline armed by ¶. It runs from just after the sign to the
                ' current pen position, so it also covers any letters, superscripts or brackets
                ' drawn between the sign and this item.
                If rutoflg Then
                    g.DrawLine(pen1b, rutoxx, yy - 12, yoko + xx, yy - 12)
                    rutoflg = False
                End If
            End If
            ' This is the wrap test. For the question text, with su = 21, a line breaks after 42
            ' units (21 full-width characters) or once yoko passes 567 px. For the panel number,
            ' with su = 5, it breaks after 10 units or 135 px.
            If hako >= su * 2 Or yoko > 27 * su Then
                ' If the character after the current one is a full-width or half-width comma or
                ' full stop, it is drawn at the end of this line instead of starting the next. The
                ' current character is removed here and the punctuation by the Remove below. The
                ' extra space keeps the length the loop counts on.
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
            ' Removing the handled character makes Strings.Left(st, 1) in the next pass see the
            ' next one.
            st = st.Remove(0, 1)
        Next
        gc.Dispose()
        tempBmp.Dispose()
    End Sub
    ''' <summary>
    ''' Works the same way as gyou2, character for character, but draws onto g3 (img3) instead of
    ''' the main page. Any change to a layout rule in gyou2 has to be repeated here for the two to
    ''' keep producing the same output.
    ''' </summary>
    Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim k As Integer
        Dim l As Integer
        Dim taku1 As String
        Dim taku2 As String
        Dim taku3 As String
        Dim tempBmp As New Bitmap(50, 100)
        Dim gc As Graphics = Graphics.FromImage(tempBmp)
        '変形用Graphicsオブジェクトの作成
        Dim sentaku As Boolean = False
        Dim rutoflg As Boolean = False
        Dim rutoxx As Integer
        Dim rutoxx2 As Integer
        Dim rutoL As Integer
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
        yy = 12 + yy
        yoko = 0
        hako = 0
        For a = 1 To st.Length
            If Strings.Left(st, 1) = "Þ" Then
                sentaku = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                sentaku = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, a) < "{" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + yoko, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    yoko = yoko + 22
                Else
                    yoko = yoko + 15
                End If
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + 12
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fonttype2, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + 12
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(tempBmp, xx + yoko + 5, yy - 12, 50, 200)
                yoko = yoko + 11
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(tempBmp, xx + yoko + 3, yy - 12, 50, 200)
                yoko = yoko + 14 - 5 + 3
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(tempBmp, xx + yoko + 5, yy - 12, 50, 200)
                yoko = yoko + 11
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(tempBmp, xx + yoko + 3, yy - 12, 50, 200)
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
                g3.DrawString("√", fonttype1, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + 19
                hako = hako + 1
                taku3 = taku1
                For l = 1 To taku1.Length
                    If Strings.Left(taku3, 1) >= "a" And Strings.Left(taku3, a) < "{" Then
                        g3.DrawString(Strings.Left(taku3, 1), fonttype3, Brushes.Black, xx + yoko, yy - 6 + 3)
                        If Strings.Left(taku3, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            yoko = yoko + 18
                        Else
                            yoko = yoko + 18
                        End If
                        hako = hako + 1
                    ElseIf Strings.Left(taku3, 1) = "^" Then
                        g3.DrawString("2", fonttype2, Brushes.Black, xx + yoko, yy)
                        yoko = yoko + 10
                        hako = hako + 1
                    ElseIf Strings.Left(taku3, 1) >= "'" And Strings.Left(taku3, 1) < ":" Then
                        g3.DrawString(Strings.Left(taku3, 1), fonttype1, Brushes.Black, xx + yoko, yy - 6 + 7)
                        yoko = yoko + 15
                        hako = hako + 1
                    Else
                        g3.DrawString(Strings.Left(taku3, 1), fonttype1, Brushes.Black, xx + yoko, yy - 6 + 7)
                        yoko = yoko + 23
                        hako = hako + 1
                    End If
                    taku3 = taku3.Remove(0, 1)
                Next
                g3.DrawLine(pen1b, xx + yoko - taku1.Length * 16 + 10, yy + 1, xx + yoko + 5, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                hakoi = st.IndexOf("@")
                taku1 = Strings.Left(st, hakoi)
                taku2 = ""
                For l = 1 To taku1.Length + 2
                    taku2 = taku2 + " "
                Next
                st = st.Remove(0, hakoi) + taku2
                g3.DrawString(taku1, fonttype1, Brushes.Black, xx + yoko + 3, yy)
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
                g3.DrawString(taku1, fonttype1, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + taku1.Length * 16
                hako = hako + taku1.Length
                g3.DrawArc(pen1b, xx + yoko - taku1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, xx + yoko + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + yoko + 3, yy + 8)
                yoko = yoko + 17
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + 12
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + yoko + 3, yy - 12)
                yoko = yoko + 12
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + yoko + 3, yy - 12)
                yoko = yoko + 12
                hako = hako + 1
            ElseIf Strings.Left(st, 1) = "¶" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(tempBmp, xx + yoko + 5, yy - 12, 50, 180)
                g3.FillRectangle(Brushes.White, xx + yoko + 17, yy - 12, 8, 12)
                yoko = yoko + 13
                hako = hako + 1
                rutoflg = True
                rutoxx = xx + yoko + 3
            Else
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
                    If taku1 = "0" Then
                        g3.DrawString("0", fonttype1, Brushes.Black, xx + yoko, yy)
                        yoko = yoko + 15
                        hako = hako + 1
                    ElseIf taku2 = "1" Then
                        g3.DrawString(taku1, fonttype1, Brushes.Black, xx + yoko, yy)
                        yoko = yoko + taku1.Length * 15
                        hako = hako + taku1.ToString.Length
                    Else
                        If taku1.ToString.Length < taku2.ToString.Length Then
                            sapo1 = (taku2.ToString.Length - taku1.ToString.Length) * 7
                            taipop = xx + yoko + 5
                            rutost = 0
                            sapoa = 0
                            sapob = 0
                            rutosq = 0
                            taiped = 0
                            For k = 0 To taku1.Length - 1
                                If taku1.Substring(k, 1) = "√" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, taipop + sapo1, yy - 12)
                                    'ルートの前の座標
                                    sapoa = taipop + 15 + 5
                                    taipop = taipop + 15 + 2
                                    rutost = 6
                                    'ルートの後の座標
                                    rutosq = 2
                                    rutoxx2 = taipop
                                    rutoL = taku1.Length - taku1.IndexOf("√")
                                ElseIf taku1.Substring(k, 1) = "Æ" Then
                                    g3.DrawString("+", fonttype1, Brushes.Black, taipop + sapo1, yy - 14)
                                    g3.DrawString("-", fonttype1, Brushes.Black, taipop + sapo1, yy - 4)
                                    taipop = taipop + 14
                                ElseIf taku1.Substring(k, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, taipop + sapo1 + 4, yy - 12)
                                    taipop = taipop + 10
                                ElseIf taku1.Substring(k, 1) >= "a" And taku1.Substring(k, 1) <= "z" Then
                                    g3.DrawString(taku1.Substring(k, 1), fonttype3, Brushes.Black, taipop + sapo1, yy - 12 - 5 + 2)
                                    taipop = taipop + 14
                                Else
                                    g3.DrawString(taku1.Substring(k, 1), fonttype1, Brushes.Black, taipop + sapo1, yy - 12)
                                    taipop = taipop + 14
                                End If
                                If rutost = 6 Then
                                    If taku1.Substring(k, 1) = "+" Or taku1.Substring(k, 1) = "-" Then
                                        taiped = taipop + 5 - 14
                                    End If
                                End If
                            Next
                            If taku1.IndexOf("√") >= 0 Then
                                g3.DrawLine(pen1b, rutoxx2 + sapo1, yy - 11, rutoxx2 + sapo1 + 15 * rutoL - 7, yy - 11)
                            End If
                            For k = 0 To taku2.Length - 1
                                If taku2.Substring(k, 1) >= "a" And taku2.Substring(k, 1) <= "z" Then
                                    g3.DrawString(taku2.Substring(k, 1), fonttype3, Brushes.Black, xx + yoko + 5 + 15 * k, 23 + yy - 12 - 5 + 2)
                                ElseIf taku2.Substring(k, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, xx + yoko + 5 + 15 * k, 23 + yy - 12 + 2)
                                ElseIf taku2.Substring(k, 1) = "ß" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + yoko + 5 + 15 * k, 23 + yy - 8)
                                    sentaku = True
                                    g3.DrawLine(pen1b, xx + yoko + 15 + 15 * (k + 1), 25 + yy - 9, xx + yoko + 15 + 15 * (k + 1) + 10, 25 + yy - 9)
                                ElseIf taku2.Substring(k, 1) = "á" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + yoko + 5 + 15 * k, 23 + yy - 8)
                                    sentaku = True
                                    g3.DrawLine(pen1b, xx + yoko + 15 + 15 * (k + 1), 25 + yy - 9, xx + yoko + 15 + 15 * (k + 1) + 25, 25 + yy - 9)
                                Else
                                    If sentaku = False Then
                                        g3.DrawString(taku2.Substring(k, 1), fonttype1, Brushes.Black, xx + yoko + 5 + 15 * k, 23 + yy - 12)
                                        g3.DrawString(taku2.Substring(k, 1), fonttype1, Brushes.Black, xx + yoko + 5 + 15 * k, 23 + yy - 12)
                                    Else
                                        g3.DrawString(taku2.Substring(k, 1), fonttype1, Brushes.Black, xx + yoko + 5 + 15 * k, 23 + yy - 8)
                                    End If
                                End If
                            Next
                            taco = taku2.ToString.Length * 13 + 5
                            g3.DrawLine(pen1b, xx + yoko + 5, 25 + yy - 12, xx + yoko + taco + 13, 25 + yy - 12)
                            yoko = yoko + taco + 7 + 5
                            hako = hako + taku2.ToString.Length + 1
                        Else
                            'ルート用座標
                            sapo1 = (taku1.ToString.Length - taku2.ToString.Length) * 7
                            taipop = xx + yoko + 5
                            rutost = 0
                            sapoa = 0
                            sapob = 0
                            rutosq = 0
                            taiped = 0
                            For k = 0 To taku1.Length - 1
                                If taku1.Substring(k, 1) = "√" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, taipop, yy - 12)
                                    'ルートの前の座標
                                    sapoa = taipop + 15 + 5
                                    taipop = taipop + 15 + 2
                                    rutost = 6
                                    'ルートの後の座標
                                    rutosq = 2
                                ElseIf taku1.Substring(k, 1) = "Æ" Then
                                    g3.DrawString("+", fonttype1, Brushes.Black, taipop, yy - 14)
                                    g3.DrawString("-", fonttype1, Brushes.Black, taipop, yy - 4)
                                    taipop = taipop + 14
                                ElseIf taku1.Substring(k, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, taipop + 4, yy - 12)
                                    taipop = taipop + 10
                                ElseIf taku1.Substring(k, 1) >= "a" And taku1.Substring(k, 1) <= "z" Then
                                    g3.DrawString(taku1.Substring(k, 1), fonttype3, Brushes.Black, taipop, yy - 12 - 5)
                                    taipop = taipop + 14
                                Else
                                    g3.DrawString(taku1.Substring(k, 1), fonttype1, Brushes.Black, taipop, yy - 12)
                                    taipop = taipop + 14
                                End If
                                If rutost = 6 Then
                                    If taku1.Substring(k, 1) = "+" Or taku1.Substring(k, 1) = "-" Then
                                        taiped = taipop + 5 - 14
                                    End If
                                End If
                            Next
                            If rutost = 6 Then
                                taip = taipop + 5
                                If taip > taiped And taiped > 0 Then
                                    g3.DrawLine(pen1b, sapoa, yy - 11, taiped, yy - 11)
                                Else
                                    g3.DrawLine(pen1b, sapoa, yy - 11, taip, yy - 11)
                                End If
                            End If
                            For k = 0 To taku2.Length - 1
                                If taku2.Substring(k, 1) >= "a" And taku2.Substring(k, 1) <= "z" Then
                                    g3.DrawString(taku2.Substring(k, 1), fonttype3, Brushes.Black, xx + yoko + 5 + sapo1 + rutosq + 15 * k, 23 + yy - 12 - 5 + 0)
                                ElseIf taku2.Substring(k, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, xx + yoko + 5 + sapo1 + rutosq + 15 * k, 23 + yy - 12 + 2)
                                ElseIf taku2.Substring(k, 1) = "ß" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + yoko + 5 + sapo1 + rutosq + 15 * k, 23 + yy - 8)
                                    sentaku = True
                                    g3.DrawLine(pen1b, xx + yoko + 15 + sapo1 + rutosq + 15 * (k + 1), 25 + yy - 9, xx + yoko + 15 + sapo1 + rutosq + 15 * (k + 1) + 10, 25 + yy - 9)
                                ElseIf taku2.Substring(k, 1) = "á" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + yoko + 5 + sapo1 + rutosq + 15 * k, 23 + yy - 8)
                                    sentaku = True
                                    g3.DrawLine(pen1b, xx + yoko + 15 + sapo1 + rutosq + 15 * (k + 1), 25 + yy - 9, xx + yoko + 15 + sapo1 + rutosq + 15 * (k + 1) + 25, 25 + yy - 9)
                                Else
                                    If sentaku = False Then
                                        g3.DrawString(taku2.Substring(k, 1), fonttype1, Brushes.Black, xx + yoko + 5 + sapo1 + rutosq + 15 * k, 23 + yy - 12)
                                    Else
                                        g3.DrawString(taku2.Substring(k, 1), fonttype1, Brushes.Black, xx + yoko + 5 + sapo1 + rutosq + 15 * k, 23 + yy - 8)
                                    End If
                                End If
                            Next
                            taco = taku1.ToString.Length * 14 + 5
                            g3.DrawLine(pen1b, xx + yoko + 5, 25 + yy - 12, xx + yoko + taco + 7 + rutost, 25 + yy - 12)
                            yoko = yoko + taco + 7 + 5 + rutost - 5
                            hako = hako + taku1.ToString.Length + 1
                        End If
                    End If
                Else
                    g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + yoko, yy)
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
                If rutoflg Then
                    g3.DrawLine(pen1b, rutoxx, yy - 12, yoko + xx, yy - 12)
                    rutoflg = False
                End If
            End If
            If hako >= su * 2 Or yoko > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + yoko, yy)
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
    ''' After a Yes/No confirmation, puts the current picture on the clipboard. Passing True to
    ''' SetDataObject keeps the image available after the application exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "",
MessageBoxButtons.YesNo,
MessageBoxIcon.Information)
        If result = DialogResult.Yes Then
            With PictureBox1
                'クリップボードにコピー
                If Not (.Image Is Nothing) Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If

    End Sub

    ''' <summary>
    ''' Builds the page. Fonts must be chosen first because gyou2 reads fonttype1 to fonttype3. The
    ''' question arrays are then copied, the page cleared to white, each panel drawn, and the
    ''' finished bitmap shown.
    ''' </summary>
    Private Sub form32_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim xx As Integer
        Dim yy As Integer
        ' The RadioButton1 setting on Form31 selects the bold font set. Otherwise the regular set
        ' is used.
        If Form31.RadioButton1.Checked Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        For i = 1 To 100
            mondai(i) = Form31.mondai(i)
            moniti(i) = Form31.moniti(i)
            monstkota(i) = Form31.monstkota(i)
            monkotas(i) = Form31.monkotas(i)
        Next
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        ' Lays out the panels as two columns, at x 0 and 655, and three rows, at y 10, 655 and
        ' 1300. The panels are numbered down the left column first and then down the right.
        For i = 1 To 6
            Select Case i
                Case 1
                    xx = 0
                    yy = 10
                Case 2
                    xx = 0
                    yy = 655
                Case 3
                    xx = 0
                    yy = 1300
                Case 4
                    xx = 655
                    yy = 10
                Case 5
                    xx = 655
                    yy = 655
                Case 6
                    xx = 655
                    yy = 1300
            End Select
            ' Each panel shows its number, such as "3.", and then the question mondai(1 + (i - 1)
            ' * 10) indented 20 px. Panels 1 to 6 therefore show questions 1, 11, 21, 31, 41 and
            ' 51. With su = 21 the text wraps by about 587 px, which keeps the left column clear
            ' of the divider at 650.
            gyou2(0 + xx, 0 + yy, i.ToString + ".", 5)
            ' In Visual Basic, Nothing compares equal to "", so an unfilled question slot is
            ' skipped as well.
            If mondai(1 + (i - 1) * 10) <> "" Then
                gyou2(20 + xx, 0 + yy, mondai(1 + (i - 1) * 10), 21)
            End If
        Next
        ' A vertical divider at x 650 separates the two columns. It runs down to 1910, near the
        ' foot of the 1935 px page.
        g.DrawLine(pen1b, 650, 0, 650, 1910)
        ' The picture box takes img itself, so drawing to g afterwards would change the image that
        ' is printed and copied.
        Me.PictureBox1.Image = img
    End Sub
End Class
