' Builds a worksheet page of up to three problems and shows, copies or prints it. On load, the
' form copies text and layout numbers from form41 into its own arrays. For each problem it pastes
' a picture and hands each text line to gyou2, which lays the line out on the 1300 by 1935 bitmap
' img. gyou2 reads a small character markup for fractions, roots, superscripts and stretched
' brackets, and wraps long lines. The finished page is scaled into the 610 by 908 canvas shown in
' PictureBox1; Button1 prints the full-size img, and clicking the picture copies the canvas to the
' clipboard. fonttype1 to fonttype3 must be assigned in form43_Load before any layout routine
' runs, because every routine draws with them.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices


''' <summary>
''' The form reads form41's public arrays, radio buttons and bitmaps directly, so form41 must have
''' filled them before this form loads.
''' </summary>
Public Class form43

    ''' <summary>
    ''' Counts the bytes stTarget takes in Shift_JIS. The layout routines compare this with the
    ''' character count to tell single-byte characters from double-byte ones: an ASCII letter gives
    ''' 1, a full-width kana gives 2. The result decides both the horizontal step and how much the
    ''' character counts toward line wrapping.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength is larger than its
    ''' length. For example, sRight("abcde", 2) gives "de" and sRight("ab", 5) gives "ab". A
    ''' negative iLength puts the start index past the end, and Substring rejects that with an
    ''' exception.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength is larger than its
    ''' length. For example, sLeft("abcde", 2) gives "ab". A negative iLength is rejected by
    ''' Substring with an exception.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function

    Dim memoryImage As Bitmap
    ''' <summary>
    ''' Display-size copy of the page. form43_Load scales img into it and PictureBox1 shows it, so
    ''' the clipboard copy has this reduced size, not the print resolution.
    ''' </summary>
    Public canvas As New Bitmap(610, 908)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Full-resolution page that gyou2 and gkakko draw on and pd_PrintPage prints. Its 1300 by 1935
    ''' size has the same aspect as the 610 by 908 canvas (both ratios are about 2.13), so the
    ''' reduced copy is not distorted.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)

    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Separate 300 by 600 surface that gyou23 and kakko draw on through g3. It is independent of
    ''' img, so anything drawn here does not appear on the printed page.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)

    ''' <summary>
    ''' form43_Load points this at form41.g4can1, g4can2 and g4can3 in turn, one per problem. After
    ''' loading it refers to form41's third bitmap, not the one created here.
    ''' </summary>
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    ''' <summary>
    ''' Fonts read by the layout routines. form43_Load copies either fntb, fnttb and fntccb or fnt,
    ''' fntt and fntcc into fonttype1 to fonttype3. fnt, fntcc and fntt are also used directly
    ''' inside the &amp; root construct, and fntc draws the braces in kakko and gkakko.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)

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
    ''' <summary>
    ''' pen1b draws fraction bars, root overlines and the arc of the ¢ construct.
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
    ''' Layout numbers copied from form41 in blocks of 20 per problem; problem n uses indices
    ''' (n-1)*20+1 to n*20. In each block, slot 1 is the y of the number and the main text, and
    ''' slots 2 to 19 are the y of each sub-line. Slots 17 to 19 also give the picture side length
    ''' and the picture x and y, and slot 20 is the wrap width used for sub-lines when a picture is
    ''' placed.
    ''' </summary>
    Public moniti(100) As Integer
    ''' <summary>
    ''' Text arrays filled from form41 for indices 1 to 100. monstkota holds each problem's
    ''' sub-lines in slots 2 to 19 of its block. mondai holds its main text in slot 1 or slot 20,
    ''' chosen by form41.RadioButton40. mondai is sized to 121, but only 1 to 100 are copied.
    ''' </summary>
    Public monkotas(100) As String
    Public monstkota(100) As String
    Public mondai(121) As String
    Public monnum As Integer

    ''' <summary>
    ''' Prints the full-size page. A new PrintDocument is wired to pd_PrintPage, which draws img.
    ''' The printer dialog and then the page setup dialog both edit that same document before Print
    ''' is called.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim pd As New System.Drawing.Printing.PrintDocument()
        AddHandler pd.PrintPage, AddressOf pd_PrintPage

        'プリンタ設定ダイアログボックスの作成
        Dim pdlg As New PrintDialog()
        'ダイアログボックスで PrintDocumentを選択
        pdlg.Document = pd
        ' PageSettings margins are in hundredths of an inch, so 150 gives 1.5-inch margins on
        ' every side. Setting them before the page setup dialog opens makes them the values the
        ' user sees and can change there.
        Dim pstup As New PageSetupDialog()
        pstup.Document = pd
        pstup.PageSettings.Margins.Top = 150
        pstup.PageSettings.Margins.Bottom = 150
        pstup.PageSettings.Margins.Right = 150
        pstup.PageSettings.Margins.Left = 150

        'ダイアログボックスを表示し、許可を得たら印刷
        If pdlg.ShowDialog() = DialogResult.OK Then
            ' Printing starts only after the printer dialog and then the page setup dialog are
            ' both confirmed. Cancelling either one prints nothing.
            If pstup.ShowDialog() = DialogResult.OK Then
                pd.Print()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws img once into the margin rectangle. DrawImage with a Rectangle stretches the image to
    ''' fill it, so the page aspect follows the paper's margin bounds rather than img's own
    ''' proportions. HasMorePages set to False ends the job after this single page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim myPos As System.Drawing.Rectangle
        myPos = e.MarginBounds '余白を印刷範囲とする
        e.Graphics.DrawImage(img, myPos)
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Draws a tall "{" on img3. The glyph is rendered in fntc into a 30 by 60 white tile, and the
    ''' tile is then drawn stretched to 30 wide by bai tall. The tile's white background also blanks
    ''' whatever was under it on img3. The temporary bitmap and its Graphics are disposed on every
    ''' call.
    ''' </summary>
    Public Sub kakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        Dim img5 As New Bitmap(30, 60)
        Dim g5 As Graphics = Graphics.FromImage(img5)
        g5.FillRectangle(Brushes.White, 0, 0, 30, 60)

        g5.DrawString("{", fntc, Brushes.Black, 0, 0)
        ' The (-10, -13) offset lines the glyph up with the text position passed in. bai is the
        ' drawn height in pixels, so bai = 120 doubles the 60-pixel tile and gives a brace
        ' spanning about two text lines.
        g3.DrawImage(img5, xx - 10, yy - 13, 30, bai)
        g5.Dispose()
        img5.Dispose()

    End Sub

    ''' <summary>
    ''' Same stretched "{" as kakko, but drawn on the page bitmap img, so it appears in the display
    ''' and the printout.
    ''' </summary>
    Public Sub gkakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        Dim img5 As New Bitmap(30, 60)
        Dim g5 As Graphics = Graphics.FromImage(img5)
        g5.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g5.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(img5, xx - 10, yy - 13, 30, bai)
        g5.Dispose()
        img5.Dispose()
    End Sub

    ''' <summary>
    ''' Lays out one marked-up string on img, starting at (xx, yy). Each pass handles the first
    ''' character of st and then removes it. Lowercase letters, superscripts, stretched brackets,
    ''' &amp;...&amp; roots, @...@ runs, ¢...¢ arcs, plus-minus and #num/den# fractions each get
    ''' their own drawing rule, and any other character is drawn plainly. su is the line width in
    ''' full-width characters; once it is reached, the text continues 40 pixels lower at xx.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim hen As Integer
        Dim hmx As Integer
        Dim img5 As New Bitmap(50, 100)
        Dim g5 As Graphics = Graphics.FromImage(img5)
        Dim mfl As Boolean
        Dim namber As Integer
        Dim f1x As Integer
        Dim f1c As Integer

        ' hen is the line pitch in pixels. mx is the pen's x offset from xx, and mc is the width
        ' used on the current line in half-width units; both restart at 0 on every wrapped line.
        ' The 12 added to yy lowers the first line from the given top.
        mfl = False
        hen = 40
        yy = 12 + yy
        Dim mx As Integer = 0
        Dim mc As Integer = 0


        ' The loop bound st.Length is read once, when the loop starts. Multi-character constructs
        ' therefore remove their body from st and append spaces, so that later passes still find
        ' characters. Without the padding, Remove(0, 1) on an empty string would throw.
        For iiii As Integer = 1 To st.Length
            ' Þ and Ý switch mfl on and off without drawing or advancing. While mfl is set, plain
            ' characters in fraction denominators are drawn 4 pixels lower.
            If Strings.Left(st, 1) = "Þ" Then
                mfl = True
                GoTo jump1
            End If
            If Strings.Left(st, 1) = "Ý" Then
                mfl = False
                GoTo jump1
            End If

            ' Lowercase letters use fonttype3, the italic set. They advance 15 pixels, or 22 for
            ' the wider m and w, and count as one half-width unit.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, iiii) < "{" Then
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + mx, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    mx = mx + 22
                Else
                    mx = mx + 15
                End If
                mc += 1
                GoTo jump1
            End If
            ' "~" draws a small 3 level with the line, as a superscript cube; "^" below does the
            ' same with a 2. Both advance only 12 pixels.
            If Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + mx + 3, yy)
                mx = mx + 12
                mc += 1
                GoTo jump1
            End If

            ' Bracket markers draw the glyph into the 50 by 100 tile and paint that tile at 50 by
            ' 200. This doubles its height, so the bracket reaches the line below, which suits a
            ' two-row fraction. The different x offsets and advances (11 for opening, 12 for
            ' closing) pull the bracket close to its contents.
            If Strings.Left(st, 1) = "Í" Then
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img5, xx + mx + 5, yy - 12, 50, 200)
                mx = mx + 11
                mc += 1
                GoTo jump1
            End If

            If Strings.Left(st, 1) = "Ì" Then
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(img5, xx + mx + 3, yy - 12, 50, 200)
                mx = mx + 14 - 5 + 3
                mc += 1
                GoTo jump1
            End If

            If Strings.Left(st, 1) = "Ú" Then
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img5, xx + mx + 5, yy - 12, 50, 200)
                mx = mx + 11
                mc += 1
                GoTo jump1
            End If

            If Strings.Left(st, 1) = "Ù" Then
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(img5, xx + mx + 3, yy - 12, 50, 200)
                mx = mx + 14 - 5 + 3
                mc += 1
                GoTo jump1
            End If

            ' Root construct "&body&". For "&2&rest", st becomes "2&rest   ", namber is 1 and st4
            ' is "2". st then becomes "&rest" plus padding, and the closing & is removed by the
            ' Remove at the end of this pass.
            If Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                namber = st.IndexOf("&")
                Dim st4 = Strings.Left(st, namber)
                Dim st5 As String = ""
                ' One space is added per body character plus two, to stand in for the removed
                ' markers and body. This keeps enough characters for the passes the fixed loop
                ' count will still make.
                For i As Integer = 1 To st4.Length + 2
                    st5 = st5 & " "
                Next
                st = st.Remove(0, namber) + st5
                g.DrawString("√", fnt, Brushes.Black, xx + mx + 3, yy)
                mx = mx + 19
                mc += 1

                Dim st3 As String = st4
                ' Body characters are drawn after a root sign in fnt. Letters advance 18 pixels,
                ' "^" draws a small 2 in fntt, characters from the apostrophe up to 9 advance 15,
                ' and all others advance 23. Each counts one unit toward wrapping.
                For ii As Integer = 1 To st4.Length
                    If Strings.Left(st3, 1) >= "a" And Strings.Left(st3, iiii) < "{" Then
                        g.DrawString(Strings.Left(st3, 1), fntcc, Brushes.Black, xx + mx, yy - 6 + 3)
                        If Strings.Left(st3, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            mx = mx + 18
                        Else
                            mx = mx + 18
                        End If
                        mc += 1
                    Else
                        If Strings.Left(st3, 1) = "^" Then
                            g.DrawString("2", fntt, Brushes.Black, xx + mx, yy)
                            mx = mx + 10
                            mc += 1
                        Else
                            If Strings.Left(st3, 1) >= "'" And Strings.Left(st3, 1) < ":" Then
                                g.DrawString(Strings.Left(st3, 1), fnt, Brushes.Black, xx + mx, yy - 6 + 7)
                                mx = mx + 15
                                mc += 1
                            Else
                                g.DrawString(Strings.Left(st3, 1), fnt, Brushes.Black, xx + mx, yy - 6 + 7)
                                mx = mx + 23
                                mc += 1
                            End If
                        End If
                    End If
                    st3 = st3.Remove(0, 1)
                Next
                ' The overline ends 5 pixels past the body and reaches back 16 pixels per body
                ' character, less 10. For a one-digit body this gives a line from mx-6 to mx+5
                ' relative to xx, an estimate of the body width rather than a measurement.
                g.DrawLine(pen1b, xx + mx - st4.Length * 16 + 10, yy + 1, xx + mx + 5, yy + 1)
                GoTo jump1
            End If

            ' "@text@" draws the enclosed run as a single string in fonttype1. It advances a fixed
            ' 16 pixels and one unit per character, whatever the characters' real widths.
            If Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                namber = st.IndexOf("@")
                Dim st4 = Strings.Left(st, namber)
                Dim st5 As String = ""
                For i As Integer = 1 To st4.Length + 2

                    st5 = st5 & " "

                Next
                st = st.Remove(0, namber) + st5
                g.DrawString(st4, fonttype1, Brushes.Black, xx + mx + 3, yy)
                mx = mx + st4.Length * 16
                mc += st4.Length
                GoTo jump1

            End If
            ' "¢text¢" draws its run like @ and then an arc above it. The arc is 24 wide and 10
            ' tall, swept 170 degrees starting at 185, so only its upper half shows. Its left edge
            ' sits len*8+8 pixels back from the run's end, which centres it near the middle of a
            ' run that is len*16 pixels wide.
            If Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                namber = st.IndexOf("¢")
                Dim st4 = Strings.Left(st, namber)
                Dim st5 As String = ""
                For i As Integer = 1 To st4.Length + 2

                    st5 = st5 & " "

                Next
                st = st.Remove(0, namber) + st5

                g.DrawString(st4, fonttype1, Brushes.Black, xx + mx + 3, yy)

                mx = mx + st4.Length * 16
                mc += st4.Length
                g.DrawArc(pen1b, xx + mx - st4.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                GoTo jump1
            End If

            ' Æ stacks a plus 2 pixels above the line and a minus 8 pixels below it in one
            ' 17-pixel slot, forming a plus-minus sign.
            If Strings.Left(st, 1) = "Æ" Then
                g.DrawString("+", fonttype1, Brushes.Black, xx + mx + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + mx + 3, yy + 8)
                mx = mx + 17
                mc += 1
                GoTo jump1
            End If
            If Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + mx + 3, yy)
                mx = mx + 12
                mc += 1
                GoTo jump1
            End If

            ' Ò and Ó draw a 2 or a 3 raised 12 pixels above the line, as an exponent.
            If Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + mx + 3, yy - 12)
                mx = mx + 12
                mc += 1
                GoTo jump1
            End If

            If Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + mx + 3, yy - 12)
                mx = mx + 12
                mc += 1
                GoTo jump1
            End If

            ' Fraction "#num/den#". For "#3/12#", the first Remove drops the opening #, st1
            ' becomes "3", and the text up to "/" is removed. st2 becomes "12", and st then starts
            ' at the closing #, which the end-of-pass Remove takes away. Long space padding is
            ' appended each time so the fixed number of passes can continue.
            If Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                namber = st.IndexOf("/")
                Dim st1 = Strings.Left(st, namber)
                st = st.Remove(0, namber + 1) + "                   　  "
                namber = st.IndexOf("#")
                Dim st2 = Strings.Left(st, namber)
                st = st.Remove(0, namber) + "                    　 "
                mx = mx + 2
                ' A numerator of exactly "0" is drawn as a lone 0 with no bar. A denominator of
                ' exactly "1" draws the numerator inline, so "#5/1#" prints just 5.
                If st1 = "0" Then
                    g.DrawString("0", fonttype1, Brushes.Black, xx + mx, yy)                '0
                    mx = mx + 15
                    mc += 1
                    GoTo jump1
                End If
                If st2 = "1" Then
                    g.DrawString(st1, fonttype1, Brushes.Black, xx + mx, yy)
                    mx = mx + st1.Length * 15
                    mc += st1.ToString.Length
                    GoTo jump1
                End If

                ' The numerator is shorter, so it is centred over the denominator by shifting it 7
                ' pixels per character of difference. For "#3/12#", su1 = (2-1)*7 = 7.
                If st1.ToString.Length < st2.ToString.Length Then
                    Dim su1 As Integer = (st2.ToString.Length - st1.ToString.Length) * 7
                    Dim mx1 As Integer = xx + mx + 5
                    Dim fr As Integer = 0
                    Dim mx5 As Integer = 0
                    Dim mx6 As Integer = 0
                    Dim mx10 As Integer = 0
                    Dim mx11 As Integer = 0
                    For i As Integer = 0 To st1.Length - 1
                        If st1.Substring(i, 1) = "√" Then
                            g.DrawString("√", fonttype1, Brushes.Black, mx1 + su1, yy - 12)
                            mx5 = mx1 + 15 + 5
                            mx1 = mx1 + 15 + 2
                            fr = 6
                            mx10 = 2
                            f1x = mx1
                            ' f1c is the number of characters from the root sign to the end of the
                            ' numerator, the sign included. For "√2" it is 2. f1x marks the x just
                            ' after the sign, where the overline starts.
                            f1c = st1.Length - st1.IndexOf("√")
                        ElseIf st1.Substring(i, 1) = "Æ" Then
                            g.DrawString("+", fonttype1, Brushes.Black, mx1 + su1, yy - 14)
                            g.DrawString("-", fonttype1, Brushes.Black, mx1 + su1, yy - 4)
                            mx1 = mx1 + 14
                        ElseIf st1.Substring(i, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, mx1 + su1 + 4, yy - 12)
                            mx1 = mx1 + 10
                        ElseIf st1.Substring(i, 1) >= "a" And st1.Substring(i, 1) <= "z" Then
                            g.DrawString(st1.Substring(i, 1), fonttype3, Brushes.Black, mx1 + su1, yy - 12 - 5 + 2)
                            mx1 = mx1 + 14
                        Else
                            g.DrawString(st1.Substring(i, 1), fonttype1, Brushes.Black, mx1 + su1, yy - 12)
                            mx1 = mx1 + 14
                        End If
                        If fr = 6 Then
                            If st1.Substring(i, 1) = "+" Or st1.Substring(i, 1) = "-" Then
                                mx11 = mx1 + 5 - 14
                            End If
                        End If
                    Next
                    ' IndexOf >= 0 means the numerator holds a √, in any position.
                    If st1.IndexOf("√") >= 0 Then
                        ' The overline starts at f1x+su1 and runs 15*f1c-7 pixels. For "√2" that
                        ' is 23 pixels, 11 pixels above the line.
                        g.DrawLine(pen1b, f1x + su1, yy - 11, f1x + su1 + 15 * (f1c) - 7, yy - 11)
                    End If
                    ' Denominator characters are placed on a fixed 15-pixel grid, 23 pixels below
                    ' the numerator. Letters use fonttype3 and "^" draws a small 2.
                    For i As Integer = 0 To st2.Length - 1
                        If st2.Substring(i, 1) >= "a" And st2.Substring(i, 1) <= "z" Then
                            g.DrawString(st2.Substring(i, 1), fonttype3, Brushes.Black, xx + mx + 5 + 15 * i, 23 + yy - 12 - 5 + 2)
                        ElseIf st2.Substring(i, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, xx + mx + 5 + 15 * i, 23 + yy - 12 + 2)
                        ElseIf st2.Substring(i, 1) = "ß" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + mx + 5 + 15 * i, 23 + yy - 8)
                            mfl = True
                            g.DrawLine(pen1b, xx + mx + 15 + 15 * (i + 1), 25 + yy - 9, xx + mx + 15 + 15 * (i + 1) + 10, 25 + yy - 9)
                        ElseIf st2.Substring(i, 1) = "á" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + mx + 5 + 15 * i, 23 + yy - 8)
                            mfl = True
                            g.DrawLine(pen1b, xx + mx + 15 + 15 * (i + 1), 25 + yy - 9, xx + mx + 15 + 15 * (i + 1) + 25, 25 + yy - 9)
                        Else

                            If mfl = False Then
                                g.DrawString(st2.Substring(i, 1), fonttype1, Brushes.Black, xx + mx + 5 + 15 * i, 23 + yy - 12)
                                g.DrawString(st2.Substring(i, 1), fonttype1, Brushes.Black, xx + mx + 5 + 15 * i, 23 + yy - 12)
                            Else
                                g.DrawString(st2.Substring(i, 1), fonttype1, Brushes.Black, xx + mx + 5 + 15 * i, 23 + yy - 8)
                            End If
                        End If

                    Next
                    ' The bar width comes from the denominator length. For "12", length is 2*13+5
                    ' = 31, the bar runs from xx+mx+5 to xx+mx+44, mx then advances 43, and mc
                    ' grows by 3.
                    Dim length As Integer = st2.ToString.Length * 13 + 5
                    g.DrawLine(pen1b, xx + mx + 5, 25 + yy - 12, xx + mx + length + 13, 25 + yy - 12)
                    mx = mx + length + 7 + 5
                    mc += st2.ToString.Length + 1
                Else
                    ' The numerator is at least as long, so the denominator is shifted right by
                    ' su1. It moves 2 more pixels (mx10) when the numerator contains a root. fr
                    ' becomes 6 after a root and widens both the bar and the advance.
                    Dim su1 As Integer = (st1.ToString.Length - st2.ToString.Length) * 7
                    Dim mx1 As Integer = xx + mx + 5
                    Dim fr As Integer = 0
                    Dim mx5 As Integer = 0
                    Dim mx6 As Integer = 0
                    Dim mx10 As Integer = 0
                    Dim mx11 As Integer = 0
                    For i As Integer = 0 To st1.Length - 1
                        If st1.Substring(i, 1) = "√" Then
                            g.DrawString("√", fonttype1, Brushes.Black, mx1, yy - 12)
                            mx5 = mx1 + 15 + 5
                            mx1 = mx1 + 15 + 2
                            fr = 6
                            mx10 = 2
                        ElseIf st1.Substring(i, 1) = "Æ" Then
                            g.DrawString("+", fonttype1, Brushes.Black, mx1, yy - 14)
                            g.DrawString("-", fonttype1, Brushes.Black, mx1, yy - 4)
                            mx1 = mx1 + 14
                        ElseIf st1.Substring(i, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, mx1 + 4, yy - 12)
                            mx1 = mx1 + 10
                        ElseIf st1.Substring(i, 1) >= "a" And st1.Substring(i, 1) <= "z" Then
                            g.DrawString(st1.Substring(i, 1), fonttype3, Brushes.Black, mx1, yy - 12 - 5)
                            mx1 = mx1 + 14
                        Else
                            g.DrawString(st1.Substring(i, 1), fonttype1, Brushes.Black, mx1, yy - 12)
                            mx1 = mx1 + 14
                        End If
                        If fr = 6 Then
                            If st1.Substring(i, 1) = "+" Or st1.Substring(i, 1) = "-" Then
                                ' mx11 remembers the position of the last + or - after a root
                                ' sign. The overline can then stop before that sign instead of
                                ' covering the rest of the numerator.
                                mx11 = mx1 + 5 - 14
                            End If
                        End If
                    Next
                    ' For the numerator "√3+1" starting at s, mx5 is s+20, and the "+" sets mx11
                    ' to s+36. mx6 is s+64, so the overline runs from s+20 to s+36 and covers only
                    ' the 3. With no sign after the root, it runs to mx6.
                    If fr = 6 Then
                        mx6 = mx1 + 5
                        If mx6 > mx11 And mx11 > 0 Then
                            g.DrawLine(pen1b, mx5, yy - 11, mx11, yy - 11)
                        Else
                            g.DrawLine(pen1b, mx5, yy - 11, mx6, yy - 11)
                        End If
                    End If

                    For i As Integer = 0 To st2.Length - 1
                        If st2.Substring(i, 1) >= "a" And st2.Substring(i, 1) <= "z" Then
                            g.DrawString(st2.Substring(i, 1), fonttype3, Brushes.Black, xx + mx + 5 + su1 + mx10 + 15 * i, 23 + yy - 12 - 5 + 2)
                        ElseIf st2.Substring(i, 1) = "^" Then

                            g.DrawString("2", fonttype2, Brushes.Black, xx + mx + 5 + su1 + mx10 + 15 * i, 23 + yy - 12 + 2)

                        ElseIf st2.Substring(i, 1) = "ß" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + mx + 5 + su1 + mx10 + 15 * i, 23 + yy - 8)
                            mfl = True
                            g.DrawLine(pen1b, xx + mx + 15 + su1 + mx10 + 15 * (i + 1), 25 + yy - 9, xx + mx + 15 + su1 + mx10 + 15 * (i + 1) + 10, 25 + yy - 9)
                        ElseIf st2.Substring(i, 1) = "á" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + mx + 5 + su1 + mx10 + 15 * i, 23 + yy - 8)
                            mfl = True
                            g.DrawLine(pen1b, xx + mx + 15 + su1 + mx10 + 15 * (i + 1), 25 + yy - 9, xx + mx + 15 + su1 + mx10 + 15 * (i + 1) + 25, 25 + yy - 9)
                        Else
                            If mfl = False Then

                                g.DrawString(st2.Substring(i, 1), fonttype1, Brushes.Black, xx + mx + 5 + su1 + mx10 + 15 * i, 23 + yy - 12)
                            Else
                                g.DrawString(st2.Substring(i, 1), fonttype1, Brushes.Black, xx + mx + 5 + su1 + mx10 + 15 * i, 23 + yy - 8)
                            End If
                        End If

                    Next
                    ' Bar and advance come from the numerator length. For "√3+1" over "2", length
                    ' is 4*14+5 = 61 and fr is 6, so the bar ends at xx+mx+74, mx advances 74, and
                    ' mc grows by 5.
                    Dim length As Integer = st1.ToString.Length * 14 + 5
                    g.DrawLine(pen1b, xx + mx + 5, 25 + yy - 12, xx + mx + length + 7 + fr, 25 + yy - 12)

                    mx = mx + length + 7 + 5 + fr - 5
                    mc += st1.ToString.Length + 1
                End If
                GoTo jump1
            End If

            ' Any other character is drawn in fonttype1. A character that is one byte in Shift_JIS
            ' advances 14 pixels and counts one unit. Double-byte characters advance 28 pixels and
            ' count two units, except "°", which advances only 12.
            g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + mx, yy)
            If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                mx = mx + 14
                mc += 1
                GoTo jump1
            End If
            If Strings.Left(st, 1) = "°" Then
                mx = mx + 12
            Else
                mx = mx + 28
            End If
            mc += 2
