' Renders three blocks of text and math lines, copied from Form11, onto one large white bitmap. It
' shows a scaled copy of that bitmap in PictureBox1 and can print it or copy it to the clipboard.
' Form13_Load picks three fonts from Form11's options, copies the line strings and their y
' positions, and calls gyou2 for each non-empty line. gyou2 walks a string one character at a
' time, turns marker characters into fractions, roots, stacked signs, small digits and stretched
' brackets, and wraps the line by width. The bitmap img is the shared result: Load fills it, the
' preview is a scaled copy, and pd_PrintPage prints it at full size, while gyou23 and kakko do the
' same kind of drawing on the smaller img3.
Imports System.Drawing.Printing

Public Class Form13
    Dim memoryImage As Bitmap
    ''' <summary>
    ''' Preview bitmap shown in PictureBox1. 610x908 keeps img's 1300x1935 proportions (1300/610 and
    ''' 1935/908 are both about 2.13), so the scaled copy made in Form13_Load is not distorted.
    ''' </summary>
    Public canvas As New Bitmap(610, 908)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Full-size sheet that gyou2 and gkakko draw into through g. Form13_Load splits its 1935-pixel
    ''' height into three 645-pixel bands, one per block, and pd_PrintPage prints this bitmap rather
    ''' than the preview.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Target of gyou23 and kakko, which draw into it through g3.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Italic Or FontStyle.Bold)
    Dim fntgb As New Font("ＭＳ 明朝", 16, FontStyle.Bold)
    Dim fntgeb As New Font("Times New Roman", 16, FontStyle.Bold Or FontStyle.Italic)
    Dim fnttb As New Font("ＭＳ Ｐゴシック", 9, FontStyle.Bold)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    Dim rnd As New Random()
    ''' <summary>
    ''' These four arrays are filled only at indices 1 to 100, from Form11, in Form13_Load. moniti
    ''' gives each line's y offset within its block, and the two string arrays give the line text
    ''' that gyou2 parses.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public monstkota(100) As String
    ''' <summary>
    ''' mondai has room for indices 0 to 121, but Form13_Load copies only indices 1 to 100.
    ''' </summary>
    Public mondai(121) As String
    Public monnum As Integer
    ''' <summary>
    ''' Assigned in Form13_Load: fonttype1 for ordinary characters and brackets, fonttype2 for the
    ''' small digits, fonttype3 for Latin letters. Until Load runs they are Nothing, so gyou2 and
    ''' gyou23 must not be called before it.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font

    ''' <summary>
    ''' Returns the Shift_JIS byte count, which gyou2 and gyou23 use as a width class: a half-width
    ''' character such as "a" gives 1 and a full-width one such as "あ" gives 2.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when it is shorter; for example
    ''' sRight("abcde", 2) gives "de". A negative iLength passes the test and reaches Substring,
    ''' which throws.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, _
  ByVal iLength As Integer) As String

        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when it is shorter; for example
    ''' sLeft("abcde", 2) gives "ab". A negative length reaches Substring and throws.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, _
  ByVal iLength As Integer) As String

        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Prints img on one page. The print dialog and the page setup dialog share the same
    ''' PrintDocument, so settings chosen in either apply to the job.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim pd As New PrintDocument()
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        Dim pDialog As New PrintDialog()
        pDialog.Document = pd
        Dim psDialog As New PageSetupDialog()
        psDialog.Document = pd
        ' Margins are in hundredths of an inch, so 150 gives 1.5 inches on each side as the
        ' starting value in the page setup dialog.
        psDialog.PageSettings.Margins.Top = 150
        psDialog.PageSettings.Margins.Bottom = 150
        psDialog.PageSettings.Margins.Right = 150
        psDialog.PageSettings.Margins.Left = 150
        ' Printing starts only if the user confirms both dialogs, first the printer and then the
        ' page setup; cancelling either one prints nothing.
        If pDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If psDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                pd.Print()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Called once per page by the PrintDocument.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim area As Rectangle = e.MarginBounds
        ' Drawing into a rectangle stretches img to fill the margin box, so the sheet's
        ' proportions follow the page's printable area.
        e.Graphics.DrawImage(img, area)
        ' The whole sheet fits on one page, so no further pages are requested.
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Draws a "{" into a white 30x60 scratch bitmap, then stretches it onto img3 at (xx-10,
    ''' yy-13), 30 wide and bai tall. For example, bai = 120 doubles the source height. The scratch
    ''' objects are disposed on every call.
    ''' </summary>
    Sub kakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        Dim kako2 As New Bitmap(30, 60)
        Dim kg2 As Graphics = Graphics.FromImage(kako2)
        ' The white fill makes the scratch bitmap opaque, so the stretched copy also paints white
        ' over whatever lies under its 30-pixel-wide box.
        kg2.FillRectangle(Brushes.White, 0, 0, 30, 60)
        kg2.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(kako2, xx - 10, yy - 13, 30, bai)
        kg2.Dispose()
        kako2.Dispose()
    End Sub

    ''' <summary>
    ''' Same brace drawing as kakko, but onto img through g, so it lands on the printed sheet.
    ''' </summary>
    Sub gkakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)

        Dim kako2 As New Bitmap(30, 60)
        Dim kg2 As Graphics = Graphics.FromImage(kako2)
        kg2.FillRectangle(Brushes.White, 0, 0, 30, 60)
        kg2.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(kako2, xx - 10, yy - 13, 30, bai)
        kg2.Dispose()
        kako2.Dispose()
    End Sub

    ''' <summary>
    ''' Draws string st on img, starting at (xx, yy) and wrapping it. su sets the width limit: a
    ''' line breaks after su*2 half-width units or once the pixel advance passes 27*su. Marker
    ''' characters and delimited groups (&amp;..&amp;, @..@, ¢..¢, #a/b#) are drawn as math
    ''' notation. Uses fonttype1 to fonttype3, which Form13_Load must have set.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim kako As New Bitmap(50, 100)
        Dim kg As Graphics = Graphics.FromImage(kako)
        Dim gbold As Boolean = False
        Dim g0, gf As Integer
        ' These local Integers g2, g3 and g4 hide the Graphics fields of the same names for the
        ' rest of this method. All drawing here goes through g, onto img.
        Dim g1, gg, g2, g3, g4, g5, g6, g7, g8, ga, gh, gh1 As Integer
        Dim ka1, ka2, ka3 As String
        Dim nx As Integer
        Dim ny As Integer

        ' gf is the line height: each wrap moves yy down 40 pixels. The +12 leaves room above the
        ' first row for numerators, which are drawn 12 pixels higher.
        gf = 40
        yy = 12 + yy
        ' g0 is the pixel advance from xx along the current line. gg counts width in half-width
        ' units: ASCII counts 1 and full-width counts 2.
        g0 = 0
        gg = 0
        ' The loop bound is taken once from the starting length. Each pass removes the first
        ' character at the end, and multi-character groups append spaces, so Remove still has text
        ' to remove on the remaining passes; the padding is drawn as blank advance.
        For ii = 1 To st.Length
            ' "Þ" and "Ý" draw nothing; they set or clear gbold. gbold only moves ordinary
            ' denominator characters 4 pixels lower inside a fraction.
            If Strings.Left(st, 1) = "Þ" Then
                gbold = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                gbold = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, ii) < "{" Then
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + g0, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    g0 = g0 + 22
                Else
                    g0 = g0 + 15
                End If
                gg = gg + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + g0 + 3, yy)
                g0 = g0 + 12
                gg = gg + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                ' Stretching 50x100 into 50x200 doubles the height, so the bracket spans both the
                ' numerator and the denominator rows of a fraction. Because the scratch is opaque
                ' white, this also whites out a 50x200 area of img from yy-12 down.
                g.DrawImage(kako, xx + g0 + 5, yy - 12, 50, 200)
                g0 = g0 + 11
                gg = gg + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(kako, xx + g0 + 3, yy - 12, 50, 200)
                g0 = g0 + 14 - 5 + 3
                gg = gg + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(kako, xx + g0 + 5, yy - 12, 50, 200)
                g0 = g0 + 11
                gg = gg + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(kako, xx + g0 + 3, yy - 12, 50, 200)
                g0 = g0 + 14 - 5 + 3
                gg = gg + 1

            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) & "   "
                g7 = st.IndexOf("&")
                ka2 = Strings.Left(st, g7)
                ka3 = ""
                For i = 1 To ka2.Length + 2
                    ka3 += " "
                Next
                st = st.Remove(0, g7) & ka3
                g.DrawString("√", fonttype1, Brushes.Black, xx + g0 + 3, yy)
                g.DrawString(ka2, fonttype1, Brushes.Black, xx + g0 + 3 + 19, yy)
                ' The advance is 16 per enclosed character plus 24 for the sign; "23" moves g0 by
                ' 56 and counts 3 units in gg.
                g0 = g0 + ka2.Length * 16 + 24
                gg = gg + ka2.Length + 1
                ' The line runs from where the text starts to the new g0, one pixel below yy, so
                ' it covers only the enclosed text.
                g.DrawLine(pen1b, xx + g0 - ka2.Length * 16, yy + 1, xx + g0, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                g7 = st.IndexOf("@")
                ka2 = Strings.Left(st, g7)
                ka3 = ""
                For i = 1 To ka2.Length + 2
                    ka3 += " "
                Next
                st = st.Remove(0, g7) & ka3
                g.DrawString(ka2, fonttype1, Brushes.Black, xx + g0 + 3, yy)
                g0 = g0 + ka2.Length * 16
                gg = gg + ka2.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                g7 = st.IndexOf("¢")
                ka2 = Strings.Left(st, g7)
                ka3 = ""
                For i = 1 To ka2.Length + 2
                    ka3 += " "
                Next
                st = st.Remove(0, g7) & ka3
                g.DrawString(ka2, fonttype1, Brushes.Black, xx + g0 + 3, yy)
                g0 = g0 + ka2.Length * 16
                gg = gg + ka2.Length
                ' Left = new g0 - len*8 - 8 with width 24 puts the arc's middle about 4 pixels
                ' right of the text's centre. For 2 characters, g0 grows by 32 and the arc spans
                ' g0-24 to g0.
                g.DrawArc(pen1b, xx + g0 - ka2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g.DrawString("+", fonttype1, Brushes.Black, xx + g0 + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + g0 + 3, yy + 8)
                g0 = g0 + 17
                gg = gg + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + g0 + 3, yy)
                g0 = g0 + 12
                gg = gg + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + g0 + 3, yy - 12)
                g0 = g0 + 12
                gg = gg + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + g0 + 3, yy - 12)
                g0 = g0 + 12
                gg = gg + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                g7 = st.IndexOf("/")
                ka1 = Strings.Left(st, g7)
                st = st.Remove(0, g7 + 1) & "                   　  "
                g7 = st.IndexOf("#")
                ka2 = Strings.Left(st, g7)
                st = st.Remove(0, g7) & "                    　 "
                g0 = g0 + 2

                ' Two shortcuts: a numerator of exactly "0" draws a lone "0", and a denominator of
                ' exactly "1" draws the numerator inline. In both cases no bar is drawn.
                If ka1 = "0" Then
                    g.DrawString("0", fonttype1, Brushes.Black, xx + g0, yy)
                    g0 = g0 + 15
                    gg = gg + 1
                ElseIf ka2 = "1" Then
                    g.DrawString(ka1, fonttype1, Brushes.Black, xx + g0, yy)
                    g0 = g0 + ka1.Length * 15
                    gg = gg + ka1.ToString.Length
                ElseIf ka1.ToString.Length < ka2.ToString.Length Then
                    g2 = (ka2.ToString.Length - ka1.ToString.Length) * 7
                    g4 = xx + g0 + 5
                    g7 = 0
                    ga = 0
                    gh = 0
                    g6 = 0
                    gh1 = 0
                    For i = 0 To ka1.Length - 1
                        ' A root sign in the numerator: nx records where the radicand starts, and
                        ' ny counts the characters from the sign to the end of ka1. g6 = 2 is set
                        ' here, but this branch never uses it.
                        If ka1.Substring(i, 1) = "√" Then
                            g.DrawString("√", fonttype1, Brushes.Black, g4 + g2, yy - 12)
                            ga = g4 + 15 + 5
                            g4 = g4 + 15 + 2
                            g7 = 6
                            g6 = 2
                            nx = g4
                            ny = ka1.Length - ka1.IndexOf("√")
                        ElseIf ka1.Substring(i, 1) = "Æ" Then
                            g.DrawString("+", fonttype1, Brushes.Black, g4 + g2, yy - 14)
                            g.DrawString("-", fonttype1, Brushes.Black, g4 + g2, yy - 4)
                            g4 = g4 + 14
                        ElseIf ka1.Substring(i, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, g4 + g2 + 4, yy - 12)
                            g4 = g4 + 10
                        Else
                            If ka1.Substring(i, 1) >= "a" And ka1.Substring(i, 1) <= "z" Then
                                g.DrawString(ka1.Substring(i, 1), fonttype3, Brushes.Black, g4 + g2, yy - 12 - 5 + 2)
                            Else
                                g.DrawString(ka1.Substring(i, 1), fonttype1, Brushes.Black, g4 + g2, yy - 12)
                            End If
                            g4 = g4 + 14
                        End If
                        ' Once a root has been seen, a "+" or "-" records gh1 near that sign's
                        ' left edge. Only the branch for a longer or equal numerator uses this to
                        ' end the overline.
                        If g7 = 6 Then
                            If ka1.Substring(i, 1) = "+" Or ka1.Substring(i, 1) = "-" Then
                                gh1 = g4 + 5 - 14
                            End If
                        End If

                    Next
                    ' The overline starts at the radicand and is 15*ny - 7 long. For "√3" (ny = 2)
                    ' it is 23 pixels long, shifted by the same g2 as the numerator.
                    If ka1.IndexOf("√") >= 0 Then
                        g.DrawLine(pen1b, nx + g2, yy - 11, nx + g2 + 15 * ny - 7, yy - 11)
                    End If
                    For i = 0 To ka2.Length - 1
                        ' Denominator cells sit at a fixed 15-pixel pitch from xx+g0+5, 23 pixels
                        ' below the numerator row.
                        If ka2.Substring(i, 1) >= "a" And ka2.Substring(i, 1) <= "z" Then
                            g.DrawString(ka2.Substring(i, 1), fonttype3, Brushes.Black, xx + g0 + 5 + 15 * i, 23 + yy - 12 - 5 + 2)
                        ElseIf ka2.Substring(i, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, xx + g0 + 5 + 15 * i, 23 + yy - 12 + 2)
                        ElseIf ka2.Substring(i, 1) = "ß" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + g0 + 5 + 15 * i, 23 + yy - 8)
                            gbold = True
                            g.DrawLine(pen1b, xx + g0 + 15 + 15 * (i + 1), 25 + yy - 9, xx + g0 + 15 + 15 * (i + 1) + 10, 25 + yy - 9)
                        ElseIf ka2.Substring(i, 1) = "á" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + g0 + 5 + 15 * i, 23 + yy - 8)
                            gbold = True
                            g.DrawLine(pen1b, xx + g0 + 15 + 15 * (i + 1), 25 + yy - 9, xx + g0 + 15 + 15 * (i + 1) + 25, 25 + yy - 9)
                        Else
                            If gbold = False Then
                                g.DrawString(ka2.Substring(i, 1), fonttype1, Brushes.Black, xx + g0 + 5 + 15 * i, 23 + yy - 12)
                                g.DrawString(ka2.Substring(i, 1), fonttype1, Brushes.Black, xx + g0 + 5 + 15 * i, 23 + yy - 12)
                            Else
                                g.DrawString(ka2.Substring(i, 1), fonttype1, Brushes.Black, xx + g0 + 5 + 15 * i, 23 + yy - 8)
                            End If
                        End If

                    Next
                    ' Bar length follows the longer denominator: for "14", ga = 2*13 + 5 = 31. The
                    ' bar runs from g0+5 to g0+44, and g0 then advances by 43.
                    ga = ka2.ToString.Length * 13 + 5
                    g.DrawLine(pen1b, xx + g0 + 5, 25 + yy - 12, xx + g0 + ga + 13, 25 + yy - 12)
                    g0 = g0 + ga + 7 + 5
                    gg = gg + ka2.ToString.Length + 1
                Else
                    g2 = (ka1.ToString.Length - ka2.ToString.Length) * 7
                    g4 = xx + g0 + 5
                    g7 = 0
                    ga = 0
                    gh = 0
                    g6 = 0
                    gh1 = 0

                    For i = 0 To ka1.Length - 1
                        If ka1.Substring(i, 1) = "√" Then
                            g.DrawString("√", fonttype1, Brushes.Black, g4, yy - 12)
                            ga = g4 + 15 + 5
                            g4 = g4 + 15 + 2
                            g7 = 6
                            g6 = 2
                        ElseIf ka1.Substring(i, 1) = "Æ" Then
                            g.DrawString("+", fonttype1, Brushes.Black, g4, yy - 14)
                            g.DrawString("-", fonttype1, Brushes.Black, g4, yy - 4)
                            g4 = g4 + 14
                        ElseIf ka1.Substring(i, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, g4 + 4, yy - 12)
                            g4 = g4 + 10
                        Else
                            If ka1.Substring(i, 1) >= "a" And ka1.Substring(i, 1) <= "z" Then
                                g.DrawString(ka1.Substring(i, 1), fonttype3, Brushes.Black, g4, yy - 12 - 5)
                            Else
                                g.DrawString(ka1.Substring(i, 1), fonttype1, Brushes.Black, g4, yy - 12)
                            End If
                            g4 = g4 + 14
                        End If
                        If g7 = 6 Then
                            If ka1.Substring(i, 1) = "+" Or ka1.Substring(i, 1) = "-" Then
                                gh1 = g4 + 5 - 14
                            End If
                        End If

                    Next
                    ' The overline starts after the root sign (ga). It stops before a following
                    ' "+" or "-" if one was seen. For "√3+1", with S as the start: ga = S+20, gh1
                    ' = S+36 and gh = S+64, so only the "3" is covered.
                    If g7 = 6 Then
                        gh = g4 + 5
                        If gh > gh1 And gh1 > 0 Then
                            g.DrawLine(pen1b, ga, yy - 11, gh1, yy - 11)
                        Else
                            g.DrawLine(pen1b, ga, yy - 11, gh, yy - 11)
                        End If
                    End If
                    For i = 0 To ka2.Length - 1
                        If ka2.Substring(i, 1) >= "a" And ka2.Substring(i, 1) <= "z" Then
                            g.DrawString(ka2.Substring(i, 1), fonttype3, Brushes.Black, xx + g0 + 5 + g2 + g6 + 15 * i, 23 + yy - 12 - 5 + 2)
                        ElseIf ka2.Substring(i, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, xx + g0 + 5 + g2 + g6 + 15 * i, 23 + yy - 12 + 2)
                        ElseIf ka2.Substring(i, 1) = "ß" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + g0 + 5 + g2 + g6 + 15 * i, 23 + yy - 8)
                            gbold = True
                            g.DrawLine(pen1b, xx + g0 + 15 + g2 + g6 + 15 * (i + 1), 25 + yy - 9, xx + g0 + 15 + g2 + g6 + 15 * (i + 1) + 10, 25 + yy - 9)
                        ElseIf ka2.Substring(i, 1) = "á" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + g0 + 5 + g2 + g6 + 15 * i, 23 + yy - 8)
                            gbold = True
                            g.DrawLine(pen1b, xx + g0 + 15 + g2 + g6 + 15 * (i + 1), 25 + yy - 9, xx + g0 + 15 + g2 + g6 + 15 * (i + 1) + 25, 25 + yy - 9)
                        Else
                            If gbold = False Then
                                g.DrawString(ka2.Substring(i, 1), fonttype1, Brushes.Black, xx + g0 + 5 + g2 + g6 + 15 * i, 23 + yy - 12)
                            Else
                                g.DrawString(ka2.Substring(i, 1), fonttype1, Brushes.Black, xx + g0 + 5 + g2 + g6 + 15 * i, 23 + yy - 8)
                            End If
                        End If

                    Next
                    ' The bar follows the numerator at 14 pixels per character, plus 6 more (g7)
                    ' when the numerator holds a root. g0 advances by the bar width plus 7.
                    ga = ka1.ToString.Length * 14 + 5
                    g.DrawLine(pen1b, xx + g0 + 5, 25 + yy - 12, xx + g0 + ga + 7 + g7, 25 + yy - 12)
                    g0 = g0 + ga + 7 + 5 + g7 - 5
                    gg = gg + ka1.ToString.Length + 1
                End If
            Else
                g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + g0, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    g0 = g0 + 14
                    gg = gg + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        g0 = g0 + 12
                    Else
                        g0 = g0 + 28
                    End If
                    gg = gg + 2
                End If
            End If
            ' Wrap test. With su = 45, a line breaks at 90 half-width units or beyond 1215 pixels.
            ' With su = 5, as for the block labels, it breaks at 10 units or beyond 135 pixels.
            If gg >= su * 2 Or g0 > 27 * su Then

                ' If the next character is a comma or full stop, it is drawn at the end of the
                ' current line rather than starting the next one. The current character is dropped
                ' here and the punctuation by the Remove below, and one space is appended to make
                ' up the length.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + g0, yy)
                    st += " "
                    st = st.Remove(0, 1)
                End If
                gh = g0
                gg = 0
                yy = yy + gf
                g0 = 0
            End If
            ' Consumes the character that was handled in this pass.
            st = st.Remove(0, 1)
        Next
        kg.Dispose()
        kako.Dispose()
    End Sub

    ''' <summary>
    ''' Same parser as gyou2, but it draws onto img3. It has no "Þ"/"Ý" bold switch and no "ß"/"á"
    ''' denominator roots, and it tests letters with &lt;= "z".
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim kako As New Bitmap(50, 100)
        Dim kg As Graphics = Graphics.FromImage(kako)

        Dim g0, gf As Integer
        ' g3 is not among these locals, so g3 below means the Graphics field for img3. Declaring a
        ' local g3 here would hide it, as happens in gyou2.
        Dim g1, gg, g2, g4, g5, g6, g7, g8, ga, gh, gh1 As Integer
        Dim ka1, ka2, ka3 As String
        Dim nx As Integer
        Dim ny As Integer
        gf = 40
        yy = 12 + yy
        g0 = 0
        gg = 0
        For ii = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + g0, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    g0 = g0 + 22
                Else
                    g0 = g0 + 15
                End If
                gg = gg + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + g0 + 3, yy)
                g0 = g0 + 12
                gg = gg + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(kako, xx + g0 + 5, yy - 12, 50, 200)
                g0 = g0 + 11
                gg = gg + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(kako, xx + g0 + 3, yy - 12, 50, 200)
                g0 = g0 + 14 - 5 + 3
                gg = gg + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(kako, xx + g0 + 5, yy - 12, 50, 200)
                g0 = g0 + 11
                gg = gg + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(kako, xx + g0 + 3, yy - 12, 50, 200)
                g0 = g0 + 14 - 5 + 3
                gg = gg + 1

            ElseIf Strings.Left(st, 1) = "&" Then
                ' The "&", "@" and "¢" groups work as in gyou2: the enclosed text is consumed in
                ' one pass and the string is padded with spaces so the loop keeps removing
                ' characters.
                st = st.Remove(0, 1) & "   "
                g7 = st.IndexOf("&")
                ka2 = Strings.Left(st, g7)
                ka3 = ""
                For i = 1 To ka2.Length + 2
                    ka3 += " "
                Next
                st = st.Remove(0, g7) & ka3
                g3.DrawString("√", fonttype1, Brushes.Black, xx + g0 + 3, yy)
                g3.DrawString(ka2, fonttype1, Brushes.Black, xx + g0 + 3 + 19, yy)
                g0 = g0 + ka2.Length * 16 + 24
                gg = gg + ka2.Length + 1
                g3.DrawLine(pen1b, xx + g0 - ka2.Length * 16, yy + 1, xx + g0, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                g7 = st.IndexOf("@")
                ka2 = Strings.Left(st, g7)
                ka3 = ""
                For i = 1 To ka2.Length + 2
                    ka3 += " "
                Next
                st = st.Remove(0, g7) & ka3
                g3.DrawString(ka2, fonttype1, Brushes.Black, xx + g0 + 3, yy)
                g0 = g0 + ka2.Length * 16
                gg = gg + ka2.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                g7 = st.IndexOf("¢")
                ka2 = Strings.Left(st, g7)
                ka3 = ""
                For i = 1 To ka2.Length + 2
                    ka3 += " "
                Next
                st = st.Remove(0, g7) & ka3
                g3.DrawString(ka2, fonttype1, Brushes.Black, xx + g0 + 3, yy)
                g0 = g0 + ka2.Length * 16
                gg = gg + ka2.Length
                g3.DrawArc(pen1b, xx + g0 - ka2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, xx + g0 + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + g0 + 3, yy + 8)
                g0 = g0 + 17
                gg = gg + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + g0 + 3, yy)
                g0 = g0 + 12
                gg = gg + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + g0 + 3, yy - 12)
                g0 = g0 + 12
                gg = gg + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + g0 + 3, yy - 12)
                g0 = g0 + 12
                gg = gg + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' The fraction is parsed as in gyou2: numerator before "/", denominator up to the
                ' closing "#", with the same "0" and "1" shortcuts.
                st = st.Remove(0, 1) + "  "
                g7 = st.IndexOf("/")
                ka1 = Strings.Left(st, g7)
                st = st.Remove(0, g7 + 1) & "                   　  "
                g7 = st.IndexOf("#")
                ka2 = Strings.Left(st, g7)
                st = st.Remove(0, g7) & "                    　 "
                g0 = g0 + 2

                If ka1 = "0" Then
                    g3.DrawString("0", fonttype1, Brushes.Black, xx + g0, yy)
                    g0 = g0 + 15
                    gg = gg + 1
                ElseIf ka2 = "1" Then
                    g3.DrawString(ka1, fonttype1, Brushes.Black, xx + g0, yy)
                    g0 = g0 + ka1.Length * 15
                    gg = gg + ka1.ToString.Length
                ElseIf ka1.ToString.Length < ka2.ToString.Length Then
                    g2 = (ka2.ToString.Length - ka1.ToString.Length) * 7
                    g4 = xx + g0 + 5
                    g7 = 0
                    ga = 0
                    gh = 0
                    g6 = 0
                    gh1 = 0
                    For i = 0 To ka1.Length - 1
                        If ka1.Substring(i, 1) = "√" Then
                            g3.DrawString("√", fonttype1, Brushes.Black, g4 + g2, yy - 12)
                            ga = g4 + 15 + 5
                            g4 = g4 + 15 + 2
                            g7 = 6
                            g6 = 2
                            nx = g4
                            ny = ka1.Length - ka1.IndexOf("√")
                        ElseIf ka1.Substring(i, 1) = "Æ" Then
                            g3.DrawString("+", fonttype1, Brushes.Black, g4 + g2, yy - 14)
                            g3.DrawString("-", fonttype1, Brushes.Black, g4 + g2, yy - 4)
                            g4 = g4 + 14
                        ElseIf ka1.Substring(i, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, g4 + g2 + 4, yy - 12)
                            g4 = g4 + 10
                        Else
                            If ka1.Substring(i, 1) >= "a" And ka1.Substring(i, 1) <= "z" Then
                                g3.DrawString(ka1.Substring(i, 1), fonttype3, Brushes.Black, g4 + g2, yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(ka1.Substring(i, 1), fonttype1, Brushes.Black, g4 + g2, yy - 12)
                            End If
                            g4 = g4 + 14
                        End If
                        If g7 = 6 Then
                            If ka1.Substring(i, 1) = "+" Or ka1.Substring(i, 1) = "-" Then
                                gh1 = g4 + 5 - 14
                            End If
                        End If

                    Next
                    If ka1.IndexOf("√") >= 0 Then
                        g3.DrawLine(pen1b, nx + g2, yy - 11, nx + g2 + 15 * ny - 7, yy - 11)
                    End If
                    ' In this variant every ordinary denominator character is drawn at the same
                    ' height, since there is no gbold offset.
                    For i = 0 To ka2.Length - 1
                        If ka2.Substring(i, 1) >= "a" And ka2.Substring(i, 1) <= "z" Then
                            g3.DrawString(ka2.Substring(i, 1), fonttype3, Brushes.Black, xx + g0 + 5 + 15 * i, 23 + yy - 12 - 5 + 2)
                        ElseIf ka2.Substring(i, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, xx + g0 + 5 + 15 * i, 23 + yy - 12 + 2)
                        Else
                            g3.DrawString(ka2.Substring(i, 1), fonttype1, Brushes.Black, xx + g0 + 5 + 15 * i, 23 + yy - 12)
                        End If

                    Next
                    ga = ka2.ToString.Length * 13 + 5
                    g3.DrawLine(pen1b, xx + g0 + 5, 25 + yy - 12, xx + g0 + ga + 13, 25 + yy - 12)
                    g0 = g0 + ga + 7 + 5
                    gg = gg + ka2.ToString.Length + 1
                Else
                    g2 = (ka1.ToString.Length - ka2.ToString.Length) * 7
                    g4 = xx + g0 + 5
                    g7 = 0
                    ga = 0
                    gh = 0
                    g6 = 0
                    gh1 = 0

                    For i = 0 To ka1.Length - 1
                        If ka1.Substring(i, 1) = "√" Then
                            g3.DrawString("√", fonttype1, Brushes.Black, g4, yy - 12)
                            ga = g4 + 15 + 5
                            g4 = g4 + 15 + 2
                            g7 = 6
                            g6 = 2
                        ElseIf ka1.Substring(i, 1) = "Æ" Then
                            g3.DrawString("+", fonttype1, Brushes.Black, g4, yy - 14)
                            g3.DrawString("-", fonttype1, Brushes.Black, g4, yy - 4)
                            g4 = g4 + 14
                        ElseIf ka1.Substring(i, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, g4 + 4, yy - 12)
                            g4 = g4 + 10
                        Else
                            If ka1.Substring(i, 1) >= "a" And ka1.Substring(i, 1) <= "z" Then
                                g3.DrawString(ka1.Substring(i, 1), fonttype3, Brushes.Black, g4, yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(ka1.Substring(i, 1), fonttype1, Brushes.Black, g4, yy - 12)
                            End If
                            g4 = g4 + 14
                        End If
                        If g7 = 6 Then
                            If ka1.Substring(i, 1) = "+" Or ka1.Substring(i, 1) = "-" Then
                                gh1 = g4 + 5 - 14
                            End If
                        End If

                    Next
                    ' The overline stops before a "+" or "-" that follows the root, as in gyou2;
                    ' for "√3+1" only the "3" is covered.
                    If g7 = 6 Then
                        gh = g4 + 5
                        If gh > gh1 And gh1 > 0 Then
                            g3.DrawLine(pen1b, ga, yy - 11, gh1, yy - 11)
                        Else
                            g3.DrawLine(pen1b, ga, yy - 11, gh, yy - 11)
                        End If
                    End If
                    For i = 0 To ka2.Length - 1
                        If ka2.Substring(i, 1) >= "a" And ka2.Substring(i, 1) <= "z" Then
                            g3.DrawString(ka2.Substring(i, 1), fonttype3, Brushes.Black, xx + g0 + 5 + g2 + g6 + 15 * i, 23 + yy - 12 - 5 + 2)
                        ElseIf ka2.Substring(i, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, xx + g0 + 5 + g2 + g6 + 15 * i, 23 + yy - 12 + 2)
                        Else
                            g3.DrawString(ka2.Substring(i, 1), fonttype1, Brushes.Black, xx + g0 + 5 + g2 + g6 + 15 * i, 23 + yy - 12)
                        End If
                    Next
                    ga = ka1.ToString.Length * 14 + 5
                    g3.DrawLine(pen1b, xx + g0 + 5, 25 + yy - 12, xx + g0 + ga + 7 + g7, 25 + yy - 12)
                    g0 = g0 + ga + 7 + 5 + g7 - 5
                    gg = gg + ka1.ToString.Length + 1
                End If
            Else
                g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + g0, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    g0 = g0 + 14
                    gg = gg + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        g0 = g0 + 12
                    Else
                        g0 = g0 + 28
                    End If
                    gg = gg + 2
                End If
            End If
            ' The wrap and trailing-punctuation rule is the same as in gyou2, with 40-pixel line
            ' steps.
            If gg >= su * 2 Or g0 > 27 * su Then

                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + g0, yy)
                    st += " "
                    st = st.Remove(0, 1)
                End If
                gh = g0
                gg = 0
                yy = yy + gf
                g0 = 0
            End If
            st = st.Remove(0, 1)
        Next
        kg.Dispose()
        kako.Dispose()
    End Sub
    ''' <summary>
    ''' Asks the user whether to copy the preview image to the clipboard.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim ans As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If ans = DialogResult.Yes Then
            With PictureBox1
                If Not (.Image Is Nothing) Then
                    ' The True argument keeps the image on the clipboard after this program exits.
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Builds the sheet when the form loads. It reads Form11's controls and arrays directly, so
    ''' Form11 must already hold the problem data.
    ''' </summary>
    Private Sub Form13_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' RadioButton1 selects the bold set of fonts. Otherwise the regular set is used, with
        ' italic letters and a 12-point small font.
        If Form11.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        Dim myTitle As Integer
        Dim myXX, myYY As Integer
        ' Clears img to white first, since the brackets and everything else are drawn over it.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)

        ' Copies slots 1 to 100 from Form11. Blocks below use slots 1 to 60, in runs of 20.
        For i = 1 To 100
            mondai(i) = Form11.mondai(i)
            moniti(i) = Form11.moniti(i)
            monstkota(i) = Form11.monstkota(i)
            monkotas(i) = Form11.monkotas(i)
        Next
        ' Each block takes a 645-pixel band of img's 1935-pixel height. Block n uses slots
        ' (n-1)*20 + 1 to (n-1)*20 + 20; for example, block 2 uses slots 21 to 40, placed at y =
        ' moniti(slot) + 645.
        For myTitle = 1 To 3
            Select Case myTitle
                Case 1
                    myXX = 0
                    myYY = 0
                Case 2
                    myXX = 0
                    myYY = 645
                Case 3
                    myXX = 0
                    myYY = 1290
            End Select
            ' Draws the block label such as "2." at the y of the block's first slot, wrapping
            ' after 5 units.
            gyou2(0 + myXX, moniti(1 + (myTitle - 1) * 20) + myYY, myTitle.ToString + ".", 5)
            ' With RadioButton40 checked, every non-empty monstkota line in slots 1 to 19 of the
            ' block is drawn. Otherwise slot 20 is drawn from mondai and slots 2 to 19 from
            ' monstkota, so slot 1's monstkota line is left out. Empty strings are skipped.
            If Form11.RadioButton40.Checked = True Then
                For i = 1 To 19
                    If monstkota(i + (myTitle - 1) * 20) <> "" Then
                        gyou2(20 + myXX, moniti(i + (myTitle - 1) * 20) + myYY, monstkota(i + (myTitle - 1) * 20), 45)
                    End If
                Next
            Else
                gyou2(20 + myXX, moniti(20 + (myTitle - 1) * 20) + myYY, mondai(20 + (myTitle - 1) * 20), 45)
                For i = 2 To 19
                    If monstkota(i + (myTitle - 1) * 20) <> "" Then
                        gyou2(20 + myXX, moniti(i + (myTitle - 1) * 20) + myYY, monstkota(i + (myTitle - 1) * 20), 45)
                    End If
                Next
            End If


        Next

        ' Scales the 1300x1935 sheet into the 610x908 preview. The full-size img stays unchanged
        ' for printing.
        gc.DrawImage(img, 0, 0, 610, 908)
        PictureBox1.Image = canvas
    End Sub
End Class
