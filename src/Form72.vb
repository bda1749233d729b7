' Lays out a printable sheet of up to six numbered problems and shows it in PictureBox1.
' Form72_Load copies the problem arrays from Form71 and picks bold or regular fonts. It then
' places the problems in a two-column, three-row grid on img through gyou2. gyou2 sets a string
' one character at a time, reading special characters as markup for stacked fractions, roots,
' raised digits, tall brackets and stacked plus/minus signs, and it wraps lines against a width
' budget. gyou23 follows the same rules on img3, Button1 prints the shown image, and clicking the
' picture copies it to the clipboard.
Imports System.Drawing.Printing
Public Class Form72
    Dim memoryImage As Bitmap
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Drawing.Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Main page bitmap. gyou2 and gkakko draw on it through g, Form72_Load fills it white and
    ''' hands it to PictureBox1, and a divider at x = 650 splits it into two columns.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Drawing.Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Drawing.Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' gyou23 and kakko draw on this bitmap through g3 instead of img, so their output is kept
    ''' apart from the page that is shown and printed.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Drawing.Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Drawing.Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600)
    Dim pg As Drawing.Graphics = Graphics.FromImage(pic)


    ''' <summary>
    ''' Form72_Load chooses between the regular set fnt/fntt/fntcc and the bold set
    ''' fntb/fnttb/fntccb and copies the choice into fonttype1..3. gyou2 and gyou23 draw only
    ''' through those three fields.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23) '文字設定（センタリング数字）
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16) '文字設定（小さい文字）
    Dim fnt As New Font("ＭＳ 明朝", 20) '文字設定（漢字・ひらがな用）
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold) '文字設定（漢字・ひらがな用Bold）
    Dim fntn As New Font("ＭＳ 明朝", 20, Drawing.FontStyle.Italic) '文字設定（漢字・ひらがな用イタリック）
    Dim fnti As New Font("ＭＳ 明朝", 20, Drawing.FontStyle.Italic) '文字設定（漢字・ひらがな・イタリック）
    Dim fntc As New Font("Times New Roman", 26)  '文字設定（小括弧）
    Dim fntcc As New Font("Times New Roman", 22, Drawing.FontStyle.Italic) '文字設定（数字用）斜字体
    Dim fntccb As New Font("Times New Roman", 22, Drawing.FontStyle.Bold Or Drawing.FontStyle.Italic) '文字設定（数字用）Bold 斜字体
    Dim fntg As New Font("ＭＳ 明朝", 16) '文字設定（漢字・ひらがな用小)
    Dim fntgi As New Font("ＭＳ 明朝", 16, Drawing.FontStyle.Italic) '文字設定（漢字・ひらがな)
    Dim fntge As New Font("Times New Roman", 16, Drawing.FontStyle.Italic) '文字設定（英語用小)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20) '文字設定（漢字・ひらがな用Pｺﾞｼｯｸ）
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12) '上付き文字用
    Dim fnttb As New Font("ＭＳ Ｐゴシック", 12, Drawing.FontStyle.Bold) '上付き文字用
    Dim fnte As New Font("Times New Roman", 32, Drawing.FontStyle.Italic) 'ユークリド翻訳
    ''' <summary>
    ''' pen1b draws every fraction bar, root overbar and arc drawn in gyou2 and gyou23.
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
    ''' The problem arrays are filled only at indexes 1 to 100 by Form72_Load, so index 0 keeps its
    ''' default (Nothing or 0), and mondai's slots above 100 are never copied.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(120) As String
    Public monstkota(100) As String
    Public monnum As Integer
    ''' <summary>
    ''' These three fields stay Nothing until Form72_Load sets them, so gyou2 or gyou23 must run
    ''' after the load handler. DrawString with a Nothing font throws ArgumentNullException.
    ''' fonttype1 is the base text, fonttype2 the small raised digits, fonttype3 the italic Latin
    ''' letters.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font


#Region "印刷"
    ''' <summary>
    ''' Counts bytes in Shift_JIS. gyou2 compares this with the string's Length to tell a one-byte
    ''' character from a two-byte one: "a" gives 1 against Length 1, "あ" gives 2 against Length 1.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, for example sRight("abcde", 2) = "de". A length longer
    ''' than the string returns the whole string. A negative length passes the test, and then
    ''' Substring throws because the start index goes past the end.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String,
                           ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Returns the first iLength characters, for example sLeft("abcde", 2) = "ab". A length longer
    ''' than the string returns the whole string. A negative length passes the test and makes
    ''' Substring throw.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String,
                           ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Shows the print dialog and then the page setup dialog for the same PrintDocument. Printing
    ''' starts only when both return OK, so cancelling either one prints nothing.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim pd As New Drawing.Printing.PrintDocument
        '印刷イベントのハンドラ
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        'ダイアログの作成
        Dim pdlg As New PrintDialog
        'PrintDocumentの指定
        pdlg.Document = pd
        'ページ設定の作成
        Dim psdlg As New PageSetupDialog
        'PrintDocumentの指定
        psdlg.Document = pd
        ' Margins are in hundredths of an inch, so 150 gives 1.5 inches on every side. They are
        ' set before the page setup dialog opens, so the dialog shows them as the starting values
        ' and the user can change them.
        psdlg.PageSettings.Margins.Top = 150
        psdlg.PageSettings.Margins.Bottom = 150
        psdlg.PageSettings.Margins.Right = 150
        psdlg.PageSettings.Margins.Left = 150
        If pdlg.ShowDialog = DialogResult.OK Then
            If psdlg.ShowDialog = DialogResult.OK Then

                '印刷
                pd.Print()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints a single page. The whole PictureBox image is stretched to fill MarginBounds, so the
    ''' 1300×1935 page is scaled without keeping its aspect ratio. DrawImage throws if the image is
    ''' Nothing, which Form72_Load prevents by assigning img.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim rect As Rectangle = e.MarginBounds
        e.Graphics.DrawImage(Me.PictureBox1.Image, rect)
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Renders "{" on a 30×60 white tile and stretches it onto g3 at (xx−10, yy−13), 30 wide and
    ''' bai pixels tall. bai = 120, for example, doubles the glyph's height. Because the tile is
    ''' opaque, it blanks whatever lay under that box.
    ''' </summary>
    Sub kakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        Dim kimg As New Bitmap(30, 60)
        Dim kg As Drawing.Graphics = Graphics.FromImage(kimg)
        kg.FillRectangle(Brushes.White, 0, 0, 30, 60)
        kg.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(kimg, (xx - 10), (yy - 13), 30, bai)
        ' The tile and its Graphics are made and disposed on every call, so nothing is kept
        ' between calls.
        kg.Dispose()
        kimg.Dispose()
    End Sub

    ''' <summary>
    ''' Same brace tile as kakko, but it is drawn onto g, and so onto the page bitmap img.
    ''' </summary>
    Sub gkakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        Dim kimg As New Bitmap(30, 60)
        Dim kg As Drawing.Graphics = Graphics.FromImage(kimg)
        kg.FillRectangle(Brushes.White, 0, 0, 30, 60)
        kg.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(kimg, (xx - 10), (yy - 13), 30, bai)
        kg.Dispose()
        kimg.Dispose()
    End Sub

    ''' <summary>
    ''' Sets st on img starting at (xx, yy + 12). x is the pen offset in pixels and c counts width
    ''' units, 1 for a one-byte character and 2 for a two-byte one. su sets the line length. Every
    ''' pass of the loop handles the character at the front of st and then removes it. Markup
    ''' characters draw fractions, roots, raised digits, tall brackets and stacked signs. A line
    ''' breaks 40 pixels lower once c or x passes its limit.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim x, c As Integer
        Dim sr, sr2, sr3 As String
        Dim m, mm, length, hinketu, hinketu2, a, b, c3, ab, last As Integer
        Dim stx As String
        Dim simg As New Bitmap(50, 100)
        Dim sg As Drawing.Graphics = Graphics.FromImage(simg)
        Dim ffflag As Boolean = False
        Dim flag As Boolean = False
        Dim c2, y As Integer
        ' y is the line pitch: each wrap moves yy down by 40 pixels.
        y = 40
        ' The 12-pixel shift lets the raised parts of a line, such as numerators and root bars
        ' drawn at yy−12, stay inside the area the caller gave.
        yy = 12 + yy
        x = 0
        c = 0
        ' The loop bound is fixed from the original length. Span markers (&, @, ¢, #) take several
        ' characters in one pass and pad st with spaces, so st never runs out before the last
        ' pass. Remove(0, 1) on an empty string would throw. Any passes left over draw those
        ' spaces as blanks, which still move x and c.
        For j As Integer = 1 To st.Length
            ' Þ turns ffflag on and Ý turns it off. While ffflag is on, ordinary denominator
            ' characters are drawn 4 pixels lower (yy−8 instead of yy−12). Neither marker draws
            ' anything or moves x or c.
            If Microsoft.VisualBasic.Left(st, 1) = "Þ" Then
                ffflag = True
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ý" Then
                ffflag = False
            ElseIf Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, j) < "{" Then
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype3, Brushes.Black, (xx + x), (yy - 6 + 2))
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15
                End If
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "~" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Í" Then
                sg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                sg.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(simg, (xx + x + 5), (yy - 12), 50, 200)
                x = x + 11
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ì" Then
                sg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                sg.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(simg, (xx + x + 3), (yy - 12), 50, 200)
                x = x + 14 - 5 + 3
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ú" Then
                sg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                sg.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(simg, (xx + x + 5), (yy - 12), 50, 200)
                x = x + 11
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ù" Then
                sg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                sg.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(simg, (xx + x + 3), (yy - 12), 50, 200)
                x = x + 14 - 5 + 3
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "&" Then
                ' Drops the opening marker and adds three spaces, so that IndexOf finds the
                ' closing "&". If the closing marker is missing, IndexOf gives −1 and Left throws
                ' on the negative length.
                st = st.Remove(0, 1) + "   "
                a = st.IndexOf("&")
                sr = Microsoft.VisualBasic.Left(st, a)
                sr2 = ""
                For i As Integer = 1 To sr.Length + 2
                    sr2 = sr2 + " "
                Next
                ' Cuts the enclosed text but keeps the closing marker, which the Remove at the end
                ' of the pass takes away. The sr.Length + 2 spaces added at the end keep st long
                ' enough for the remaining passes.
                st = st.Remove(0, a) + sr2
                g.DrawString("√", fonttype1, Brushes.Black, (xx + x + 3), yy)
                x = x + 19
                c = c + 1
                sr3 = sr
                For i As Integer = 1 To sr.Length
                    If Microsoft.VisualBasic.Left(sr3, 1) >= "a" And Microsoft.VisualBasic.Left(sr3, j) < "{" Then
                        g.DrawString(Microsoft.VisualBasic.Left(sr3, 1), fonttype3, Brushes.Black, (xx + x), (yy - 6 + 3))
                        If Microsoft.VisualBasic.Left(sr3, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                            x = x + 18
                        Else
                            x = x + 18
                        End If
                        c = c + 1
                    ElseIf Microsoft.VisualBasic.Left(sr3, 1) = "^" Then
                        g.DrawString("2", fonttype2, Brushes.Black, xx + x, yy)
                        x = x + 10
                        c = c + 1
                    ElseIf Microsoft.VisualBasic.Left(sr3, 1) >= "'" And Microsoft.VisualBasic.Left(sr3, 1) < ":" Then
                        g.DrawString(Microsoft.VisualBasic.Left(sr3, 1), fonttype1, Brushes.Black, (xx + x), (yy - 6 + 7))
                        x = x + 15
                        c = c + 1
                    Else
                        g.DrawString(Microsoft.VisualBasic.Left(sr3, 1), fonttype1, Brushes.Black, (xx + x), (yy - 6 + 7))
                        x = x + 23
                        c = c + 1
                    End If
                    sr3 = sr3.Remove(0, 1)
                Next
                ' The overbar starts sr.Length × 16 − 10 pixels back from the pen and ends 5 past
                ' it, one pixel below the top of the line.
                g.DrawLine(pen1b, xx + x - sr.Length * 16 + 10, yy + 1, xx + x + 5, yy + 1)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                a = st.IndexOf("@")
                sr = Microsoft.VisualBasic.Left(st, a)
                sr2 = ""
                For i As Integer = 1 To sr.Length + 2
                    sr2 = sr2 + " "
                Next
                st = st.Remove(0, a) + sr2
                g.DrawString(sr, fonttype1, Brushes.Black, (xx + x + 3), yy)
                x = x + sr.Length * 16
                c = c + sr.Length
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                a = st.IndexOf("¢")
                sr = Microsoft.VisualBasic.Left(st, a)
                sr2 = ""
                For i As Integer = 1 To sr.Length + 2
                    sr2 = sr2 + " "
                Next
                st = st.Remove(0, a) + sr2
                g.DrawString(sr, fonttype1, Brushes.Black, (xx + x + 3), yy)
                x = x + sr.Length * 16
                c = c + sr.Length
                g.DrawArc(pen1b, xx + x - sr.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Æ" Then
                g.DrawString("+", fonttype1, Brushes.Black, (xx + x + 3), (yy - 2))
                g.DrawString("-", fonttype1, Brushes.Black, (xx + x + 3), (yy + 8))
                x = x + 17
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, (xx + x + 3), (yy - 12))
                x = x + 12
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, (xx + x + 3), (yy - 12))
                x = x + 12
                c = c + 1
#Region "√"
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¶" Then
                ' ¶ draws a √ stretched from 100 to 180 pixels tall, then whitens an 8×12 patch at
                ' its top right. It sets flag and records in hinketu where the overbar starts. The
                ' bar is drawn only after the next character that reaches the plain or fraction
                ' branch, so it covers that one character.
                sg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                sg.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(simg, (xx + x + 5), (yy - 12), 50, 180)
                g.FillRectangle(Brushes.White, xx + x + 17, yy - 12, 8, 12)
                x = x + 13
                c = c + 1
                flag = True
                hinketu = xx + x + 3
#End Region
            Else
                ' "#num/den#" is a fraction. The numerator runs up to "/" and the denominator up
                ' to the closing "#". If either "/" or the closing "#" is missing, IndexOf gives
                ' −1 and Left throws.
                If Microsoft.VisualBasic.Left(st, 1) = "#" Then

                    ' Each cut adds spaces so that later Remove calls and the remaining passes
                    ' still find characters.
                    st = st.Remove(0, 1) + "  "
                    a = st.IndexOf("/")
                    sr = Microsoft.VisualBasic.Left(st, a)

                    st = st.Remove(0, a + 1) + "                   　  "
                    a = st.IndexOf("#")
                    sr2 = Microsoft.VisualBasic.Left(st, a)


                    st = st.Remove(0, a) + "                    　 "
                    ' Every fraction form starts 2 pixels after the pen.
                    x = x + 2

                    ' A numerator of "0" prints just "0" inline, and a denominator of "1" prints
                    ' the numerator inline at 15 pixels per character. Only other fractions are
                    ' stacked.
                    If sr = "0" Then
                        g.DrawString("0", fonttype1, Brushes.Black, xx + x, yy)
                        x = x + 15
                        c = c + 1
                    ElseIf sr2 = "1" Then
                        g.DrawString(sr, fonttype1, Brushes.Black, xx + x, yy)
                        x = x + sr.Length * 15
                        c = c + sr.ToString.Length
                    Else
                        ' A stacked fraction has its numerator at yy−12, its denominator at yy+11
                        ' and its bar at yy+13. This branch handles a denominator longer than the
                        ' numerator.
                        If sr.ToString.Length < sr2.ToString.Length Then
                            ' c3 is 7 pixels for each extra denominator character, half the
                            ' 14-pixel numerator pitch, so the numerator is centred. For "#3/12#",
                            ' c3 = 7.
                            c3 = (sr2.ToString.Length - sr.ToString.Length) * 7
                            a = xx + x + 5
                            m = 0
                            mm = 0
                            b = 0
                            c2 = 0
                            last = 0
                            For i As Integer = 0 To sr.Length - 1
                                If sr.Substring(i, 1) = "√" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, (a + c3), (yy - 12))
                                    mm = a + 15 + 5
                                    a = a + 15 + 2
                                    m = 6
                                    c2 = 2
                                    hinketu2 = a
                                    ' ab counts the characters from the √ to the end of the
                                    ' numerator. With "√3", ab = 2, so the bar comes to 15 × 2 − 7
                                    ' = 23 pixels.
                                    ab = sr.Length - sr.IndexOf("√")
                                ElseIf sr.Substring(i, 1) = "Æ" Then
                                    g.DrawString("+", fonttype1, Brushes.Black, (a + c3), (yy - 14))
                                    g.DrawString("-", fonttype1, Brushes.Black, (a + c3), (yy - 4))
                                    a = a + 14
                                ElseIf sr.Substring(i, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, (a + c3 + 4), (yy - 12))
                                    a = a + 10
                                ElseIf sr.Substring(i, 1) >= "a" And sr.Substring(i, 1) <= "z" Then
                                    g.DrawString(sr.Substring(i, 1), fonttype3, Brushes.Black, (a + c3), (yy - 12 - 5 + 2))
                                    a = a + 14
                                Else
                                    g.DrawString(sr.Substring(i, 1), fonttype1, Brushes.Black, (a + c3), (yy - 12))
                                    a = a + 14
                                End If
                                ' Once a √ has been seen, m is 6 and the position of each later +
                                ' or − is kept in last. Only the other branch uses last to end the
                                ' root bar.
                                If m = 6 Then
                                    If sr.Substring(i, 1) = "+" Or sr.Substring(i, 1) = "-" Then
                                        last = a + 5 - 14
                                    End If
                                End If
                            Next
                            ' The bar length comes from the characters counted from the √ to the
                            ' end of the numerator, 15 px each less 7. It is drawn whenever the
                            ' numerator holds a √.
                            If sr.IndexOf("√") >= 0 Then
                                g.DrawLine(pen1b, hinketu2 + c3, yy - 11, hinketu2 + c3 + 15 * ab - 7, yy - 11)
                            End If
                            ' Denominator characters sit on a fixed 15-pixel pitch from xx + x +
                            ' 5, whatever their kind.
                            For i As Integer = 0 To sr2.Length - 1
                                If sr2.Substring(i, 1) >= "a" And sr2.Substring(i, 1) <= "z" Then
                                    g.DrawString(sr2.Substring(i, 1), fonttype3, Brushes.Black, (xx + x + 5 + 15 * i), (23 + yy - 12 - 5 + 2))
                                ElseIf sr2.Substring(i, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, (xx + x + 5 + 15 * i), (23 + yy - 12 + 2))
                                ElseIf sr2.Substring(i, 1) = "ß" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, (xx + x + 5 + 15 * i), (23 + yy - 8))
                                    ffflag = True
                                    g.DrawLine(pen1b, xx + x + 15 + 15 * (i + 1), 25 + yy - 9, xx + x + 15 + 15 * (i + 1) + 10, 25 + yy - 9)
                                ElseIf sr2.Substring(i, 1) = "á" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, (xx + x + 5 + 15 * i), (23 + yy - 8))
                                    ffflag = True
                                    g.DrawLine(pen1b, xx + x + 15 + 15 * (i + 1), 25 + yy - 9, xx + x + 15 + 15 * (i + 1) + 25, 25 + yy - 9)
                                Else
                                    If ffflag = False Then
                                        g.DrawString(sr2.Substring(i, 1), fonttype1, Brushes.Black, (xx + x + 5 + 15 * i), (23 + yy - 12))
                                        g.DrawString(sr2.Substring(i, 1), fonttype1, Brushes.Black, (xx + x + 5 + 15 * i), (23 + yy - 12))
                                    Else
                                        g.DrawString(sr2.Substring(i, 1), fonttype1, Brushes.Black, (xx + x + 5 + 15 * i), (23 + yy - 8))
                                    End If
                                End If
                            Next
                            ' The bar and the advance follow the denominator. For a 2-character
                            ' denominator, c2 = 31, the bar runs from 5 to 44 past the pen, x
                            ' moves 43 and c grows by 3.
                            c2 = sr2.ToString.Length * 13 + 5
                            g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + c2 + 13, 25 + yy - 12)
                            x = x + c2 + 7 + 5
                            c = c + sr2.ToString.Length + 1
                        Else
                            ' The numerator is as long as the denominator or longer. The numerator
                            ' is drawn at a without offset, and c3 shifts the denominator right to
                            ' centre it. For "#123/4#", c3 = 14.
                            c3 = (sr.ToString.Length - sr2.ToString.Length) * 7
                            a = xx + x + 5
                            m = 0
                            mm = 0
                            b = 0
                            c2 = 0
                            last = 0
                            ' Same numerator glyph rules as above, without the c3 shift. A √ here
                            ' also sets c2 = 2, which nudges the denominator 2 pixels further
                            ' right.
                            For i As Integer = 0 To sr.Length - 1
                                If sr.Substring(i, 1) = "√" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, (a), (yy - 12))
                                    mm = a + 15 + 5
                                    a = a + 15 + 2
                                    m = 6
                                    c2 = 2
                                ElseIf sr.Substring(i, 1) = "Æ" Then
                                    g.DrawString("+", fonttype1, Brushes.Black, (a), (yy - 14))
                                    g.DrawString("-", fonttype1, Brushes.Black, (a), (yy - 4))
                                    a = a + 14
                                ElseIf sr.Substring(i, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, (a + 4), (yy - 12))
                                    a = a + 10
                                ElseIf sr.Substring(i, 1) >= "a" And sr.Substring(i, 1) <= "z" Then
                                    g.DrawString(sr.Substring(i, 1), fonttype3, Brushes.Black, (a), (yy - 12 - 5))
                                    a = a + 14
                                Else
                                    g.DrawString(sr.Substring(i, 1), fonttype1, Brushes.Black, (a), (yy - 12))
                                    a = a + 14
                                End If
                                If m = 6 Then
                                    If sr.Substring(i, 1) = "+" Or sr.Substring(i, 1) = "-" Then
                                        last = a + 5 - 14
                                    End If
                                End If
                            Next
                            ' The root bar runs from just after the √ to the numerator's end, or
                            ' it stops at the first + or − after the √. For "√2+1", with a0 the
                            ' start, mm = a0+20, last = a0+36 and b = a0+64, so the bar spans only
                            ' the "2".
                            If m = 6 Then
                                b = a + 5
                                If b > last And last > 0 Then
                                    g.DrawLine(pen1b, mm, yy - 11, last, yy - 11)
                                Else
                                    g.DrawLine(pen1b, mm, yy - 11, b, yy - 11)
                                End If
                            End If
                            ' The denominator starts at xx + x + 5 + c3 + c2, so it is centred
                            ' under the longer numerator and moved past a numerator root.
                            For i As Integer = 0 To sr2.Length - 1
                                If sr2.Substring(i, 1) >= "a" And sr2.Substring(i, 1) <= "z" Then
                                    g.DrawString(sr2.Substring(i, 1), fonttype3, Brushes.Black, (xx + x + 5 + c3 + c2 + 15 * i), (23 + yy - 12 - 5 + 0))
                                ElseIf sr2.Substring(i, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, (xx + x + 5 + c3 + c2 + 15 * i), (23 + yy - 12 + 2))
                                ElseIf sr2.Substring(i, 1) = "ß" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, (xx + x + 5 + c3 + c2 + 15 * i), (23 + yy - 8))
                                    ffflag = True
                                    g.DrawLine(pen1b, xx + x + 15 + c3 + c2 + 15 * (i + 1), 25 + yy - 9, xx + x + 15 + c3 + c2 + 15 * (i + 1) + 10, 25 + yy - 9)
                                ElseIf sr2.Substring(i, 1) = "á" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, (xx + x + 5 + c3 + c2 + 15 * i), (23 + yy - 8))
                                    ffflag = True
                                    g.DrawLine(pen1b, xx + x + 15 + c3 + c2 + 15 * (i + 1), 25 + yy - 9, xx + x + 15 + c3 + c2 + 15 * (i + 1) + 25, 25 + yy - 9)
                                Else
                                    If ffflag = False Then
                                        g.DrawString(sr2.Substring(i, 1), fonttype1, Brushes.Black, (xx + x + 5 + c3 + c2 + 15 * i), (23 + yy - 12))
                                    Else
                                        g.DrawString(sr2.Substring(i, 1), fonttype1, Brushes.Black, (xx + x + 5 + c3 + c2 + 15 * i), (23 + yy - 8))
                                    End If
                                End If
                            Next
                            ' c2 now holds the numerator's width, and m adds 6 pixels when there
                            ' is a root. For "#12/5#", c2 = 33, the bar runs from 5 to 40, and x
                            ' moves 40.
                            c2 = sr.ToString.Length * 14 + 5
                            g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + c2 + 7 + m, 25 + yy - 12)
                            x = x + c2 + 7 + 5 + m - 5
                            c = c + sr.ToString.Length + 1

                        End If

                    End If

                Else


                    ' Ordinary characters use the base font. One-byte characters take 14 pixels
                    ' and 1 unit. Two-byte characters take 28 pixels and 2 units, except "°",
                    ' which takes 12 pixels but still counts 2 units.
                    g.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype1, Brushes.Black, (xx + x), yy)
                    If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                        x = x + 14
                        c = c + 1
                    Else
                        If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                            x = x + 12
                        Else
                            x = x + 28
                        End If
                        c = c + 2
                    End If

                End If
                ' Finishes a pending ¶ root. The bar runs from hinketu to the pen at yy−12, after
                ' the one character that followed the ¶.
                If flag = True Then
                    g.DrawLine(pen1b, hinketu, yy - 12, x + xx, yy - 12)
                    flag = False
                End If
            End If
            ' Wraps when the unit count reaches twice su or x passes 27 × su pixels. With su = 21,
            ' the limits are 42 units or 567 pixels. With su = 5, used for the "1." labels, they
            ' are 10 units or 135 pixels.
            If c >= su * 2 Or x > 27 * (su) Then
                ' If the next character is a sentence-ending mark or a comma, it is drawn at the
                ' end of this line instead of starting the next one. Removing the current
                ' character here, plus the normal Remove below, takes away both, and the added
                ' space keeps the length.
                If Microsoft.VisualBasic.Mid(st, 2, 1) = "。" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "，" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "," Or Microsoft.VisualBasic.Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Microsoft.VisualBasic.Mid(st, 2, 1), fonttype1, Brushes.Black, (xx + x), yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                m = x
                c = 0
                yy = yy + y
                x = 0
            End If
            ' Takes away the character handled in this pass, so the next pass sees the following
            ' one at the front.
            st = st.Remove(0, 1)
        Next
        ' The bracket and root tile lives only for one call and is disposed here.
        sg.Dispose()
        simg.Dispose()
    End Sub

    ''' <summary>
    ''' Follows the same markup, spacing and wrapping rules as gyou2, but every glyph, bar, arc and
    ''' stretched tile goes to g3 and so onto img3. Any change to the layout rules has to be made in
    ''' both methods to keep their output the same.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim x, c As Integer
        Dim sr, sr2, sr3 As String
        Dim m, mm, length, hinketu, hinketu2, a, b, c3, ab, last As Integer
        Dim stx As String
        Dim simg As New Bitmap(50, 100)
        Dim sg As Drawing.Graphics = Graphics.FromImage(simg)
        Dim ffflag As Boolean = False
        Dim flag As Boolean = False
        Dim c2, y As Integer
        y = 40
        yy = 12 + yy
        x = 0
        c = 0
        ' As in gyou2, the bound is taken once from the original length, and span markers pad st
        ' so that each remaining pass still has a character to remove.
        For j As Integer = 1 To st.Length
            If Microsoft.VisualBasic.Left(st, 1) = "Þ" Then
                ffflag = True
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ý" Then
                ffflag = False
            ElseIf Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, j) < "{" Then
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype3, Brushes.Black, (xx + x), (yy - 6 + 2))
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15
                End If
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¡" Then
                g3.DrawString("4", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Í" Then
                sg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                sg.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(simg, (xx + x + 5), (yy - 12), 50, 200)
                x = x + 11
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ì" Then
                sg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                sg.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(simg, (xx + x + 3), (yy - 12), 50, 200)
                x = x + 14 - 5 + 3
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ú" Then
                sg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                sg.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(simg, (xx + x + 5), (yy - 12), 50, 200)
                x = x + 11
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ù" Then
                sg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                sg.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(simg, (xx + x + 3), (yy - 12), 50, 200)
                x = x + 14 - 5 + 3
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                a = st.IndexOf("&")
                sr = Microsoft.VisualBasic.Left(st, a)
                sr2 = ""
                For i As Integer = 1 To sr.Length + 2
                    sr2 = sr2 + " "
                Next
                st = st.Remove(0, a) + sr2
                g3.DrawString("√", fonttype1, Brushes.Black, (xx + x + 3), yy)
                x = x + 19
                c = c + 1
                sr3 = sr
                For i As Integer = 1 To sr.Length
                    If Microsoft.VisualBasic.Left(sr3, 1) >= "a" And Microsoft.VisualBasic.Left(sr3, j) < "{" Then
                        g3.DrawString(Microsoft.VisualBasic.Left(sr3, 1), fonttype3, Brushes.Black, (xx + x), (yy - 6 + 3))
                        If Microsoft.VisualBasic.Left(sr3, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                            x = x + 18
                        Else
                            x = x + 18
                        End If
                        c = c + 1
                    ElseIf Microsoft.VisualBasic.Left(sr3, 1) = "^" Then
                        g3.DrawString("2", fonttype2, Brushes.Black, xx + x, yy)
                        x = x + 10
                        c = c + 1
                    ElseIf Microsoft.VisualBasic.Left(sr3, 1) >= "'" And Microsoft.VisualBasic.Left(sr3, 1) < ":" Then
                        g3.DrawString(Microsoft.VisualBasic.Left(sr3, 1), fonttype1, Brushes.Black, (xx + x), (yy - 6 + 7))
                        x = x + 15
                        c = c + 1
                    Else
                        g3.DrawString(Microsoft.VisualBasic.Left(sr3, 1), fonttype1, Brushes.Black, (xx + x), (yy - 6 + 7))
                        x = x + 23
                        c = c + 1
                    End If
                    sr3 = sr3.Remove(0, 1)
                Next
                g3.DrawLine(pen1b, xx + x - sr.Length * 16 + 10, yy + 1, xx + x + 5, yy + 1)


            ElseIf Microsoft.VisualBasic.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                a = st.IndexOf("@")
                sr = Microsoft.VisualBasic.Left(st, a)
                sr2 = ""
                For i As Integer = 1 To sr.Length + 2
                    sr2 = sr2 + " "
                Next
                st = st.Remove(0, a) + sr2
                g3.DrawString(sr, fonttype1, Brushes.Black, (xx + x + 3), yy)
                x = x + sr.Length * 16
                c = c + sr.Length
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                a = st.IndexOf("¢")
                sr = Microsoft.VisualBasic.Left(st, a)
                sr2 = ""
                For i As Integer = 1 To sr.Length + 2
                    sr2 = sr2 + " "
                Next
                st = st.Remove(0, a) + sr2
                g3.DrawString(sr, fonttype1, Brushes.Black, (xx + x + 3), yy)
                x = x + sr.Length * 16
                c = c + sr.Length
                g3.DrawArc(pen1b, xx + x - sr.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, (xx + x + 3), (yy - 2))
                g3.DrawString("-", fonttype1, Brushes.Black, (xx + x + 3), (yy + 8))
                x = x + 17
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, (xx + x + 3), (yy - 12))
                x = x + 12
                c = c + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, (xx + x + 3), (yy - 12))
                x = x + 12
                c = c + 1
#Region "√"
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¶" Then
                sg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                sg.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(simg, (xx + x + 5), (yy - 12), 50, 180)
                g3.FillRectangle(Brushes.White, xx + x + 17, yy - 12, 8, 12)
                x = x + 13
                c = c + 1
                flag = True
                hinketu = xx + x + 3
#End Region
            Else
                ' Same fraction syntax as gyou2: "#num/den#". Missing "/" or closing "#" makes
                ' Left throw on a −1 length.
                If Microsoft.VisualBasic.Left(st, 1) = "#" Then

                    st = st.Remove(0, 1) + "  "
                    a = st.IndexOf("/")
                    sr = Microsoft.VisualBasic.Left(st, a)

                    st = st.Remove(0, a + 1) + "                   　  "
                    a = st.IndexOf("#")
                    sr2 = Microsoft.VisualBasic.Left(st, a)


                    st = st.Remove(0, a) + "                    　 "
                    x = x + 2

                    If sr = "0" Then
                        g3.DrawString("0", fonttype1, Brushes.Black, xx + x, yy)
                        x = x + 15
                        c = c + 1
                    ElseIf sr2 = "1" Then
                        g3.DrawString(sr, fonttype1, Brushes.Black, xx + x, yy)
                        x = x + sr.Length * 15
                        c = c + sr.ToString.Length
                    Else
                        If sr.ToString.Length < sr2.ToString.Length Then
                            c3 = (sr2.ToString.Length - sr.ToString.Length) * 7
                            a = xx + x + 5
                            m = 0
                            mm = 0
                            b = 0
                            c2 = 0
                            last = 0
                            For i As Integer = 0 To sr.Length - 1
                                If sr.Substring(i, 1) = "√" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, (a + c3), (yy - 12))
                                    mm = a + 15 + 5
                                    a = a + 15 + 2
                                    m = 6
                                    c2 = 2
                                    hinketu2 = a
                                    ab = sr.Length - sr.IndexOf("√")
                                ElseIf sr.Substring(i, 1) = "Æ" Then
                                    g3.DrawString("+", fonttype1, Brushes.Black, (a + c3), (yy - 14))
                                    g3.DrawString("-", fonttype1, Brushes.Black, (a + c3), (yy - 4))
                                    a = a + 14
                                ElseIf sr.Substring(i, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, (a + c3 + 4), (yy - 12))
                                    a = a + 10
                                ElseIf sr.Substring(i, 1) >= "a" And sr.Substring(i, 1) <= "z" Then
                                    g3.DrawString(sr.Substring(i, 1), fonttype3, Brushes.Black, (a + c3), (yy - 12 - 5 + 2))
                                    a = a + 14
                                Else
                                    g3.DrawString(sr.Substring(i, 1), fonttype1, Brushes.Black, (a + c3), (yy - 12))
                                    a = a + 14
                                End If
                                If m = 6 Then
                                    If sr.Substring(i, 1) = "+" Or sr.Substring(i, 1) = "-" Then
                                        last = a + 5 - 14
                                    End If
                                End If
                            Next
                            If sr.IndexOf("√") >= 0 Then
                                g3.DrawLine(pen1b, hinketu2 + c3, yy - 11, hinketu2 + c3 + 15 * ab - 7, yy - 11)
                            End If
                            For i As Integer = 0 To sr2.Length - 1
                                If sr2.Substring(i, 1) >= "a" And sr2.Substring(i, 1) <= "z" Then
                                    g3.DrawString(sr2.Substring(i, 1), fonttype3, Brushes.Black, (xx + x + 5 + 15 * i), (23 + yy - 12 - 5 + 2))
                                ElseIf sr2.Substring(i, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, (xx + x + 5 + 15 * i), (23 + yy - 12 + 2))
                                ElseIf sr2.Substring(i, 1) = "ß" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, (xx + x + 5 + 15 * i), (23 + yy - 8))
                                    ffflag = True
                                    g3.DrawLine(pen1b, xx + x + 15 + 15 * (i + 1), 25 + yy - 9, xx + x + 15 + 15 * (i + 1) + 10, 25 + yy - 9)
                                ElseIf sr2.Substring(i, 1) = "á" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, (xx + x + 5 + 15 * i), (23 + yy - 8))
                                    ffflag = True
                                    g3.DrawLine(pen1b, xx + x + 15 + 15 * (i + 1), 25 + yy - 9, xx + x + 15 + 15 * (i + 1) + 25, 25 + yy - 9)
                                Else
                                    If ffflag = False Then
                                        g3.DrawString(sr2.Substring(i, 1), fonttype1, Brushes.Black, (xx + x + 5 + 15 * i), (23 + yy - 12))
                                        g3.DrawString(sr2.Substring(i, 1), fonttype1, Brushes.Black, (xx + x + 5 + 15 * i), (23 + yy - 12))
                                    Else
                                        g3.DrawString(sr2.Substring(i, 1), fonttype1, Brushes.Black, (xx + x + 5 + 15 * i), (23 + yy - 8))
                                    End If
                                End If
                            Next
                            c2 = sr2.ToString.Length * 13 + 5
                            g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + c2 + 13, 25 + yy - 12)
                            x = x + c2 + 7 + 5
                            c = c + sr2.ToString.Length + 1
                        Else
                            c3 = (sr.ToString.Length - sr2.ToString.Length) * 7
                            a = xx + x + 5
                            m = 0
                            mm = 0
                            b = 0
                            c2 = 0
                            last = 0
                            For i As Integer = 0 To sr.Length - 1
                                If sr.Substring(i, 1) = "√" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, (a), (yy - 12))
                                    mm = a + 15 + 5
                                    a = a + 15 + 2
                                    m = 6
                                    c2 = 2
                                ElseIf sr.Substring(i, 1) = "Æ" Then
                                    g3.DrawString("+", fonttype1, Brushes.Black, (a), (yy - 14))
                                    g3.DrawString("-", fonttype1, Brushes.Black, (a), (yy - 4))
                                    a = a + 14
                                ElseIf sr.Substring(i, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, (a + 4), (yy - 12))
                                    a = a + 10
                                ElseIf sr.Substring(i, 1) >= "a" And sr.Substring(i, 1) <= "z" Then
                                    g3.DrawString(sr.Substring(i, 1), fonttype3, Brushes.Black, (a), (yy - 12 - 5))
                                    a = a + 14
                                Else
                                    g3.DrawString(sr.Substring(i, 1), fonttype1, Brushes.Black, (a), (yy - 12))
                                    a = a + 14
                                End If
                                If m = 6 Then
                                    If sr.Substring(i, 1) = "+" Or sr.Substring(i, 1) = "-" Then
                                        last = a + 5 - 14
                                    End If
                                End If
                            Next
                            If m = 6 Then
                                b = a + 5
                                If b > last And last > 0 Then
                                    g3.DrawLine(pen1b, mm, yy - 11, last, yy - 11)
                                Else
                                    g3.DrawLine(pen1b, mm, yy - 11, b, yy - 11)
                                End If
                            End If
                            For i As Integer = 0 To sr2.Length - 1
                                If sr2.Substring(i, 1) >= "a" And sr2.Substring(i, 1) <= "z" Then
                                    g3.DrawString(sr2.Substring(i, 1), fonttype3, Brushes.Black, (xx + x + 5 + c3 + c2 + 15 * i), (23 + yy - 12 - 5 + 0))
                                ElseIf sr2.Substring(i, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, (xx + x + 5 + c3 + c2 + 15 * i), (23 + yy - 12 + 2))
                                ElseIf sr2.Substring(i, 1) = "ß" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, (xx + x + 5 + c3 + c2 + 15 * i), (23 + yy - 8))
                                    ffflag = True
                                    g3.DrawLine(pen1b, xx + x + 15 + c3 + c2 + 15 * (i + 1), 25 + yy - 9, xx + x + 15 + c3 + c2 + 15 * (i + 1) + 10, 25 + yy - 9)
                                ElseIf sr2.Substring(i, 1) = "á" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, (xx + x + 5 + c3 + c2 + 15 * i), (23 + yy - 8))
                                    ffflag = True
                                    g3.DrawLine(pen1b, xx + x + 15 + c3 + c2 + 15 * (i + 1), 25 + yy - 9, xx + x + 15 + c3 + c2 + 15 * (i + 1) + 25, 25 + yy - 9)
                                Else
                                    If ffflag = False Then
                                        g3.DrawString(sr2.Substring(i, 1), fonttype1, Brushes.Black, (xx + x + 5 + c3 + c2 + 15 * i), (23 + yy - 12))
                                    Else
                                        g3.DrawString(sr2.Substring(i, 1), fonttype1, Brushes.Black, (xx + x + 5 + c3 + c2 + 15 * i), (23 + yy - 8))
                                    End If
                                End If
                            Next
                            c2 = sr.ToString.Length * 14 + 5
                            g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + c2 + 7 + m, 25 + yy - 12)
                            x = x + c2 + 7 + 5 + m - 5
                            c = c + sr.ToString.Length + 1

                        End If

                    End If

                Else


                    g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype1, Brushes.Black, (xx + x), yy)
                    If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                        x = x + 14
                        c = c + 1
                    Else
                        If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                            x = x + 12
                        Else
                            x = x + 28
                        End If
                        c = c + 2
                    End If

                End If
                If flag = True Then
                    g3.DrawLine(pen1b, hinketu, yy - 12, x + xx, yy - 12)
                    flag = False
                End If
            End If
            If c >= su * 2 Or x > 27 * (su) Then
                If Microsoft.VisualBasic.Mid(st, 2, 1) = "。" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "，" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "," Or Microsoft.VisualBasic.Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Microsoft.VisualBasic.Mid(st, 2, 1), fonttype1, Brushes.Black, (xx + x), yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                m = x
                c = 0
                yy = yy + y
                x = 0
            End If
            st = st.Remove(0, 1)
        Next
        sg.Dispose()
        simg.Dispose()
    End Sub
#End Region

    ''' <summary>
    ''' Asks before copying. Passing True to SetDataObject keeps the image on the clipboard after
    ''' the application exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "",
                                                         MessageBoxButtons.YesNo,
                                                         MessageBoxIcon.Information)
        If result = DialogResult.Yes Then
            With Me.PictureBox1
                If Not .Image Is Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub


    ''' <summary>
    ''' Builds the sheet when the form loads. Form71's state is read here, so Form71 has to exist
    ''' with its arrays filled before this form is shown.
    ''' </summary>
    Private Sub Form72_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' With the first radio button checked, all three drawing fonts come from the bold set.
        ' Otherwise they come from the regular set.
        If Form71.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        ' Copies only indexes 1 to 100 from Form71's arrays.
        For i = 1 To 100
            mondai(i) = Form71.mondai(i)
            moniti(i) = Form71.moniti(i)
            monstkota(i) = Form71.monstkota(i)
            monkotas(i) = Form71.monkotas(i)
        Next
        Dim j, x, y As Integer
        ' A new Bitmap starts fully transparent, so this gives the page an opaque white background
        ' for display, printing and clipboard copies.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        ' Places six problems: j = 1 to 3 go down the left column (x = 0) and j = 4 to 6 down the
        ' right (x = 655), at y = 10, 655 and 1300, which leaves 645 pixels for each problem.
        For j = 1 To 6
            Select Case j
                Case 1
                    x = 0
                    y = 10
                Case 2
                    x = 0
                    y = 655
                Case 3
                    x = 0
                    y = 1300
                Case 4
                    x = 655
                    y = 10
                Case 5
                    x = 655
                    y = 655
                Case 6
                    x = 655
                    y = 1300
            End Select


            ' The problem number, such as "1.", is set with su = 5 at the cell's left edge.
            gyou2(0 + x, 0 + y, j.ToString + ".", 5)
            ' Problem j is taken from mondai(1 + (j − 1) × 10), so only indexes 1, 11, 21, 31, 41
            ' and 51 are shown. An empty or Nothing entry compares equal to "" in Visual Basic, so
            ' its cell gets only the number.
            If mondai(1 + (j - 1) * 10) <> "" Then
                ' su = 21 wraps near 567 pixels past x + 20, which keeps a line, including its
                ' last 28-pixel character, inside the 650-pixel column.
                gyou2(20 + x, 0 + y, mondai(1 + (j - 1) * 10), 21)
            End If
        Next
        ' Column divider at x = 650, between the left column and the right one starting at 655.
        g.DrawLine(pen1b, 650, 0, 650, 910 + 1000)

        ' The picture shows the same img object that g draws into. Printing and copying use this
        ' image.
        PictureBox1.Image = img
    End Sub

End Class