jump1:
            ' Wraps once mc reaches twice su or mx passes 27 pixels per character of su. With su =
            ' 45, that is 90 half-width units or beyond 1215 pixels. The pixel test catches lines
            ' whose wide constructs count few units.
            If mc >= su * 2 Or mx > 27 * su Then
                ' If the next character is a period or comma (full-width, ASCII or half-width), it
                ' is drawn at the end of the current line and removed, so a new line never starts
                ' with punctuation. The appended space makes up for the extra character removed.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + mx, yy)
                    st = st + " "
                    st = st.Remove(0, 1)

                End If
                hmx = mx
                mc = 0
                yy = yy + hen
                mx = 0

            End If
            ' Consumes the character handled in this pass. Constructs have already removed their
            ' bodies and left only the closing marker for this step.
            st = st.Remove(0, 1)
        Next
        g5.Dispose()
        img5.Dispose()
    End Sub


    ''' <summary>
    ''' Same layout rules as gyou2 but drawn on img3, with nested If/Else blocks in place of the
    ''' jumps. It has no Þ and Ý markers and no mfl switch, and its fraction denominators do not
    ''' handle ß or á.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim hen As Integer
        Dim hmx As Integer
        Dim img5 As New Bitmap(50, 100)
        Dim g5 As Graphics = Graphics.FromImage(img5)
        Dim namber As Integer

        hen = 40
        yy = 12 + yy
        Dim mx As Integer = 0
        Dim mc As Integer = 0
        Dim f1x As Integer
        Dim f1c As Integer
        For iiii As Integer = 1 To st.Length
            ' Letters here are tested against a to z directly. Widths match gyou2: 15 pixels, or
            ' 22 for m and w.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + mx, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    mx = mx + 22
                Else
                    mx = mx + 15
                End If
                mc += 1
            Else
                If Strings.Left(st, 1) = "~" Then
                    g3.DrawString("3", fonttype2, Brushes.Black, xx + mx + 3, yy)
                    mx = mx + 12
                    mc += 1
                Else

                    If Strings.Left(st, 1) = "Í" Then
                        g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        g5.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                        g3.DrawImage(img5, xx + mx + 5, yy - 12, 50, 200)
                        mx = mx + 11
                        mc += 1
                    Else
                        If Strings.Left(st, 1) = "Ì" Then
                            g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            g5.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                            g3.DrawImage(img5, xx + mx + 3, yy - 12, 50, 200)
                            mx = mx + 14 - 5 + 3
                            mc += 1
                        Else
                            If Strings.Left(st, 1) = "Ú" Then
                                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                g5.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                                g3.DrawImage(img5, xx + mx + 5, yy - 12, 50, 200)
                                mx = mx + 11
                                mc += 1
                            Else
                                If Strings.Left(st, 1) = "Ù" Then
                                    g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    g5.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                                    g3.DrawImage(img5, xx + mx + 3, yy - 12, 50, 200)
                                    mx = mx + 14 - 5 + 3
                                    mc += 1
                                Else
                                    ' Root construct as in gyou2. The body between the two &
                                    ' markers is drawn after a root sign, replaced in st by
                                    ' padding, and overlined.
                                    If Strings.Left(st, 1) = "&" Then
                                        st = st.Remove(0, 1) + "   "
                                        namber = st.IndexOf("&")
                                        Dim st4 = Strings.Left(st, namber)
                                        Dim st5 As String = ""
                                        For i As Integer = 1 To st4.Length + 2
                                            st5 = st5 & " "
                                        Next
                                        st = st.Remove(0, namber) + st5
                                        g3.DrawString("√", fnt, Brushes.Black, xx + mx + 3, yy)
                                        mx = mx + 19
                                        mc += 1
                                        Dim st3 As String = st4
                                        For ii As Integer = 1 To st4.Length
                                            If Strings.Left(st3, 1) >= "a" And Strings.Left(st3, iiii) < "{" Then

                                                g3.DrawString(Strings.Left(st3, 1), fntcc, Brushes.Black, xx + mx, yy - 6 + 3)
                                                If Strings.Left(st3, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                                                    mx = mx + 18
                                                Else
                                                    mx = mx + 18
                                                End If
                                                mc += 1
                                            Else
                                                If Strings.Left(st3, 1) = "^" Then
                                                    g3.DrawString("2", fntt, Brushes.Black, xx + mx, yy)
                                                    mx = mx + 10
                                                    mc += 1
                                                Else
                                                    If Strings.Left(st3, 1) >= "'" And Strings.Left(st3, 1) < ":" Then
                                                        g3.DrawString(Strings.Left(st3, 1), fnt, Brushes.Black, xx + mx, yy - 6 + 7)
                                                        mx = mx + 15
                                                        mc += 1
                                                    Else
                                                        g3.DrawString(Strings.Left(st3, 1), fnt, Brushes.Black, xx + mx, yy - 6 + 7)
                                                        mx = mx + 23
                                                        mc += 1
                                                    End If
                                                End If
                                            End If
                                            st3 = st3.Remove(0, 1)
                                        Next
                                        g3.DrawLine(pen1b, xx + mx - st4.Length * 16 + 10, yy + 1, xx + mx + 5, yy + 1)
                                    Else
                                        ' @ run and ¢ run with arc, as in gyou2. Each advances 16
                                        ' pixels per enclosed character.
                                        If Strings.Left(st, 1) = "@" Then
                                            st = st.Remove(0, 1) + "   "
                                            namber = st.IndexOf("@")
                                            Dim st4 = Strings.Left(st, namber)
                                            Dim st5 As String = ""
                                            For i As Integer = 1 To st4.Length + 2

                                                st5 = st5 & " "


                                            Next
                                            st = st.Remove(0, namber) + st5
                                            g3.DrawString(st4, fonttype1, Brushes.Black, xx + mx + 3, yy)


                                            mx = mx + st4.Length * 16
                                            mc += st4.Length
                                        Else
                                            If Strings.Left(st, 1) = "¢" Then
                                                st = st.Remove(0, 1) + "   "
                                                namber = st.IndexOf("¢")
                                                Dim st4 = Strings.Left(st, namber)
                                                Dim st5 As String = ""
                                                For i As Integer = 1 To st4.Length + 2

                                                    st5 = st5 & " "


                                                Next
                                                st = st.Remove(0, namber) + st5

                                                g3.DrawString(st4, fonttype1, Brushes.Black, xx + mx + 3, yy)

                                                mx = mx + st4.Length * 16
                                                mc += st4.Length
                                                g3.DrawArc(pen1b, xx + mx - st4.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                            Else
                                                If Strings.Left(st, 1) = "Æ" Then
                                                    g3.DrawString("+", fonttype1, Brushes.Black, xx + mx + 3, yy - 2)
                                                    g3.DrawString("-", fonttype1, Brushes.Black, xx + mx + 3, yy + 8)
                                                    mx = mx + 17
                                                    mc += 1
                                                Else
                                                    If Strings.Left(st, 1) = "^" Then
                                                        g3.DrawString("2", fonttype2, Brushes.Black, xx + mx + 3, yy)
                                                        mx = mx + 12
                                                        mc += 1

                                                    Else
                                                        If Strings.Left(st, 1) = "Ò" Then
                                                            g3.DrawString("2", fonttype2, Brushes.Black, xx + mx + 3, yy - 12)
                                                            mx = mx + 12
                                                            mc += 1

                                                        Else
                                                            If Strings.Left(st, 1) = "Ó" Then
                                                                g3.DrawString("3", fonttype2, Brushes.Black, xx + mx + 3, yy - 12)
                                                                mx = mx + 12
                                                                mc += 1
                                                            Else
                                                                ' Fraction parsing matches gyou2. A numerator of "0"
                                                                ' draws a lone 0, a denominator of "1" draws the
                                                                ' numerator inline, and other fractions are stacked
                                                                ' with a bar.
                                                                If Strings.Left(st, 1) = "#" Then
                                                                    st = st.Remove(0, 1) + "  "
                                                                    namber = st.IndexOf("/")
                                                                    Dim st1 = Strings.Left(st, namber)
                                                                    st = st.Remove(0, namber + 1) + "                   　  "
                                                                    namber = st.IndexOf("#")
                                                                    Dim st2 = Strings.Left(st, namber)
                                                                    st = st.Remove(0, namber) + "                    　 "

                                                                    mx = mx + 2
                                                                    If st1 = "0" Then
                                                                        g3.DrawString("0", fonttype1, Brushes.Black, xx + mx, yy)                '0
                                                                        mx = mx + 15
                                                                        mc += 1
                                                                    Else
                                                                        If st2 = "1" Then
                                                                            g3.DrawString(st1, fonttype1, Brushes.Black, xx + mx, yy)
                                                                            mx = mx + st1.Length * 15
                                                                            mc += st1.ToString.Length
                                                                        Else

                                                                            If st1.ToString.Length < st2.ToString.Length Then
                                                                                Dim su1 As Integer = (st2.ToString.Length - st1.ToString.Length) * 7
                                                                                Dim mx1 As Integer = xx + mx + 5
                                                                                Dim fr As Integer = 0
                                                                                Dim mx5 As Integer = 0
                                                                                Dim mx6 As Integer = 0
                                                                                Dim mx10 As Integer = 0
                                                                                Dim mx11 As Integer = 0
                                                                                For i As Integer = 0 To st1.Length - 1
                                                                                    If st1.Substring(i, 1) = "√" Then
                                                                                        g3.DrawString("√", fonttype1, Brushes.Black, mx1 + su1, yy - 12)
                                                                                        mx5 = mx1 + 15 + 5
                                                                                        mx1 = mx1 + 15 + 2
                                                                                        fr = 6
                                                                                        mx10 = 2
                                                                                        f1x = mx1
                                                                                        f1c = st1.Length - st1.IndexOf("√")
                                                                                    ElseIf st1.Substring(i, 1) = "Æ" Then
                                                                                        g3.DrawString("+", fonttype1, Brushes.Black, mx1 + su1, yy - 14)
                                                                                        g3.DrawString("-", fonttype1, Brushes.Black, mx1 + su1, yy - 4)
                                                                                        mx1 = mx1 + 14
                                                                                    ElseIf st1.Substring(i, 1) = "^" Then
                                                                                        g3.DrawString("2", fonttype2, Brushes.Black, mx1 + su1 + 4, yy - 12)
                                                                                        mx1 = mx1 + 10
                                                                                    ElseIf st1.Substring(i, 1) >= "a" And st1.Substring(i, 1) <= "z" Then
                                                                                        g3.DrawString(st1.Substring(i, 1), fonttype3, Brushes.Black, mx1 + su1, yy - 12 - 5 + 2)
                                                                                        mx1 = mx1 + 14
                                                                                    Else
                                                                                        g3.DrawString(st1.Substring(i, 1), fonttype1, Brushes.Black, mx1 + su1, yy - 12)
                                                                                        mx1 = mx1 + 14
                                                                                    End If
                                                                                    If fr = 6 Then
                                                                                        If st1.Substring(i, 1) = "+" Or st1.Substring(i, 1) = "-" Then
                                                                                            mx11 = mx1 + 5 - 14
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                ' Overline over the numerator's root, 15*f1c-7
                                                                                ' pixels long and starting just after the root sign,
                                                                                ' as in gyou2.
                                                                                If st1.IndexOf("√") >= 0 Then
                                                                                    g3.DrawLine(pen1b, f1x + su1, yy - 11, f1x + su1 + 15 * f1c - 7, yy - 11)
                                                                                End If
                                                                                ' Denominator characters on a 15-pixel grid below
                                                                                ' the bar. Only letters and "^" get special handling
                                                                                ' here.
                                                                                For i As Integer = 0 To st2.Length - 1
                                                                                    If st2.Substring(i, 1) >= "a" And st2.Substring(i, 1) <= "z" Then
                                                                                        g3.DrawString(st2.Substring(i, 1), fonttype3, Brushes.Black, xx + mx + 5 + 15 * i, 23 + yy - 12 - 5 + 2)
                                                                                    ElseIf st2.Substring(i, 1) = "^" Then
                                                                                        g3.DrawString("2", fonttype2, Brushes.Black, xx + mx + 5 + 15 * i, 23 + yy - 12 + 2)
                                                                                    Else
                                                                                        g3.DrawString(st2.Substring(i, 1), fonttype1, Brushes.Black, xx + mx + 5 + 15 * i, 23 + yy - 12)
                                                                                    End If
                                                                                Next
                                                                                Dim length As Integer = st2.ToString.Length * 13 + 5
                                                                                g3.DrawLine(pen1b, xx + mx + 5, 25 + yy - 12, xx + mx + length + 13, 25 + yy - 12)
                                                                                mx = mx + length + 7 + 5
                                                                                mc += st2.ToString.Length + 1
                                                                            Else
                                                                                Dim su1 As Integer = (st1.ToString.Length - st2.ToString.Length) * 7
                                                                                Dim mx1 As Integer = xx + mx + 5
                                                                                Dim fr As Integer = 0
                                                                                Dim mx5 As Integer = 0
                                                                                Dim mx6 As Integer = 0
                                                                                Dim mx10 As Integer = 0
                                                                                Dim mx11 As Integer = 0
                                                                                For i As Integer = 0 To st1.Length - 1
                                                                                    If st1.Substring(i, 1) = "√" Then
                                                                                        g3.DrawString("√", fonttype1, Brushes.Black, mx1, yy - 12)
                                                                                        mx5 = mx1 + 15 + 5
                                                                                        mx1 = mx1 + 15 + 2
                                                                                        fr = 6
                                                                                        mx10 = 2
                                                                                    ElseIf st1.Substring(i, 1) = "Æ" Then
                                                                                        g3.DrawString("+", fonttype1, Brushes.Black, mx1, yy - 14)
                                                                                        g3.DrawString("-", fonttype1, Brushes.Black, mx1, yy - 4)
                                                                                        mx1 = mx1 + 14
                                                                                    ElseIf st1.Substring(i, 1) = "^" Then
                                                                                        g3.DrawString("2", fonttype2, Brushes.Black, mx1 + 4, yy - 12)
                                                                                        mx1 = mx1 + 10
                                                                                    ElseIf st1.Substring(i, 1) >= "a" And st1.Substring(i, 1) <= "z" Then
                                                                                        g3.DrawString(st1.Substring(i, 1), fonttype3, Brushes.Black, mx1, yy - 12 - 5 + 2)
                                                                                        mx1 = mx1 + 14
                                                                                    Else
                                                                                        g3.DrawString(st1.Substring(i, 1), fonttype1, Brushes.Black, mx1, yy - 12)
                                                                                        mx1 = mx1 + 14
                                                                                    End If
                                                                                    If fr = 6 Then
                                                                                        If st1.Substring(i, 1) = "+" Or st1.Substring(i, 1) = "-" Then
                                                                                            mx11 = mx1 + 5 - 14
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                ' Numerator root overline from mx5 to the last
                                                                                ' following sign, or to the numerator's end, using
                                                                                ' the same rule as gyou2.
                                                                                If fr = 6 Then
                                                                                    mx6 = mx1 + 5
                                                                                    If mx6 > mx11 And mx11 > 0 Then
                                                                                        g3.DrawLine(pen1b, mx5, yy - 11, mx11, yy - 11)
                                                                                    Else
                                                                                        g3.DrawLine(pen1b, mx5, yy - 11, mx6, yy - 11)
                                                                                    End If
                                                                                End If

                                                                                For i As Integer = 0 To st2.Length - 1
                                                                                    If st2.Substring(i, 1) >= "a" And st2.Substring(i, 1) <= "z" Then
                                                                                        g3.DrawString(st2.Substring(i, 1), fonttype3, Brushes.Black, xx + mx + 5 + su1 + mx10 + 15 * i, 23 + yy - 12 - 5 + 2)
                                                                                    ElseIf st2.Substring(i, 1) = "^" Then

                                                                                        g3.DrawString("2", fonttype2, Brushes.Black, xx + mx + 5 + su1 + mx10 + 15 * i, 23 + yy - 12 + 2)

                                                                                    Else
                                                                                        g3.DrawString(st2.Substring(i, 1), fonttype1, Brushes.Black, xx + mx + 5 + su1 + mx10 + 15 * i, 23 + yy - 12)


                                                                                    End If

                                                                                Next
                                                                                ' Bar length and advance follow the numerator length
                                                                                ' plus fr, exactly as in gyou2.
                                                                                Dim length As Integer = st1.ToString.Length * 14 + 5
                                                                                g3.DrawLine(pen1b, xx + mx + 5, 25 + yy - 12, xx + mx + length + 7 + fr, 25 + yy - 12)
                                                                                mx = mx + length + 7 + 5 + fr - 5
                                                                                mc += st1.ToString.Length + 1
                                                                            End If
                                                                        End If

                                                                    End If
                                                                Else

                                                                    ' Plain character: one-byte characters advance 14
                                                                    ' pixels and count one unit. Double-byte characters
                                                                    ' count two units and advance 28 pixels, or 12 for
                                                                    ' "°".
                                                                    g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + mx, yy)
                                                                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                        mx = mx + 14
                                                                        mc += 1
                                                                    Else
                                                                        If Strings.Left(st, 1) = "°" Then
                                                                            mx = mx + 12
                                                                        Else
                                                                            mx = mx + 28
                                                                        End If
                                                                        mc += 2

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

            ' Wraps at twice su units or 27*su pixels, moving 40 pixels down. A following period
            ' or comma is first pulled onto the end of the current line.
            If mc >= su * 2 Or mx > 27 * su Then

                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + mx, yy)
                    st = st + " "
                    st = st.Remove(0, 1)


                End If
                hmx = mx
                mc = 0
                yy = yy + hen
                mx = 0
            End If
            st = st.Remove(0, 1)
        Next
        g5.Dispose()
        img5.Dispose()
    End Sub

    ''' <summary>
    ''' Asks for confirmation and copies the displayed image, the reduced canvas, to the clipboard.
    ''' The done message appears after every Yes answer.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick

        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", _
    "", _
    MessageBoxButtons.YesNo, _
    MessageBoxIcon.Information)

        If result = DialogResult.Yes Then
            With PictureBox1
                If Not .Image Is Nothing Then
                    ' The True argument keeps the copied image on the clipboard after the
                    ' application exits.
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If

    End Sub
    ''' <summary>
    ''' Fonts used by every layout routine. They stay Nothing until form43_Load assigns them.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font
    ''' <summary>
    ''' Builds the page once when the form loads. It picks fonts, copies form41's data, then for
    ''' each of three problems draws its picture, its number, its main text and its sub-lines on
    ''' img. Finally it scales img into canvas for display.
    ''' </summary>
    Private Sub form43_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' form41.RadioButton1 selects the bold font set; otherwise the regular set is used.
        If form41.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        Dim xxx As Integer
        Dim yyy As Integer

        ' A new Bitmap starts fully transparent, so img is filled white for the printout and the
        ' display.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        ' Copies indices 1 to 100 only; index 0 of each array is not filled.
        For ii As Integer = 1 To 100
            mondai(ii) = form41.mondai(ii)
            moniti(ii) = form41.moniti(ii)
            monstkota(ii) = form41.monstkota(ii)
            monkotas(ii) = form41.monkotas(ii)
        Next
        ' Each problem gets a band 645 pixels tall (1600-955 and 3200-1910 give offsets 645 and
        ' 1290). Three bands exactly fill img's 1935-pixel height.
        For iy As Integer = 1 To 3
            Select Case iy
                Case 1
                    xxx = 0
                    yyy = 0
                    pic = form41.g4can1
                Case 2
                    xxx = 0
                    yyy = 1600 - 955
                    pic = form41.g4can2
                Case 3
                    xxx = 0
                    yyy = 3200 - 1910
                    pic = form41.g4can3
            End Select
            ' The picture is drawn only when its x or y slot is nonzero, so a picture positioned
            ' at (0, 0) is not drawn.
            If moniti(18 + (iy - 1) * 20) <> 0 Or moniti(19 + (iy - 1) * 20) <> 0 Then
                ' A nonzero size slot draws the picture as a square of that side. Otherwise
                ' DrawImage is given only the position and chooses the size itself.
                If moniti(17 + (iy - 1) * 20) <> 0 Then
                    g.DrawImage(pic, moniti(18 + (iy - 1) * 20) + xxx, _
                                     moniti(19 + (iy - 1) * 20) + yyy, _
                                     moniti(17 + (iy - 1) * 20), _
                                     moniti(17 + (iy - 1) * 20))
                Else
                    g.DrawImage(pic, moniti(18 + (iy - 1) * 20) + xxx, _
                                     moniti(19 + (iy - 1) * 20) + yyy)
                End If
            End If

            ' Draws the problem number, such as "1.", at the band's left edge. Its width of 5 is
            ' far above what the two characters need, so the label never wraps.
            gyou2(0 + xxx, moniti(1 + (iy - 1) * 20) + yyy, iy.ToString + ".", 5)
            ' form41.RadioButton40 chooses the main text: slot 1 of the block at the y in moniti
            ' slot 1, or slot 20 at the top of the band.
            If form41.RadioButton40.Checked = True Then
                gyou2(20 + xxx, moniti(1 + (iy - 1) * 20) + yyy, mondai(1 + (iy - 1) * 20), 45)
                For i As Integer = 2 To 19
                    ' Empty sub-lines are skipped. Sub-lines wrap at the width in moniti slot 20
                    ' when the problem has a picture position, and at 45 characters otherwise.
                    If monstkota(i + (iy - 1) * 20) <> "" Then
                        If moniti(18 + (iy - 1) * 20) <> 0 Or moniti(19 + (iy - 1) * 20) <> 0 Then
                            gyou2(20 + xxx, moniti(i + (iy - 1) * 20) + yyy, monstkota(i + (iy - 1) * 20), moniti(20 + (iy - 1) * 20))
                        Else
                            gyou2(20 + xxx, moniti(i + (iy - 1) * 20) + yyy, monstkota(i + (iy - 1) * 20), 45)
                        End If

                    End If
                Next
            Else
                ' Here the main text always starts at the top of the band, whatever moniti slot 1
                ' holds.
                gyou2(20 + xxx, 0 + yyy, mondai(20 + (iy - 1) * 20), 45)
                For i As Integer = 2 To 19
                    If monstkota(i + (iy - 1) * 20) <> "" Then
                        If moniti(18 + (iy - 1) * 20) <> 0 Or moniti(19 + (iy - 1) * 20) <> 0 Then
                            gyou2(20 + xxx, moniti(i + (iy - 1) * 20) + yyy, monstkota(i + (iy - 1) * 20), moniti(20 + (iy - 1) * 20))
                        Else
                            gyou2(20 + xxx, moniti(i + (iy - 1) * 20) + yyy, monstkota(i + (iy - 1) * 20), 45)
                        End If
                    End If
                Next
            End If
        Next
        ' Scales the full page by about 0.47 into the 610 by 908 canvas that PictureBox1 shows.
        gc.DrawImage(img, 0, 0, 610, 908)

        PictureBox1.Image = canvas

    End Sub
End Class
