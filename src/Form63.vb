' Builds a printable worksheet image from problem data held on Form61. On load it picks a bold or
' regular font set, copies four per-problem arrays, and lays out six problems in a two-column,
' three-row grid on a large off-screen bitmap. Each piece of text goes through a layout routine
' that reads a marked-up string one character at a time. That routine turns marker characters into
' fractions, radicals, stacked signs, small raised digits and tall brackets, and wraps lines by
' column count or pixel width. The full-size bitmap is scaled into a smaller canvas for the
' picture box, which can be copied to the clipboard, while printing stretches the full-size bitmap
' into the page margins.
Imports System.Drawing.Printing

Public Class Form63
    Dim memoryImage As Bitmap
    ''' <summary>
    ''' Reduced on-screen copy of the worksheet; 610×908 keeps the 1300×1935 page's aspect ratio at
    ''' about 0.47 scale, so nothing is squashed when Load scales the page into it.
    ''' </summary>
    Public canvas As New Bitmap(610, 908)
    ''' <summary>
    ''' Draws onto canvas and is used only for the final scaled copy in Load; gyou2 and gyou23 each
    ''' declare a local gc that hides this field, so their scratch drawing never touches canvas.
    ''' </summary>
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Full-size worksheet page holding all six problems; this bitmap, not canvas, is what the
    ''' print handler draws.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    ''' <summary>
    ''' Surface written by gyou2 and gkakko; gkakko has to write Me.g because its own local g hides
    ''' this field.
    ''' </summary>
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    Dim img3 As New Bitmap(300, 600)
    ''' <summary>
    ''' Surface written by gyou23 and kakko, backed by the 300×600 img3 rather than the page.
    ''' </summary>
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    ''' <summary>
    ''' Fixed fonts created once with the form; Load copies one bold or one regular trio of them
    ''' into fonttype1, fonttype2 and fonttype3, and the layout routines draw only through those
    ''' three.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Italic Or FontStyle.Bold)
    Dim fntgb As New Font("ＭＳ 明朝", 16, FontStyle.Bold)
    Dim fntgeb As New Font("Times New Roman", 16, FontStyle.Italic Or FontStyle.Bold)
    Dim fnttb As New Font("ＭＳ Ｐゴシック", 9, FontStyle.Bold)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' The one-pixel black pen is the one used for fraction bars, radical overlines and the arc
    ''' over ¢ groups.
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
    ''' Vertical offsets in pixels, relative to a panel's top, for the extra lines of each problem;
    ''' like the three arrays below it is filled from Form61 at indices 1 to 100, in blocks of ten
    ''' per problem.
    ''' </summary>
    Public moniti(100) As Integer
    ''' <summary>
    ''' Answer text; only the first index of each ten-entry block is read, and it is placed 500 px
    ''' below the panel top.
    ''' </summary>
    Public monkotas(100) As String
    ''' <summary>
    ''' Extra lines of each problem at block indices 2 to 9; an empty entry means no line is drawn.
    ''' </summary>
    Public monstkota(100) As String
    ''' <summary>
    ''' Problem statements, read from the first index of each block; indices above 100 are never
    ''' filled here.
    ''' </summary>
    Public mondai(121) As String
    Public monnum As Integer

    ''' <summary>
    ''' Chosen in Load and read by gyou2 and gyou23: fonttype1 for ordinary characters and brackets,
    ''' fonttype2 for the small raised digits, fonttype3 for italic lower-case letters; both
    ''' routines need Load to have set them first.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font

    ''' <summary>
    ''' Counts bytes under the Shift_JIS encoding, so a half-width character gives 1 and a
    ''' full-width one 2; the layout routines compare this with the character count to choose
    ''' between a 14 px and a 28 px advance.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    'Stringの右よりX文字を取り出す関数
    '************************************************************************************************
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function

    '************************************************************************************************
    'Stringの左よりX文字を取り出す関数
    '************************************************************************************************
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Builds a fresh PrintDocument on every click, wiring pd_PrintPage as its page handler and
    ''' sharing that document with both dialogs so choices made in either reach the print job.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim pd As New PrintDocument
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        Dim pdl As New PrintDialog
        pdl.Document = pd
        Dim psd As New PageSetupDialog
        psd.Document = pd
        ' Margins are in hundredths of an inch, so 150 gives 1.5 inches on each side; they are set
        ' before page setup opens so the dialog starts from them.
        psd.PageSettings.Margins.Top = 150
        psd.PageSettings.Margins.Bottom = 150
        psd.PageSettings.Margins.Right = 150
        psd.PageSettings.Margins.Left = 150

        ' Printing needs the printer dialog and then page setup both to return OK; cancelling
        ' either one prints nothing.
        If pdl.ShowDialog = Windows.Forms.DialogResult.OK Then
            If psd.ShowDialog = Windows.Forms.DialogResult.OK Then
                pd.Print()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws the full-size page stretched to fill the margin rectangle, so its shape follows the
    ''' margins rather than the bitmap's 1300×1935 ratio, and always stops after one page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        Dim m As Rectangle = e.MarginBounds
        e.Graphics.DrawImage(img, m)
        e.HasMorePages = False
    End Sub
    ''' <summary>
    ''' Draws a brace into a 30×60 white scratch bitmap and stretches it onto g3 at a fixed 30 px
    ''' width and a height of bai, shifted 10 px left and 13 px up from (xx, yy); the scratch bitmap
    ''' and its Graphics are released before returning.
    ''' </summary>
    Public Sub kakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img As Bitmap = New Bitmap(30, 60)
        Dim g As Graphics = Graphics.FromImage(img)
        g.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(img, xx - 10, yy - 13, 30, bai)
        g.Dispose()
        img.Dispose()
    End Sub
    ''' <summary>
    ''' Same brace drawing as kakko but onto the page surface, reached through Me.g because the
    ''' local g declared here hides the field.
    ''' </summary>
    Public Sub gkakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img As Bitmap = New Bitmap(30, 60)
        Dim g As Graphics = Graphics.FromImage(img)
        g.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g.DrawString("{", fntc, Brushes.Black, 0, 0)
        Me.g.DrawImage(img, xx - 10, yy - 13, 30, bai)
        g.Dispose()
        img.Dispose()
    End Sub
    ''' <summary>
    ''' Lays out one marked-up string on the page starting at (xx, yy), with su setting the line
    ''' width. The loop handles the first character of st on each pass and then removes it. Groups
    ''' such as &amp;…&amp;, @…@, ¢…¢ and #num/den# consume their whole content in one pass, and st
    ''' is padded with spaces so it never runs short. x1 is the pixel offset along the current line
    ''' and x6 its column count, half-width characters counting 1 and full-width 2.
    ''' </summary>
    Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim imgc As Bitmap = New Bitmap(50, 100)
        ' Scratch bitmap used to draw a single bracket or √ glyph before it is stretched onto the
        ' page; the local gc hides the canvas field of the same name.
        Dim gc As Graphics = Graphics.FromImage(imgc)

        Dim flg As Boolean = False
        Dim root As Boolean = False
        Dim gyokan As Integer
        Dim syo As Integer
        Dim x1 As Integer
        Dim x2 As Integer
        Dim x3 As Integer
        Dim x4 As Integer
        Dim x5 As Integer
        Dim x0 As Integer
        Dim x6 As Integer
        Dim x7 As Integer
        Dim x8 As Integer
        Dim x9 As Integer
        Dim x10 As Integer
        Dim r2 As Integer
        Dim rr As Integer
        Dim rts As String
        Dim rt As String
        Dim space As String
        Dim cnt As Integer

        ' Line spacing in pixels, added to yy on every wrap.
        gyokan = 40
        ' Shifting yy down by 12 means the raised parts drawn at yy - 12 (numerators, radical
        ' tops, the highest small digits) land on the y the caller passed.
        yy = 12 + yy
        x1 = 0
        x6 = 0
        ' The upper bound is read once, so the padding added to st inside the loop never changes
        ' the number of passes; the padding only keeps st from running out before the last pass.
        For j = 1 To st.Length
            ' Þ and Ý switch flg on and off without drawing or advancing; flg only changes where
            ' ordinary denominator characters sit (4 px lower when on), and it stays on for the
            ' rest of the call until a Ý arrives.
            If Strings.Left(st, 1) = "Þ" Then
                flg = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                flg = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, j) < "{" Then
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + x1, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x1 = x1 + 22
                Else
                    x1 = x1 + 15
                End If
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + x1 + 3, yy)
                x1 = x1 + 12
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, xx + x1 + 3, yy)
                x1 = x1 + 12
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(imgc, xx + x1 + 5, yy - 12, 50, 200)
                x1 = x1 + 11
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(imgc, xx + x1 + 3, yy - 12, 50, 200)
                x1 = x1 + 14 - 5 + 3
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(imgc, xx + x1 + 5, yy - 12, 50, 200)
                x1 = x1 + 11
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(imgc, xx + x1 + 3, yy - 12, 50, 200)
                x1 = x1 + 14 - 5 + 3
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                r2 = st.IndexOf("&")
                rt = Strings.Left(st, r2)
                space = ""
                ' This one pass consumes rt.Length + 2 characters, so that many spaces, on top of
                ' the three added above, keep st longer than the passes still to come need.
                For i = 1 To rt.Length + 2
                    space = space + " "
                Next
                st = st.Remove(0, r2) + space
                ' The √ itself is drawn unstretched here, unlike the ¶ case, and the content
                ' starts 19 px after it.
                g.DrawString("√", fonttype1, Brushes.Black, xx + x1 + 3, yy)
                x1 = x1 + 19
                x6 = x6 + 1
                rts = rt
                ' Inside the radical, letters advance 18 px and sit 3 px above the line;
                ' characters from ' through 9 (digits, brackets, signs, comma, period, slash)
                ' advance 15 px and anything else 23 px, both drawn 1 px lower.
                For k = 1 To rt.Length
                    If Strings.Left(rts, 1) >= "a" And Strings.Left(rts, j) < "{" Then
                        g.DrawString(Strings.Left(rts, 1), fonttype3, Brushes.Black, xx + x1, yy - 6 + 3)
                        If Strings.Left(rts, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            x1 = x1 + 18
                        Else
                            x1 = x1 + 18
                        End If
                        x6 = x6 + 1
                    ElseIf Strings.Left(rts, 1) = "^" Then
                        g.DrawString("2", fonttype2, Brushes.Black, xx + x1, yy)
                        x1 = x1 + 10
                        x6 = x6 + 1
                    ElseIf Strings.Left(rts, 1) >= "'" And Strings.Left(rts, 1) < ":" Then
                        g.DrawString(Strings.Left(rts, 1), fonttype1, Brushes.Black, xx + x1, yy - 6 + 7)
                        x1 = x1 + 15
                        x6 = x6 + 1
                    Else
                        g.DrawString(Strings.Left(rts, 1), fonttype1, Brushes.Black, xx + x1, yy - 6 + 7)
                        x1 = x1 + 23
                        x6 = x6 + 1
                    End If
                    rts = rts.Remove(0, 1)
                Next
                ' The overline starts rt.Length × 16 − 10 px back from the current x and ends 5 px
                ' past it, at yy + 1; for rt = "2" it runs from 6 px before to 5 px after, an 11
                ' px line.
                g.DrawLine(pen1b, xx + x1 - rt.Length * 16 + 10, yy + 1, xx + x1 + 5, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                r2 = st.IndexOf("@")
                rt = Strings.Left(st, r2)
                space = ""
                For i = 1 To rt.Length + 2
                    space = space + " "
                Next
                st = st.Remove(0, r2) + space
                g.DrawString(rt, fonttype1, Brushes.Black, xx + x1 + 3, yy)
                x1 = x1 + rt.Length * 16
                x6 = x6 + rt.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                r2 = st.IndexOf("¢")
                rt = Strings.Left(st, r2)
                space = ""
                For i = 1 To rt.Length + 2
                    space = space + " "
                Next
                st = st.Remove(0, r2) + space
                g.DrawString(rt, fonttype1, Brushes.Black, xx + x1 + 3, yy)
                x1 = x1 + rt.Length * 16
                x6 = x6 + rt.Length
                g.DrawArc(pen1b, xx + x1 - rt.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g.DrawString("+", fonttype1, Brushes.Black, xx + x1 + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + x1 + 3, yy + 8)
                x1 = x1 + 17
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + x1 + 3, yy)
                x1 = x1 + 12
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + x1 + 3, yy - 12)
                x1 = x1 + 12
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + x1 + 3, yy - 12)
                x1 = x1 + 12
                x6 = x6 + 1
                'ルート記号の処理　2√2,2√3,
            ElseIf Strings.Left(st, 1) = "¶" Then
                ' The √ is stretched from 100 to 180 px tall and an 8×12 white patch is painted at
                ' its upper right, inside the stretched glyph; root and x4 record where an
                ' overline should begin once following text is drawn.
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(imgc, xx + x1 + 5, yy - 12, 50, 180)
                g.FillRectangle(Brushes.White, xx + x1 + 17, yy - 12, 8, 12)
                x1 = x1 + 13
                x6 = x6 + 1
                root = True
                x4 = xx + x1 + 3
            Else
                ' For "#12/5#…" the first removal leaves "12/5#…", rr = 2 gives rts = "12"
                ' (numerator), the next removal leaves "5#…", rr = 1 gives rt = "5" (denominator),
                ' and the last leaves the closing # at the front for the end-of-pass removal; the
                ' long space padding covers the characters this pass consumed.
                If Strings.Left(st, 1) = "#" Then
                    st = st.Remove(0, 1) + "  "
                    rr = st.IndexOf("/")
                    rts = Strings.Left(st, rr)
                    st = st.Remove(0, rr + 1) + "                   　  "
                    rr = st.IndexOf("#")
                    rt = Strings.Left(st, rr)
                    st = st.Remove(0, rr) + "                    　 "
                    x1 = x1 + 2
                    ' A numerator of exactly "0" prints a lone 0, and a denominator of exactly "1"
                    ' prints the numerator as a whole number, so neither 0/n nor n/1 gets a bar.
                    If rts = "0" Then
                        g.DrawString("0", fonttype1, Brushes.Black, xx + x1, yy)
                        x1 = x1 + 15
                        x6 = x6 + 1
                    ElseIf rt = "1" Then
                        g.DrawString(rts, fonttype1, Brushes.Black, xx + x1, yy)
                        x1 = x1 + rts.Length * 15
                        x6 = x6 + rts.ToString.Length
                    Else
                        ' Only a strictly shorter numerator takes this branch; equal lengths go to
                        ' the other. syo centres the shorter part by half of its 14
                        ' px-per-character shortfall: rts = "1" and rt = "12" give syo = 7, moving
                        ' the numerator 7 px right.
                        If rts.ToString.Length < rt.ToString.Length Then
                            syo = (rt.ToString.Length - rts.ToString.Length) * 7
                            x2 = xx + x1 + 5
                            x3 = 0
                            x5 = 0
                            x10 = 0
                            x7 = 0
                            x0 = 0
                            ' The numerator is drawn at yy - 12, above the bar at yy + 13; a √ in
                            ' it records x8 (where the glyph ends) and x9 (characters from the √
                            ' to the numerator's end) for the overline below.
                            For k = 0 To rts.Length - 1
                                If rts.Substring(k, 1) = "√" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, x2 + syo, yy - 12)
                                    x5 = x2 + 15 + 5
                                    x2 = x2 + 15 + 2
                                    x3 = 6
                                    x7 = 2
                                    x8 = x2
                                    x9 = rts.Length - rts.IndexOf("√")
                                ElseIf rts.Substring(k, 1) = "Æ" Then
                                    g.DrawString("+", fonttype1, Brushes.Black, x2 + syo, yy - 14)
                                    g.DrawString("-", fonttype1, Brushes.Black, x2 + syo, yy - 4)
                                    x2 = x2 + 14
                                ElseIf rts.Substring(k, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, x2 + syo + 4, yy - 12)
                                    x2 = x2 + 10
                                Else
                                    If rts.Substring(k, 1) >= "a" And rts.Substring(k, 1) <= "z" Then
                                        g.DrawString(rts.Substring(k, 1), fonttype3, Brushes.Black, x2 + syo, yy - 12 - 5 + 2)
                                    Else
                                        g.DrawString(rts.Substring(k, 1), fonttype1, Brushes.Black, x2 + syo, yy - 12)
                                    End If
                                    x2 = x2 + 14
                                End If
                                If x3 = 6 Then
                                    If rts.Substring(k, 1) = "+" Or rts.Substring(k, 1) = "-" Then
                                        x0 = (x2 + 5) - 14
                                    End If
                                End If
                            Next
                            ' Drawn whenever the numerator holds a √.
                            If rts.IndexOf("√") >= 0 Then
                                ' The overline covers x9 characters at 15 px each, less 7 px: for
                                ' rts = "√3", x9 = 2 and the line is 23 px long, starting right
                                ' after the glyph and shifted by the same syo as the numerator.
                                g.DrawLine(pen1b, x8 + syo, yy - 11, x8 + syo + 15 * x9 - 7, yy - 11)
                            End If

                            ' Denominator characters sit 23 px below the numerator at a fixed 15
                            ' px pitch, with no allowance for wide characters.
                            For r = 0 To rt.Length - 1
                                If rt.Substring(r, 1) >= "a" And rt.Substring(r, 1) <= "z" Then
                                    g.DrawString(rt.Substring(r, 1), fonttype3, Brushes.Black, xx + x1 + 5 + 15 * r, 23 + yy - 12 - 5 + 2)
                                ElseIf rt.Substring(r, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, xx + x1 + 5 + 15 * r, 23 + yy - 12 + 2)
                                ElseIf rt.Substring(r, 1) = "ß" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + x1 + 5 + 15 * r, 23 + yy - 8)
                                    flg = True
                                    g.DrawLine(pen1b, xx + x1 + 15 + 15 * (r + 1), 25 + yy - 9, xx + x1 + 15 + 15 * (r + 1) + 10, 25 + yy - 9)
                                ElseIf rt.Substring(r, 1) = "á" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + x1 + 5 + 15 * r, 23 + yy - 8)
                                    flg = True
                                    g.DrawLine(pen1b, xx + x1 + 15 + 15 * (r + 1), 25 + yy - 9, xx + x1 + 15 + 15 * (r + 1) + 25, 25 + yy - 9)
                                Else
                                    If flg = False Then
                                        g.DrawString(rt.Substring(r, 1), fonttype1, Brushes.Black, xx + x1 + 5 + 15 * r, 23 + yy - 12)
                                        g.DrawString(rt.Substring(r, 1), fonttype1, Brushes.Black, xx + x1 + 5 + 15 * r, 23 + yy - 12)
                                    Else
                                        g.DrawString(rt.Substring(r, 1), fonttype1, Brushes.Black, xx + x1 + 5 + 15 * r, 23 + yy - 8)
                                    End If
                                End If
                            Next

                            ' Bar length follows the denominator at 13 px per character plus 5:
                            ' for rt = "12", cnt = 31, the bar runs from +5 to +44 and x1 advances
                            ' 43; the fraction counts as the denominator's length plus one column.
                            cnt = rt.ToString.Length * 13 + 5
                            g.DrawLine(pen1b, xx + x1 + 5, 25 + yy - 12, xx + x1 + cnt + 13, 25 + yy - 12)
                            x1 = x1 + cnt + 7 + 5
                            x6 = x6 + rt.ToString.Length + 1
                        Else
                            ' Numerator at least as long as the denominator: here syo shifts the
                            ' denominator instead, plus x7 = 2 more when the numerator holds a √.
                            syo = (rts.ToString.Length - rt.ToString.Length) * 7
                            x2 = xx + x1 + 5
                            x3 = 0
                            x5 = 0
                            x10 = 0
                            x7 = 0
                            x0 = 0
                            For k = 0 To rts.Length - 1
                                ' x5 marks where the numerator's overline begins, 20 px after the
                                ' √'s position; x3 = 6 both widens the bar later and enables the
                                ' sign check below.
                                If rts.Substring(k, 1) = "√" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, x2, yy - 12)
                                    x5 = x2 + 15 + 5
                                    x2 = x2 + 15 + 2
                                    x3 = 6
                                    x7 = 2
                                ElseIf rts.Substring(k, 1) = "Æ" Then
                                    g.DrawString("+", fonttype1, Brushes.Black, x2, yy - 14)
                                    g.DrawString("-", fonttype1, Brushes.Black, x2, yy - 4)
                                    x2 = x2 + 14
                                ElseIf rts.Substring(k, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, x2 + 4, yy - 12)
                                    x2 = x2 + 10
                                Else
                                    If rts.Substring(k, 1) >= "a" And rts.Substring(k, 1) <= "z" Then
                                        g.DrawString(rts.Substring(k, 1), fonttype3, Brushes.Black, x2, yy - 12 - 5)
                                    Else
                                        g.DrawString(rts.Substring(k, 1), fonttype1, Brushes.Black, x2, yy - 12)
                                    End If
                                    x2 = x2 + 14
                                End If
                                ' x0 is reset to the start of a + or − sign plus 5 px each time
                                ' one appears after the √, so it ends at the last such sign; it
                                ' stays 0 when there is none.
                                If x3 = 6 Then
                                    If rts.Substring(k, 1) = "+" Or rts.Substring(k, 1) = "-" Then
                                        x0 = (x2 + 5) - 14
                                    End If
                                End If
                            Next
                            ' For "√3+1" starting at s: x5 = s + 20, the + sets x0 = s + 36 and
                            ' the end gives x10 = s + 64, so the overline runs s + 20 to s + 36
                            ' and covers only the 3; with no sign it runs to x10.
                            If x3 = 6 Then
                                x10 = x2 + 5
                                If x10 > x0 And x0 > 0 Then
                                    g.DrawLine(pen1b, x5, yy - 11, x0, yy - 11)
                                Else
                                    g.DrawLine(pen1b, x5, yy - 11, x10, yy - 11)
                                End If
                            End If
                            ' Same denominator rules as the other branch, but every position is
                            ' shifted right by syo + x7 to centre it under the longer numerator.
                            For r = 0 To rt.Length - 1
                                If rt.Substring(r, 1) >= "a" And rt.Substring(r, 1) <= "z" Then
                                    g.DrawString(rt.Substring(r, 1), fonttype3, Brushes.Black, xx + x1 + 5 + syo + x7 + 15 * r, 23 + yy - 12 - 5 + 0)
                                ElseIf rt.Substring(r, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, xx + x1 + 5 + syo + x7 + 15 * r, 23 + yy - 12 + 2)
                                ElseIf rt.Substring(r, 1) = "ß" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + x1 + 5 + syo + x7 + 15 * r, 23 + yy - 8)
                                    flg = True
                                    g.DrawLine(pen1b, xx + x1 + 15 + syo + x7 + 15 * (r + 1), 25 + yy - 9, xx + x1 + 15 + syo + x7 + 15 * (r + 1) + 10, 25 + yy - 9)
                                ElseIf rt.Substring(r, 1) = "á" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + x1 + 5 + syo + x7 + 15 * r, 23 + yy - 8)
                                    flg = True
                                    g.DrawLine(pen1b, xx + x1 + 15 + syo + x7 + 15 * (r + 1), 25 + yy - 9, xx + x1 + 15 + syo + x7 + 15 * (r + 1) + 25, 25 + yy - 9)
                                Else
                                    If Not flg Then
                                        g.DrawString(rt.Substring(r, 1), fonttype1, Brushes.Black, xx + x1 + 5 + syo + x7 + 15 * r, 23 + yy - 12)
                                    Else
                                        g.DrawString(rt.Substring(r, 1), fonttype1, Brushes.Black, xx + x1 + 5 + syo + x7 + 15 * r, 23 + yy - 8)
                                    End If
                                End If
                            Next
                            ' Bar length follows the numerator at 14 px per character plus 5,
                            ' widened by x3 when a root is present: for rts = "12", cnt = 33, the
                            ' bar runs +5 to +40 and x1 advances 40.
                            cnt = rts.ToString.Length * 14 + 5
                            g.DrawLine(pen1b, xx + x1 + 5, 25 + yy - 12, xx + x1 + cnt + 7 + x3, 25 + yy - 12)
                            x1 = x1 + cnt + 7 + 5 + x3 - 5
                            x6 = x6 + rts.ToString.Length + 1
                        End If
                    End If
                Else
                    ' Any other character is drawn in fonttype1; if its Shift_JIS byte count
                    ' equals its length it is half-width (14 px, one column), otherwise full-width
                    ' (28 px, two columns), with ° narrowed to 12 px though it still counts two
                    ' columns.
                    g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + x1, yy)
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        x1 = x1 + 14
                        x6 = x6 + 1
                    Else
                        If Strings.Left(st, 1) = "°" Then
                            x1 = x1 + 12
                        Else
                            x1 = x1 + 28
                        End If
                        x6 = x6 + 2
                    End If
                End If
                'ルート記号の下線の処理
                If root Then
                    ' Reached only from this final branch, so after a ¶ the overline waits for the
                    ' next plain character or fraction; a letter or marker in between stays under
                    ' it, since the line runs at yy - 12 from x4 to the current end of the line.
                    g.DrawLine(pen1b, x4, yy - 12, x1 + xx, yy - 12)
                    root = False
                End If
            End If
            ' With su = 21 a line wraps after 42 columns or once x1 passes 567 px; with su = 5,
            ' used for the problem number, after 10 columns or 135 px.
            If x6 >= su * 2 Or x1 > 27 * su Then
                ' A full stop or comma coming next is drawn at the end of this line instead of
                ' starting the new one; appending a space then removing one character brings it to
                ' the front, so the removal below drops it without shortening st.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + x1, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                x8 = x1
                x6 = 0
                ' A new line starts 40 px lower at the caller's x, with column count and offset
                ' reset.
                yy = (yy + gyokan)
                x1 = 0
            End If
            ' Each pass ends by dropping the handled character, or the closing marker a group left
            ' at the front.
            st = st.Remove(0, 1)
        Next
        ' Only the scratch bitmap and its Graphics are released; the page surface g is a field
        ' kept for later calls and printing.
        gc.Dispose()
        imgc.Dispose()
    End Sub
    ''' <summary>
    ''' Follows gyou2's markup rules character for character but draws onto g3, the 300×600 bitmap,
    ''' instead of the page; a change to the markup handling in one routine leaves the other
    ''' rendering differently unless it is repeated there.
    ''' </summary>
    Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim imgc As Bitmap = New Bitmap(50, 100)
        Dim gc As Graphics = Graphics.FromImage(imgc)

        Dim flg As Boolean = False
        Dim root As Boolean = False
        Dim gyokan As Integer
        Dim syo As Integer
        Dim x1 As Integer
        Dim x2 As Integer
        Dim x3 As Integer
        Dim x4 As Integer
        Dim x5 As Integer
        Dim x0 As Integer
        Dim x6 As Integer
        Dim x7 As Integer
        Dim x8 As Integer
        Dim x9 As Integer
        Dim x10 As Integer
        Dim r2 As Integer
        Dim rr As Integer
        Dim rts As String
        Dim rt As String
        Dim space As String
        Dim cnt As Integer

        gyokan = 40
        yy = 12 + yy
        x1 = 0
        x6 = 0
        ' As in gyou2, the pass count is fixed from the original length, and each pass removes one
        ' character from the front of st.
        For j = 1 To st.Length
            If Strings.Left(st, 1) = "Þ" Then
                flg = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                flg = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, j) < "{" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + x1, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x1 = x1 + 22
                Else
                    x1 = x1 + 15
                End If
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + x1 + 3, yy)
                x1 = x1 + 12
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fonttype2, Brushes.Black, xx + x1 + 3, yy)
                x1 = x1 + 12
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(imgc, xx + x1 + 5, yy - 12, 50, 200)
                x1 = x1 + 11
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(imgc, xx + x1 + 3, yy - 12, 50, 200)
                x1 = x1 + 14 - 5 + 3
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(imgc, xx + x1 + 5, yy - 12, 50, 200)
                x1 = x1 + 11
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(imgc, xx + x1 + 3, yy - 12, 50, 200)
                x1 = x1 + 14 - 5 + 3
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                r2 = st.IndexOf("&")
                rt = Strings.Left(st, r2)
                space = ""
                For i = 1 To rt.Length + 2
                    space = space + " "
                Next
                st = st.Remove(0, r2) + space
                g3.DrawString("√", fonttype1, Brushes.Black, xx + x1 + 3, yy)
                x1 = x1 + 19
                x6 = x6 + 1
                rts = rt
                For k = 1 To rt.Length
                    If Strings.Left(rts, 1) >= "a" And Strings.Left(rts, j) < "{" Then
                        g3.DrawString(Strings.Left(rts, 1), fonttype3, Brushes.Black, xx + x1, yy - 6 + 3)
                        If Strings.Left(rts, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            x1 = x1 + 18
                        Else
                            x1 = x1 + 18
                        End If
                        x6 = x6 + 1
                    ElseIf Strings.Left(rts, 1) = "^" Then
                        g3.DrawString("2", fonttype2, Brushes.Black, xx + x1, yy)
                        x1 = x1 + 10
                        x6 = x6 + 1
                    ElseIf Strings.Left(rts, 1) >= "'" And Strings.Left(rts, 1) < ":" Then
                        g3.DrawString(Strings.Left(rts, 1), fonttype1, Brushes.Black, xx + x1, yy - 6 + 7)
                        x1 = x1 + 15
                        x6 = x6 + 1
                    Else
                        g3.DrawString(Strings.Left(rts, 1), fonttype1, Brushes.Black, xx + x1, yy - 6 + 7)
                        x1 = x1 + 23
                        x6 = x6 + 1
                    End If
                    rts = rts.Remove(0, 1)
                Next
                ' Overline placement matches gyou2: rt.Length × 16 − 10 px back from the current x
                ' to 5 px past it, at yy + 1.
                g3.DrawLine(pen1b, xx + x1 - rt.Length * 16 + 10, yy + 1, xx + x1 + 5, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                r2 = st.IndexOf("@")
                rt = Strings.Left(st, r2)
                space = ""
                For i = 1 To rt.Length + 2
                    space = space + " "
                Next
                st = st.Remove(0, r2) + space
                g3.DrawString(rt, fonttype1, Brushes.Black, xx + x1 + 3, yy)
                x1 = x1 + rt.Length * 16
                x6 = x6 + rt.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                r2 = st.IndexOf("¢")
                rt = Strings.Left(st, r2)
                space = ""
                For i = 1 To rt.Length + 2
                    space = space + " "
                Next
                st = st.Remove(0, r2) + space
                g3.DrawString(rt, fonttype1, Brushes.Black, xx + x1 + 3, yy)
                x1 = x1 + rt.Length * 16
                x6 = x6 + rt.Length
                g3.DrawArc(pen1b, xx + x1 - rt.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, xx + x1 + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + x1 + 3, yy + 8)
                x1 = x1 + 17
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + x1 + 3, yy)
                x1 = x1 + 12
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + x1 + 3, yy - 12)
                x1 = x1 + 12
                x6 = x6 + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + x1 + 3, yy - 12)
                x1 = x1 + 12
                x6 = x6 + 1
                'ルート記号の処理　2√2,2√3,
            ElseIf Strings.Left(st, 1) = "¶" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(imgc, xx + x1 + 5, yy - 12, 50, 180)
                g3.FillRectangle(Brushes.White, xx + x1 + 17, yy - 12, 8, 12)
                x1 = x1 + 13
                x6 = x6 + 1
                root = True
                x4 = xx + x1 + 3
            Else
                ' Fraction parsing as in gyou2: numerator up to /, denominator up to the closing
                ' #, with 0 and denominator 1 handled without a bar.
                If Strings.Left(st, 1) = "#" Then
                    st = st.Remove(0, 1) + "  "
                    rr = st.IndexOf("/")
                    rts = Strings.Left(st, rr)
                    st = st.Remove(0, rr + 1) + "                   　  "
                    rr = st.IndexOf("#")
                    rt = Strings.Left(st, rr)
                    st = st.Remove(0, rr) + "                    　 "
                    x1 = x1 + 2
                    If rts = "0" Then
                        g3.DrawString("0", fonttype1, Brushes.Black, xx + x1, yy)
                        x1 = x1 + 15
                        x6 = x6 + 1
                    ElseIf rt = "1" Then
                        g3.DrawString(rts, fonttype1, Brushes.Black, xx + x1, yy)
                        x1 = x1 + rts.Length * 15
                        x6 = x6 + rts.ToString.Length
                    Else
                        If rts.ToString.Length < rt.ToString.Length Then
                            ' Shorter numerator: syo = half the 14 px-per-character shortfall, so
                            ' "1" over "12" is shifted 7 px right.
                            syo = (rt.ToString.Length - rts.ToString.Length) * 7
                            x2 = xx + x1 + 5
                            x3 = 0
                            x5 = 0
                            x10 = 0
                            x7 = 0
                            x0 = 0
                            For k = 0 To rts.Length - 1
                                If rts.Substring(k, 1) = "√" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, x2 + syo, yy - 12)
                                    x5 = x2 + 15 + 5
                                    x2 = x2 + 15 + 2
                                    x3 = 6
                                    x7 = 2
                                    x8 = x2
                                    x9 = rts.Length - rts.IndexOf("√")
                                ElseIf rts.Substring(k, 1) = "Æ" Then
                                    g3.DrawString("+", fonttype1, Brushes.Black, x2 + syo, yy - 14)
                                    g3.DrawString("-", fonttype1, Brushes.Black, x2 + syo, yy - 4)
                                    x2 = x2 + 14
                                ElseIf rts.Substring(k, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, x2 + syo + 4, yy - 12)
                                    x2 = x2 + 10
                                Else
                                    If rts.Substring(k, 1) >= "a" And rts.Substring(k, 1) <= "z" Then
                                        g3.DrawString(rts.Substring(k, 1), fonttype3, Brushes.Black, x2 + syo, yy - 12 - 5 + 2)
                                    Else
                                        g3.DrawString(rts.Substring(k, 1), fonttype1, Brushes.Black, x2 + syo, yy - 12)
                                    End If
                                    x2 = x2 + 14
                                End If
                                If x3 = 6 Then
                                    If rts.Substring(k, 1) = "+" Or rts.Substring(k, 1) = "-" Then
                                        x0 = (x2 + 5) - 14
                                    End If
                                End If
                            Next
                            If rts.IndexOf("√") >= 0 Then
                                ' Overline of x9 characters at 15 px each less 7, starting at the
                                ' end of the √ glyph plus syo.
                                g3.DrawLine(pen1b, x8 + syo, yy - 11, x8 + syo + 15 * x9 - 7, yy - 11)
                            End If

                            For r = 0 To rt.Length - 1
                                If rt.Substring(r, 1) >= "a" And rt.Substring(r, 1) <= "z" Then
                                    g3.DrawString(rt.Substring(r, 1), fonttype3, Brushes.Black, xx + x1 + 5 + 15 * r, 23 + yy - 12 - 5 + 2)
                                ElseIf rt.Substring(r, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, xx + x1 + 5 + 15 * r, 23 + yy - 12 + 2)
                                ElseIf rt.Substring(r, 1) = "ß" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + x1 + 5 + 15 * r, 23 + yy - 8)
                                    flg = True
                                    g3.DrawLine(pen1b, xx + x1 + 15 + 15 * (r + 1), 25 + yy - 9, xx + x1 + 15 + 15 * (r + 1) + 10, 25 + yy - 9)
                                ElseIf rt.Substring(r, 1) = "á" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + x1 + 5 + 15 * r, 23 + yy - 8)
                                    flg = True
                                    g3.DrawLine(pen1b, xx + x1 + 15 + 15 * (r + 1), 25 + yy - 9, xx + x1 + 15 + 15 * (r + 1) + 25, 25 + yy - 9)
                                Else
                                    If flg = False Then
                                        g3.DrawString(rt.Substring(r, 1), fonttype1, Brushes.Black, xx + x1 + 5 + 15 * r, 23 + yy - 12)
                                        g3.DrawString(rt.Substring(r, 1), fonttype1, Brushes.Black, xx + x1 + 5 + 15 * r, 23 + yy - 12)
                                    Else
                                        g3.DrawString(rt.Substring(r, 1), fonttype1, Brushes.Black, xx + x1 + 5 + 15 * r, 23 + yy - 8)
                                    End If
                                End If
                            Next

                            cnt = rt.ToString.Length * 13 + 5
                            g3.DrawLine(pen1b, xx + x1 + 5, 25 + yy - 12, xx + x1 + cnt + 13, 25 + yy - 12)
                            x1 = x1 + cnt + 7 + 5
                            x6 = x6 + rt.ToString.Length + 1
                        Else
                            syo = (rts.ToString.Length - rt.ToString.Length) * 7
                            x2 = xx + x1 + 5
                            x3 = 0
                            x5 = 0
                            x10 = 0
                            x7 = 0
                            x0 = 0
                            For k = 0 To rts.Length - 1
                                If rts.Substring(k, 1) = "√" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, x2, yy - 12)
                                    x5 = x2 + 15 + 5
                                    x2 = x2 + 15 + 2
                                    x3 = 6
                                    x7 = 2
                                ElseIf rts.Substring(k, 1) = "Æ" Then
                                    g3.DrawString("+", fonttype1, Brushes.Black, x2, yy - 14)
                                    g3.DrawString("-", fonttype1, Brushes.Black, x2, yy - 4)
                                    x2 = x2 + 14
                                ElseIf rts.Substring(k, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, x2 + 4, yy - 12)
                                    x2 = x2 + 10
                                Else
                                    If rts.Substring(k, 1) >= "a" And rts.Substring(k, 1) <= "z" Then
                                        g3.DrawString(rts.Substring(k, 1), fonttype3, Brushes.Black, x2, yy - 12 - 5)
                                    Else
                                        g3.DrawString(rts.Substring(k, 1), fonttype1, Brushes.Black, x2, yy - 12)
                                    End If
                                    x2 = x2 + 14
                                End If
                                If x3 = 6 Then
                                    If rts.Substring(k, 1) = "+" Or rts.Substring(k, 1) = "-" Then
                                        x0 = (x2 + 5) - 14
                                    End If
                                End If
                            Next
                            ' The numerator's overline runs from x5 to the last + or − after the
                            ' √, or to the numerator's end plus 5 when none follows.
                            If x3 = 6 Then
                                x10 = x2 + 5
                                If x10 > x0 And x0 > 0 Then
                                    g3.DrawLine(pen1b, x5, yy - 11, x0, yy - 11)
                                Else
                                    g3.DrawLine(pen1b, x5, yy - 11, x10, yy - 11)
                                End If
                            End If
                            For r = 0 To rt.Length - 1
                                If rt.Substring(r, 1) >= "a" And rt.Substring(r, 1) <= "z" Then
                                    g3.DrawString(rt.Substring(r, 1), fonttype3, Brushes.Black, xx + x1 + 5 + syo + x7 + 15 * r, 23 + yy - 12 - 5 + 0)
                                ElseIf rt.Substring(r, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, xx + x1 + 5 + syo + x7 + 15 * r, 23 + yy - 12 + 2)
                                ElseIf rt.Substring(r, 1) = "ß" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + x1 + 5 + syo + x7 + 15 * r, 23 + yy - 8)
                                    flg = True
                                    g3.DrawLine(pen1b, xx + x1 + 15 + syo + x7 + 15 * (r + 1), 25 + yy - 9, xx + x1 + 15 + syo + x7 + 15 * (r + 1) + 10, 25 + yy - 9)
                                ElseIf rt.Substring(r, 1) = "á" Then
                                    g3.DrawString("√", fonttype1, Brushes.Black, xx + x1 + 5 + syo + x7 + 15 * r, 23 + yy - 8)
                                    flg = True
                                    g3.DrawLine(pen1b, xx + x1 + 15 + syo + x7 + 15 * (r + 1), 25 + yy - 9, xx + x1 + 15 + syo + x7 + 15 * (r + 1) + 25, 25 + yy - 9)
                                Else
                                    If Not flg Then
                                        g3.DrawString(rt.Substring(r, 1), fonttype1, Brushes.Black, xx + x1 + 5 + syo + x7 + 15 * r, 23 + yy - 12)
                                    Else
                                        g3.DrawString(rt.Substring(r, 1), fonttype1, Brushes.Black, xx + x1 + 5 + syo + x7 + 15 * r, 23 + yy - 8)
                                    End If
                                End If
                            Next
                            cnt = rts.ToString.Length * 14 + 5
                            ' Bar and advance follow the numerator length (14 px each plus 5, plus
                            ' 6 with a root), as in gyou2.
                            g3.DrawLine(pen1b, xx + x1 + 5, 25 + yy - 12, xx + x1 + cnt + 7 + x3, 25 + yy - 12)
                            x1 = x1 + cnt + 7 + 5 + x3 - 5
                            x6 = x6 + rts.ToString.Length + 1
                        End If
                    End If
                Else
                    g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + x1, yy)
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        x1 = x1 + 14
                        x6 = x6 + 1
                    Else
                        If Strings.Left(st, 1) = "°" Then
                            x1 = x1 + 12
                        Else
                            x1 = x1 + 28
                        End If
                        x6 = x6 + 2
                    End If
                End If
                'ルート記号の下線の処理
                If root Then
                    g3.DrawLine(pen1b, x4, yy - 12, x1 + xx, yy - 12)
                    root = False
                End If
            End If
            ' Wrapping uses the same thresholds as gyou2: 2 × su columns or 27 × su pixels, with a
            ' 40 px line step on g3.
            If x6 >= su * 2 Or x1 > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + x1, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                x8 = x1
                x6 = 0
                yy = (yy + gyokan)
                x1 = 0
            End If
            st = st.Remove(0, 1)
        Next
        gc.Dispose()
        imgc.Dispose()
    End Sub
    ''' <summary>
    ''' Asks, in Japanese, whether to copy to the clipboard; on Yes it places the displayed image
    ''' (the reduced canvas, not the full page) with copy set to True, so the data stays available
    ''' after the program exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick


        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If result = DialogResult.Yes Then
            With PictureBox1
                If (.Image IsNot Nothing) Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Everything here is read from Form61, so that form must already hold the problem data; its
    ''' first radio button picks the bold font trio, otherwise the regular one.
    ''' </summary>
    Private Sub Form63_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If Form61.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        ' The page is filled white first because a new bitmap starts transparent, and glyphs drawn
        ' over transparency would print and copy without a background.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        Dim xx As Integer
        Dim yy As Integer
        ' Copies indices 1 to 100 of the four arrays; index 0 and mondai's indices above 100 are
        ' left as they were.
        For i = 1 To 100
            mondai(i) = Form61.mondai(i)
            moniti(i) = Form61.moniti(i)
            monstkota(i) = Form61.monstkota(i)
            monkotas(i) = Form61.monkotas(i)
        Next
        ' Six panels in two columns at x = 0 and 655 and three rows at y = 10, 655 and 1300,
        ' numbered down the left column first.
        For j = 1 To 6
            Select Case j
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

            ' Problem number with a period, wrapped at su = 5, i.e. 10 columns.
            gyou2(0 + xx, 0 + yy, j.ToString & ".", 5)

            ' Statement from the block's first index, starting 20 px right of the number and
            ' wrapping at su = 21; panel j reads block 1 + (j − 1) × 10, so panel 3 reads index
            ' 21.
            gyou2(20 + xx, 0 + yy, mondai(1 + (j - 1) * 10), 21)
            ' Block entries 2 to 9 are optional extra lines indented 100 px and placed moniti
            ' pixels below the panel top; panel 3 checks indices 22 to 29, and entries whose text
            ' is empty are skipped.
            For i = 2 To 9
                If Not monstkota(i + (j - 1) * 10) = "" Then
                    gyou2(100 + xx, moniti(i + (j - 1) * 10) + yy, monstkota(i + (j - 1) * 10), 21)
                End If
            Next
            ' The answer line, labelled with the Japanese word for answer, sits 500 px below the
            ' panel top and takes its text from the block's first index; the tenth index of each
            ' block is never read.
            gyou2(100 + xx, 500 + yy, "答え" & "  " & monkotas(1 + (j - 1) * 10), 21)

        Next

        ' Vertical divider at x = 650, in the gap between the left column and the right column
        ' starting at 655.
        g.DrawLine(pen1b, 650, 0, 650, 1910)

        ' Scales the finished 1300×1935 page into the 610×908 canvas and shows it, so the picture
        ' box and the clipboard copy get the reduced image while printing still uses the full-size
        ' one.
        gc.DrawImage(img, 0, 0, 610, 908)
        PictureBox1.Image = canvas
    End Sub
End Class
