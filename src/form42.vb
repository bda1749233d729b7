' Renders a page of up to three numbered exercises into one 1300×1935 bitmap, shows it in
' PictureBox1, and lets the user print it or copy it to the clipboard. On load it takes the fonts,
' the text lines, the layout numbers and three pictures from form41, then stacks the exercises in
' blocks 645 px tall. Each text line goes through gyou2. gyou2 reads a marked-up string one
' character at a time, draws it onto the shared page graphics g, and keeps a running pen position
' in pixels and a width count for wrapping. gyou23 uses the same markup but draws onto the smaller
' img3 surface through g3.
Option Strict On

Public Class form42

    Dim memoryImage As Bitmap
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' The main page surface. Its height is exactly three blocks of 645 px, which matches the
    ''' vertical offsets the Load handler gives each exercise.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' A separate 300×600 surface. kakko and gyou23 draw here through g3 instead of the main page.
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

    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)

    Dim rnd As New Random()

    ''' <summary>
    ''' Layout numbers copied from form41, in blocks of 20 per exercise. Within a block, slot 1 is
    ''' the y of the number label and slots 2–19 are line y positions. Slots 17–19 are also read as
    ''' picture size, x and y, and slot 20 is the per-line character width.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    ''' <summary>
    ''' Text lines in the same 20-slot blocks as moniti. Slot 1 is the heading line, slots 2–19 are
    ''' body lines, and slot 20 is the line drawn when RadioButton40 on form41 is off.
    ''' </summary>
    Public mondai(120) As String
    Public monstkota(100) As String
    Public monnum As Integer
    ''' <summary>
    ''' The three render fonts, chosen in Load. fonttype1 is for normal text, fonttype2 is the small
    ''' font for raised digits, and fonttype3 is the italic Latin font for letters.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font

    ''' <summary>
    ''' Returns the Shift_JIS byte count. gyou2 and gyou23 compare it with the character count to
    ''' tell a one-byte (half-width) character from a two-byte (full-width) one.
    ''' </summary>
    Shared Function LenB(stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length. A
    ''' negative iLength passes the test and makes Substring throw.
    ''' </summary>
    Shared Function sRight(stTarget As String, iLength As Integer) As String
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
    Shared Function sLeft(stTarget As String, iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Prints the displayed page. pd_PrintPage is attached as the page handler before any dialog
    ''' opens, so the handler is in place when Print runs.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim doc As New Printing.PrintDocument

        'イベントハンドラを追加する
        AddHandler doc.PrintPage, AddressOf pd_PrintPage

        Dim dlg As New PrintDialog
        dlg.Document = doc

        Dim pageSetup As New PageSetupDialog
        pageSetup.Document = doc

        ' Margins are in hundredths of an inch, so each side is 1.5 inches. They are set before
        ' PageSetupDialog opens, so the dialog shows them as its starting values.
        pageSetup.PageSettings.Margins.Top = 150
        pageSetup.PageSettings.Margins.Bottom = 150
        pageSetup.PageSettings.Margins.Right = 150
        pageSetup.PageSettings.Margins.Left = 150

        ' Printing happens only if both the print dialog and the page setup dialog return OK.
        ' Cancelling either one leaves the document unprinted.
        If dlg.ShowDialog = DialogResult.OK Then
            ' 範囲指定ダイアログ
            If pageSetup.ShowDialog = DialogResult.OK Then
                ' プリント実行
                doc.Print()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws PictureBox1's image into the margin rectangle. DrawImage with a Rectangle scales the
    ''' image to that rectangle, so the page's aspect ratio is not kept.
    ''' </summary>
    Private Sub pd_PrintPage(sender As Object, e As Printing.PrintPageEventArgs)

        ' 印刷する位置を指定する（指定した値から内側に印刷可能）
        Dim rect As Rectangle = e.MarginBounds

        '印刷する位置とサイズを指定する
        e.Graphics.DrawImage(Me.PictureBox1.Image, rect)

        ' 用紙を1枚だけ印刷する設定（e.HasMorePages = True の場合は印刷ダイアログが複数毎表示する）
        e.HasMorePages = False

    End Sub

    ''' <summary>
    ''' Draws a curly brace onto g3, stretched to height bai. The brace is drawn at 30×60 on a white
    ''' scratch bitmap, then scaled to 30 wide and bai tall; for example, bai = 120 doubles its
    ''' height. The scratch bitmap is disposed before returning.
    ''' </summary>
    Sub kakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img2 As New Bitmap(30, 60)
        Dim g2 As Graphics = Graphics.FromImage(img2)
        g2.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g2.DrawString("{", fntc, Brushes.Black, 0, 0)
        ' The −10/−13 offset moves the glyph up and left so that its painted part, not the
        ' bitmap's blank margin, lands near (xx, yy).
        g3.DrawImage(img2, xx - 10, yy - 13, 30, bai)
        g2.Dispose()
        img2.Dispose()

    End Sub
    ''' <summary>
    ''' Same as kakko, but it draws the stretched brace onto the main page g.
    ''' </summary>
    Sub gkakko(xx As Integer, yy As Integer, bai As Integer)
        Dim improw As New Bitmap(30, 60)
        Dim h As Graphics = Graphics.FromImage(improw)
        h.FillRectangle(Brushes.White, 0, 0, 30, 60)
        h.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(improw, xx - 10, yy - 13, 30, bai)
        h.Dispose()
        improw.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the marked-up string st at (xx, yy) on the main page. su is the line width in
    ''' full-width characters. Each pass of the loop looks at the first character of st, draws it,
    ''' advances su2 (the pixel x offset) and ww (the width count in half-width units), then removes
    ''' that character. Multi-character markup is consumed in one pass, and st is padded with spaces
    ''' so the fixed iteration count never runs past the end of the string.
    ''' </summary>
    Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim imgs As New Bitmap(50, 100)
        Dim gs As Graphics = Graphics.FromImage(imgs)
        Dim bb As Boolean = False
        Dim su2 As Integer
        Dim ww As Integer
        ' Vertical distance in pixels between wrapped lines.
        Dim pitx As Integer = 40
        ' The 12 px shift lets raised items such as fraction numerators and raised digits, drawn
        ' at yy−12, sit exactly at the y the caller passed.
        yy = 12 + yy
        su2 = 0
        ww = 0
        Dim epw As Integer
        Dim epn As String
        ' The loop bound is evaluated once from the original length, so every branch that removes
        ' extra characters must append the same number of padding characters.
        For ii As Integer = 1 To st.Length
            ' Þ and Ý only toggle bb. bb lowers non-letter characters in fraction denominators
            ' from yy−12 to yy−8, and its state carries across later fractions in the same call.
            If Strings.Left(st, 1) = "Þ" Then
                bb = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                bb = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, ii) < "{" Then
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + su2, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    su2 += 22
                Else
                    su2 += 15
                End If
                ww += 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + su2 + 3, yy)
                su2 += 12
                ww += 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, xx + su2 + 3, yy)
                su2 += 12
                ww += 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                gs.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gs.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(imgs, xx + su2 + 5, yy - 12, 50, 200)
                su2 += 11
                ww += 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                gs.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gs.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(imgs, xx + su2 + 3, yy - 12, 50, 200)
                ' The right bracket advances 14−5+3 = 12 px, one more than the left bracket's 11.
                su2 += 14 - 5 + 3
                ww += 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gs.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gs.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(imgs, xx + su2 + 5, yy - 12, 50, 200)
                su2 += 11
                ww += 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gs.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gs.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(imgs, xx + su2 + 3, yy - 12, 50, 200)
                su2 += 14 - 5 + 3
                ww += 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' Trace for "&ab&c": after dropping the first & and adding three spaces, st is
                ' "ab&c   ", epw = 2 and epn = "ab". st becomes "&c   " plus four spaces. The
                ' Remove at the end of the pass then drops the closing &, so the next pass sees
                ' "c".
                st = st.Remove(0, 1) + "   "
                epw = st.IndexOf("&")
                epn = Strings.Left(st, epw)
                Dim epn2 As String = ""
                For jj As Integer = 1 To epn.Length + 2
                    epn2 += " "
                Next
                ' epn2 holds len+2 spaces, matching the characters consumed beyond the one the
                ' pass itself removes. This keeps enough characters for the remaining iterations.
                st = st.Remove(0, epw) + epn2
                g.DrawString("√", fnt, Brushes.Black, xx + su2 + 3, yy)
                su2 += 19
                ww += 1
                Dim epnv As String = epn
                ' Both letter branches below advance 18, so every letter under the root is the
                ' same width.
                For jj As Integer = 1 To epn.Length
                    If Strings.Left(epnv, 1) >= "a" And Strings.Left(epnv, ii) < "{" Then
                        g.DrawString(Strings.Left(epnv, 1), fonttype3, Brushes.Black, xx + su2, yy - 6 + 3)
                        If Strings.Left(epnv, 1) = "m" Or Strings.Left(st, 1) = "w" Then

                            su2 += 18

                        Else
                            su2 += 18
                        End If
                        ww += 1
                    ElseIf Strings.Left(epnv, 1) = "^" Then
                        g.DrawString("2", fntt, Brushes.Black, xx + su2, yy)
                        su2 += 10
                        ww += 1
                    ElseIf Strings.Left(epnv, 1) >= "'" And Strings.Left(epnv, 1) < ":" Then
                        g.DrawString(Strings.Left(epnv, 1), fonttype1, Brushes.Black, xx + su2, yy - 6 + 7)
                        su2 += 15
                        ww += 1
                    Else
                        g.DrawString(Strings.Left(epnv, 1), fonttype1, Brushes.Black, xx + su2, yy - 6 + 7)
                        su2 += 23
                        ww += 1
                    End If
                    epnv = epnv.Remove(0, 1)
                Next
                ' The overline ends 5 px past the last character and starts len×16−10 px before
                ' the end. Example: "ab" from su2 = 0 ends at su2 = 19+36 = 55, so the line runs
                ' from 33 to 60.
                g.DrawLine(pen1b, xx + su2 - epn.Length * 16 + 10, yy + 1, xx + su2 + 5, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                epw = st.IndexOf("@")
                epn = Strings.Left(st, epw)
                Dim epn2 As String = ""
                For jj As Integer = 1 To epn.Length + 2
                    epn2 += " "
                Next
                st = st.Remove(0, epw) + epn2
                g.DrawString(epn, fonttype1, Brushes.Black, xx + su2 + 3, yy)
                su2 += epn.Length * 16
                ww += epn.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                epw = st.IndexOf("¢")
                epn = Strings.Left(st, epw)
                Dim epn2 As String = ""
                For jj As Integer = 1 To epn.Length + 2
                    epn2 += " "
                Next
                st = st.Remove(0, epw) + epn2
                g.DrawString(epn, fonttype1, Brushes.Black, xx + su2 + 3, yy)
                su2 += epn.Length * 16
                ww += epn.Length
                g.DrawArc(pen1b, xx + su2 - epn.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g.DrawString("+", fonttype1, Brushes.Black, xx + su2 + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + su2 + 3, yy + 8)
                su2 += 17
                ww += 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + su2 + 3, yy)
                su2 += 12
                ww += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + su2 + 3, yy - 12)
                su2 += 12
                ww += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + su2 + 3, yy - 12)
                su2 += 12
                ww += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                epw = st.IndexOf("/")
                Dim epn1 As String = Strings.Left(st, epw)
                st = st.Remove(0, epw + 1) + "                   　  "
                epw = st.IndexOf("#")
                Dim epn2 As String = Strings.Left(st, epw)
                st = st.Remove(0, epw) + "                    　 "
                su2 += 2
                ' A numerator of exactly "0" is drawn as a plain 0, and a denominator of exactly
                ' "1" draws the numerator inline. Neither case draws a fraction bar.
                If epn1 = "0" Then
                    g.DrawString("0", fonttype1, Brushes.Black, xx + su2, yy)
                    su2 += 15
                    ww += 1
                ElseIf epn2 = "1" Then
                    g.DrawString(epn1, fonttype1, Brushes.Black, xx + su2, yy)
                    su2 += epn1.Length * 15
                    ww += epn1.ToString.Length
                ElseIf epn1.ToString.Length < epn2.ToString.Length Then
                    Dim oaw As Integer = (epn2.ToString.Length - epn1.ToString.Length) * 7
                    Dim tw As Integer = xx + su2 + 5
                    Dim tc As Integer = 0
                    Dim rc5 As Integer = 0
                    Dim rp5 As Integer = 0
                    Dim ta As Integer = 0
                    Dim ta2 As Integer = 0
                    Dim rcr As Integer
                    Dim rcw As Integer
                    For ix As Integer = 0 To epn1.Length - 1
                        ' A √ in the numerator sets up its overline. rcr is the x just after the
                        ' sign and rcw counts the characters from √ to the end. tc = 6 widens the
                        ' bar and ta = 2 shifts the denominator.
                        If epn1.Substring(ix, 1) = "√" Then
                            g.DrawString("√", fonttype1, Brushes.Black, tw + oaw, yy - 12)
                            rc5 = tw + 15 + 5
                            tw += 15 + 2
                            tc = 6
                            ta = 2
                            rcr = tw
                            rcw = epn1.Length - epn1.IndexOf("√")
                        ElseIf epn1.Substring(ix, 1) = "Æ" Then
                            g.DrawString("+", fonttype1, Brushes.Black, tw + oaw, yy - 14)
                            g.DrawString("-", fonttype1, Brushes.Black, tw + oaw, yy - 4)
                            tw += 14
                        ElseIf epn1.Substring(ix, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, tw + oaw + 4, yy - 12)
                            tw += 10
                        Else
                            If epn1.Substring(ix, 1) >= "a" And epn1.Substring(ix, 1) <= "z" Then
                                g.DrawString(epn1.Substring(ix, 1), fonttype3, Brushes.Black, tw + oaw, yy - 12 - 5 + 2)
                            Else
                                g.DrawString(epn1.Substring(ix, 1), fonttype1, Brushes.Black, tw + oaw, yy - 12)
                            End If
                            tw += 14
                        End If
                        ' After a √, the last + or − seen records ta2 (5 px into that sign) so the
                        ' overline can stop there. Only the longer-numerator branch uses it.
                        If tc = 6 Then
                            If epn1.Substring(ix, 1) = "+" Or epn1.Substring(ix, 1) = "-" Then ta2 = tw + 5 - 14
                        End If
                    Next
                    ' The overline spans 15 px per character from √ to the end, minus 7. For "√2",
                    ' rcw = 2, so the line is 23 px long.
                    If epn1.IndexOf("√") >= 0 Then
                        g.DrawLine(pen1b, rcr + oaw, yy - 11, rcr + oaw + 15 * rcw - 7, yy - 11)
                    End If

                    For ix As Integer = 0 To epn2.Length - 1
                        If epn2.Substring(ix, 1) >= "a" And epn2.Substring(ix, 1) <= "z" Then
                            g.DrawString(epn2.Substring(ix, 1), fonttype3, Brushes.Black, xx + su2 + 5 + 15 * ix, 23 + yy - 12 - 5 + 2)
                        ElseIf epn2.Substring(ix, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, xx + su2 + 5 + 15 * ix, 23 + yy - 12 + 2)
                        ElseIf epn2.Substring(ix, 1) = "ß" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + su2 + 5 + 15 * ix, 23 + yy - 8)
                            bb = True
                            g.DrawLine(pen1b, xx + su2 + 15 + 15 * (ix + 1), 25 + yy - 9, xx + su2 + 15 + 15 * (ix + 1) + 10, 25 + yy - 9)
                        ElseIf epn2.Substring(ix, 1) = "á" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + su2 + 5 + 15 * ix, 23 + yy - 8)
                            bb = True
                            g.DrawLine(pen1b, xx + su2 + 15 + 15 * (ix + 1), 25 + yy - 9, xx + su2 + 15 + 15 * (ix + 1) + 25, 25 + yy - 9)
                        Else
                            If bb = False Then
                                g.DrawString(epn2.Substring(ix, 1), fonttype1, Brushes.Black, xx + su2 + 5 + 15 * ix, 23 + yy - 12)
                                g.DrawString(epn2.Substring(ix, 1), fonttype1, Brushes.Black, xx + su2 + 5 + 15 * ix, 23 + yy - 12)
                            Else
                                g.DrawString(epn2.Substring(ix, 1), fonttype1, Brushes.Black, xx + su2 + 5 + 15 * ix, 23 + yy - 8)
                            End If
                        End If
                    Next
                    ' The bar width is based on the denominator: 13 px per character plus 5,
                    ' extended 13 px at the right end.
                    Dim epn22 As Integer = epn2.ToString.Length() * 13 + 5
                    g.DrawLine(pen1b, xx + su2 + 5, 25 + yy - 12, xx + su2 + epn22 + 13, 25 + yy - 12)
                    su2 += epn22 + 7 + 5
                    ww += epn2.ToString.Length + 1
                Else
                    ' When the numerator is at least as long, the denominator is centered by oaw
                    ' instead. Example: "12/3" gives oaw = 7, a bar from xx+su2+5 to xx+su2+40,
                    ' su2 advancing by 40, and ww by 3.
                    Dim oaw As Integer = (epn1.ToString.Length - epn2.ToString.Length) * 7
                    Dim tw As Integer = xx + su2 + 5
                    Dim tc As Integer = 0
                    Dim rc5 As Integer = 0
                    Dim rp5 As Integer = 0
                    Dim ta As Integer = 0
                    Dim ta2 As Integer = 0

                    For ix As Integer = 0 To epn1.Length - 1
                        If epn1.Substring(ix, 1) = "√" Then
                            g.DrawString("√", fonttype1, Brushes.Black, tw, yy - 12)
                            rc5 = tw + 15 + 5
                            tw += 15 + 2
                            tc = 6
                            ta = 2
                        ElseIf epn1.Substring(ix, 1) = "Æ" Then
                            g.DrawString("+", fonttype1, Brushes.Black, tw, yy - 14)
                            g.DrawString("-", fonttype1, Brushes.Black, tw, yy - 4)
                            tw += 14
                        ElseIf epn1.Substring(ix, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, tw + 4, yy - 12)
                            tw += 10
                        Else
                            If epn1.Substring(ix, 1) >= "a" And epn1.Substring(ix, 1) <= "z" Then
                                g.DrawString(epn1.Substring(ix, 1), fonttype3, Brushes.Black, tw, yy - 12 - 5)
                            Else
                                g.DrawString(epn1.Substring(ix, 1), fonttype1, Brushes.Black, tw, yy - 12)
                            End If
                            tw += 14
                        End If
                        If tc = 6 Then
                            If epn1.Substring(ix, 1) = "+" Or epn1.Substring(ix, 1) = "-" Then ta2 = tw + 5 - 14
                        End If
                    Next
                    ' The overline runs from just after the √ to 5 px past the numerator. If a +
                    ' or − followed the √, it stops at ta2 instead, so only the part before the
                    ' sign is covered.
                    If tc = 6 Then
                        rp5 = tw + 5
                        If rp5 > ta2 And ta2 > 0 Then
                            g.DrawLine(pen1b, rc5, yy - 11, ta2, yy - 11)
                        Else
                            g.DrawLine(pen1b, rc5, yy - 11, rp5, yy - 11)
                        End If

                    End If

                    ' Denominator characters start after oaw and ta. ta adds 2 px when the
                    ' numerator holds a √.
                    For ix As Integer = 0 To epn2.Length - 1
                        If epn2.Substring(ix, 1) >= "a" And epn2.Substring(ix, 1) <= "z" Then
                            g.DrawString(epn2.Substring(ix, 1), fonttype3, Brushes.Black, xx + su2 + 5 + oaw + ta + 15 * ix, 23 + yy - 12 - 5 + 2)
                        ElseIf epn2.Substring(ix, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, xx + su2 + 5 + oaw + ta + 15 * ix, 23 + yy - 12 + 2)
                        ElseIf epn2.Substring(ix, 1) = "ß" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + su2 + 5 + oaw + ta + 15 * ix, 23 + yy - 8)
                            bb = True
                            g.DrawLine(pen1b, xx + su2 + 15 + oaw + ta + 15 * (ix + 1), 25 + yy - 9, xx + su2 + 15 + oaw + ta + 15 * (ix + 1) + 10, 25 + yy - 9)
                        ElseIf epn2.Substring(ix, 1) = "á" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + su2 + 5 + oaw + ta + 15 * ix, 23 + yy - 8)
                            bb = True
                            g.DrawLine(pen1b, xx + su2 + 15 + oaw + ta + 15 * (ix + 1), 25 + yy - 9, xx + su2 + 15 + oaw + ta + 15 * (ix + 1) + 25, 25 + yy - 9)
                        Else
                            If bb = False Then
                                g.DrawString(epn2.Substring(ix, 1), fonttype1, Brushes.Black, xx + su2 + 5 + oaw + ta + 15 * ix, 23 + yy - 12)
                            Else
                                g.DrawString(epn2.Substring(ix, 1), fonttype1, Brushes.Black, xx + su2 + 5 + oaw + ta + 15 * ix, 23 + yy - 8)
                            End If
                        End If
                    Next

                    ' The bar is 14 px per numerator character plus 5, widened by tc. The pen
                    ' advance subtracts the same 5 it adds, so su2 moves by epn1r+7+tc.
                    Dim epn1r As Integer = epn1.ToString.Length() * 14 + 5
                    g.DrawLine(pen1b, xx + su2 + 5, 25 + yy - 12, xx + su2 + epn1r + 7 + tc, 25 + yy - 12)
                    su2 += epn1r + 7 + 5 + tc - 5

                    ww += epn1.ToString.Length + 1
                End If
            Else
                ' Any other character is drawn as is in fonttype1. Its advance depends on its
                ' Shift_JIS size: one-byte characters move 14 px and count 1, two-byte characters
                ' move 28 px and count 2, except ° (two bytes) which moves only 12 px.
                g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + su2, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    su2 += 14
                    ww += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        su2 += 12
                    Else
                        su2 += 28
                    End If
                    ww += 2
                End If
            End If
            ' The line wraps when the half-width count reaches twice su or the pixel offset passes
            ' 27 px per character. With su = 45 that means ww ≥ 90 or su2 > 1215.
            If ww >= su * 2 Or su2 > 27 * su Then
                ' If the next character is a full-stop or comma, it is drawn at the end of the
                ' current line so that no line starts with punctuation.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + su2, yy)
                    ' Appending a space and then removing the current character, together with the
                    ' Remove below, consumes the punctuation while keeping the string one
                    ' character longer than the remaining passes need.
                    st += " "
                    st = st.Remove(0, 1)
                End If
                Dim saa As Integer = su2
                ww = 0
                yy += pitx
                su2 = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' The scratch bitmap for stretched brackets is shared by every pass of this call and
        ' released only here.
        gs.Dispose()
        imgs.Dispose()
    End Sub
    ''' <summary>
    ''' Uses the same markup and wrapping as gyou2 but draws onto g3, the 300×600 img3 surface. It
    ''' has no Þ/Ý toggle, and denominators only tell letters from other characters. Letters under a
    ''' root always use fntcc and other root characters use fnt, whatever fonttype1–3 hold.
    ''' </summary>
    Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim imgs As New Bitmap(50, 100)
        Dim gs As Graphics = Graphics.FromImage(imgs)
        Dim su2 As Integer
        Dim ww As Integer
        Dim pitx As Integer = 40
        yy = 12 + yy
        su2 = 0
        ww = 0
        Dim epw As Integer
        Dim epn As String

        For ii As Integer = 1 To st.Length
            ' Here the letter test is a plain a–z range check on the first character.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + su2, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    su2 += 22
                Else
                    su2 += 15
                End If
                ww += 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + su2 + 3, yy)
                su2 += 12
                ww += 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fonttype2, Brushes.Black, xx + su2 + 3, yy)
                su2 += 12
                ww += 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                gs.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gs.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(imgs, xx + su2 + 5, yy - 12, 50, 200)
                su2 += 11
                ww += 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                gs.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gs.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(imgs, xx + su2 + 3, yy - 12, 50, 200)
                su2 += 14 - 5 + 3
                ww += 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gs.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gs.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(imgs, xx + su2 + 5, yy - 12, 50, 200)
                su2 += 11
                ww += 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gs.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gs.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(imgs, xx + su2 + 3, yy - 12, 50, 200)
                su2 += 14 - 5 + 3
                ww += 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                epw = st.IndexOf("&")
                epn = Strings.Left(st, epw)
                Dim epn2 As String = ""
                For jj As Integer = 1 To epn.Length + 2
                    epn2 += " "
                Next
                st = st.Remove(0, epw) + epn2
                ' The √ sign itself always uses fnt, here and in gyou2.
                g3.DrawString("√", fnt, Brushes.Black, xx + su2 + 3, yy)
                su2 += 19
                ww += 1
                Dim epnv As String = epn
                For jj As Integer = 1 To epn.Length
                    ' Letters under the root use the fixed italic fntcc, so the bold option chosen
                    ' in Load does not apply to them.
                    If Strings.Left(epnv, 1) >= "a" And Strings.Left(epnv, ii) < "{" Then
                        g3.DrawString(Strings.Left(epnv, 1), fntcc, Brushes.Black, xx + su2, yy - 6 + 3)
                        If Strings.Left(epnv, 1) = "m" Or Strings.Left(st, 1) = "w" Then

                            su2 += 18

                        Else
                            su2 += 18
                        End If
                        ww += 1
                    ElseIf Strings.Left(epnv, 1) = "^" Then
                        g3.DrawString("2", fntt, Brushes.Black, xx + su2, yy)
                        su2 += 10
                        ww += 1
                    ElseIf Strings.Left(epnv, 1) >= "'" And Strings.Left(epnv, 1) < ":" Then
                        g3.DrawString(Strings.Left(epnv, 1), fnt, Brushes.Black, xx + su2, yy - 6 + 7)
                        su2 += 15
                        ww += 1
                    Else
                        g3.DrawString(Strings.Left(epnv, 1), fnt, Brushes.Black, xx + su2, yy - 6 + 7)
                        su2 += 23
                        ww += 1
                    End If
                    epnv = epnv.Remove(0, 1)
                Next
                g3.DrawLine(pen1b, xx + su2 - epn.Length * 16 + 10, yy + 1, xx + su2 + 5, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                epw = st.IndexOf("@")
                epn = Strings.Left(st, epw)
                Dim epn2 As String = ""
                For jj As Integer = 1 To epn.Length + 2
                    epn2 += " "
                Next
                st = st.Remove(0, epw) + epn2
                g3.DrawString(epn, fonttype1, Brushes.Black, xx + su2 + 3, yy)
                su2 += epn.Length * 16
                ww += epn.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                epw = st.IndexOf("¢")
                epn = Strings.Left(st, epw)
                Dim epn2 As String = ""
                For jj As Integer = 1 To epn.Length + 2
                    epn2 += " "
                Next
                st = st.Remove(0, epw) + epn2
                g3.DrawString(epn, fonttype1, Brushes.Black, xx + su2 + 3, yy)
                su2 += epn.Length * 16
                ww += epn.Length
                g3.DrawArc(pen1b, xx + su2 - epn.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, xx + su2 + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + su2 + 3, yy + 8)
                su2 += 17
                ww += 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + su2 + 3, yy)
                su2 += 12
                ww += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + su2 + 3, yy - 12)
                su2 += 12
                ww += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + su2 + 3, yy - 12)
                su2 += 12
                ww += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                epw = st.IndexOf("/")
                Dim epn1 As String = Strings.Left(st, epw)
                st = st.Remove(0, epw + 1) + "                   　  "
                epw = st.IndexOf("#")
                Dim epn2 As String = Strings.Left(st, epw)
                st = st.Remove(0, epw) + "                    　 "
                su2 += 2
                If epn1 = "0" Then
                    g3.DrawString("0", fonttype1, Brushes.Black, xx + su2, yy)
                    su2 += 15
                    ww += 1
                ElseIf epn2 = "1" Then
                    g3.DrawString(epn1, fonttype1, Brushes.Black, xx + su2, yy)
                    su2 += epn1.Length * 15
                    ww += epn1.ToString.Length
                ElseIf epn1.ToString.Length < epn2.ToString.Length Then
                    Dim oaw As Integer = (epn2.ToString.Length - epn1.ToString.Length) * 7
                    Dim tw As Integer = xx + su2 + 5
                    Dim tc As Integer = 0
                    Dim rc5 As Integer = 0
                    Dim rp5 As Integer = 0
                    Dim ta As Integer = 0
                    Dim ta2 As Integer = 0
                    Dim rcr As Integer
                    Dim rcw As Integer
                    For ix As Integer = 0 To epn1.Length - 1
                        If epn1.Substring(ix, 1) = "√" Then
                            g3.DrawString("√", fonttype1, Brushes.Black, tw + oaw, yy - 12)
                            rc5 = tw + 15 + 5
                            tw += 15 + 2
                            tc = 6
                            ta = 2
                            rcr = tw
                            rcw = epn1.Length - epn1.IndexOf("√")
                        ElseIf epn1.Substring(ix, 1) = "Æ" Then
                            g3.DrawString("+", fonttype1, Brushes.Black, tw + oaw, yy - 14)
                            g3.DrawString("-", fonttype1, Brushes.Black, tw + oaw, yy - 4)
                            tw += 14
                        ElseIf epn1.Substring(ix, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, tw + oaw + 4, yy - 12)
                            tw += 10
                        Else
                            If epn1.Substring(ix, 1) >= "a" And epn1.Substring(ix, 1) <= "z" Then
                                g3.DrawString(epn1.Substring(ix, 1), fonttype3, Brushes.Black, tw + oaw, yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(epn1.Substring(ix, 1), fonttype1, Brushes.Black, tw + oaw, yy - 12)
                            End If
                            tw += 14
                        End If
                        If tc = 6 Then
                            If epn1.Substring(ix, 1) = "+" Or epn1.Substring(ix, 1) = "-" Then ta2 = tw + 5 - 14
                        End If
                    Next
                    If epn1.IndexOf("√") >= 0 Then
                        g3.DrawLine(pen1b, rcr + oaw, yy - 11, rcr + oaw + 15 * rcw - 7, yy - 11)
                    End If
                    ' Unlike gyou2, the denominator has no ß/á root handling and no raised-2 case.
                    ' Letters are italic and everything else uses fonttype1.
                    For ix As Integer = 0 To epn2.Length - 1
                        If epn2.Substring(ix, 1) >= "a" And epn2.Substring(ix, 1) <= "z" Then
                            g3.DrawString(epn2.Substring(ix, 1), fonttype3, Brushes.Black, xx + su2 + 5 + 15 * ix, 23 + yy - 12 - 5 + 2)
                        Else
                            g3.DrawString(epn2.Substring(ix, 1), fonttype1, Brushes.Black, xx + su2 + 5 + 15 * ix, 23 + yy - 12)
                        End If
                    Next
                    Dim epn22 As Integer = epn2.ToString.Length() * 13 + 5
                    g3.DrawLine(pen1b, xx + su2 + 5, 25 + yy - 12, xx + su2 + epn22 + 13, 25 + yy - 12)
                    su2 += epn22 + 7 + 5
                    ww += epn2.ToString.Length + 1
                Else
                    Dim oaw As Integer = (epn1.ToString.Length - epn2.ToString.Length) * 7
                    Dim tw As Integer = xx + su2 + 5
                    Dim tc As Integer = 0
                    Dim rc5 As Integer = 0
                    Dim rp5 As Integer = 0
                    Dim ta As Integer = 0
                    Dim ta2 As Integer = 0
                    For ix As Integer = 0 To epn1.Length - 1
                        If epn1.Substring(ix, 1) = "√" Then
                            g3.DrawString("√", fonttype1, Brushes.Black, tw, yy - 12)
                            rc5 = tw + 15 + 5
                            tw += 15 + 2
                            tc = 6
                            ta = 2
                        ElseIf epn1.Substring(ix, 1) = "Æ" Then
                            g3.DrawString("+", fonttype1, Brushes.Black, tw, yy - 14)
                            g3.DrawString("-", fonttype1, Brushes.Black, tw, yy - 4)
                            tw += 14
                        ElseIf epn1.Substring(ix, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, tw + 4, yy - 12)
                            tw += 10
                        Else
                            If epn1.Substring(ix, 1) >= "a" And epn1.Substring(ix, 1) <= "z" Then
                                g3.DrawString(epn1.Substring(ix, 1), fonttype3, Brushes.Black, tw, yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(epn1.Substring(ix, 1), fonttype1, Brushes.Black, tw, yy - 12)
                            End If
                            tw += 14
                        End If
                        If tc = 6 Then
                            If epn1.Substring(ix, 1) = "+" Or epn1.Substring(ix, 1) = "-" Then ta2 = tw + 5 - 14
                        End If
                    Next
                    If tc = 6 Then
                        rp5 = tw + 5
                        If rp5 > ta2 And ta2 > 0 Then
                            g3.DrawLine(pen1b, rc5, yy - 11, ta2, yy - 11)
                        Else
                            g3.DrawLine(pen1b, rc5, yy - 11, rp5, yy - 11)
                        End If
                    End If
                    For ix As Integer = 0 To epn2.Length - 1
                        If epn2.Substring(ix, 1) >= "a" And epn2.Substring(ix, 1) <= "z" Then
                            g3.DrawString(epn2.Substring(ix, 1), fonttype3, Brushes.Black, xx + su2 + 5 + oaw + ta + 15 * ix, 23 + yy - 12 - 5 + 2)
                        Else
                            g3.DrawString(epn2.Substring(ix, 1), fonttype1, Brushes.Black, xx + su2 + 5 + oaw + ta + 15 * ix, 23 + yy - 12)
                        End If
                    Next

                    Dim epn1r As Integer = epn1.ToString.Length() * 14 + 5
                    g3.DrawLine(pen1b, xx + su2 + 5, 25 + yy - 12, xx + su2 + epn1r + 7 + tc, 25 + yy - 12)
                    su2 += epn1r + 7 + 5 + tc - 5

                    ww += epn1.ToString.Length + 1
                End If
            Else
                g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + su2, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    su2 += 14
                    ww += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        su2 += 12
                    Else
                        su2 += 28
                    End If
                    ww += 2
                End If
            End If

            ' Same wrap rule as gyou2: twice su in half-width units, or 27 px per character.
            If ww >= su * 2 Or su2 > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + su2, yy)
                    st += " "
                    st = st.Remove(0, 1)
                End If
                Dim saa As Integer = su2
                ww = 0
                yy += pitx
                su2 = 0
            End If
            st = st.Remove(0, 1)
        Next
        gs.Dispose()
        imgs.Dispose()
    End Sub
    ''' <summary>
    ''' Copies the displayed page to the clipboard after a Yes/No confirmation. The image is copied
    ''' only when PictureBox1 has one.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim ret As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", _
        MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If ret = DialogResult.Yes Then
            With Me.PictureBox1
                If Not .Image Is Nothing Then
                    ' Passing True asks the clipboard to keep the image after this application
                    ' exits.
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With

            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Builds the page. It picks the fonts, copies the exercise data from form41, clears the page
    ''' to white, lays out three exercises, then shows the result. gyou2 reads fonttype1–3, so the
    ''' fonts must be set before any drawing.
    ''' </summary>
    Private Sub form42_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ' RadioButton1 on form41 selects the bold set (bold text, bold small digits, bold italic
        ' letters); otherwise the regular set is used.
        If form41.RadioButton1.Checked Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If

        Dim is1 As Integer
        Dim is2 As Integer
        ' Only slots 1–100 are copied, so slot 0 and slots above 100 of mondai keep their
        ' defaults.
        For ih As Integer = 1 To 100
            mondai(ih) = form41.mondai(ih)
            moniti(ih) = form41.moniti(ih)
            monstkota(ih) = form41.monstkota(ih)
            monkotas(ih) = form41.monkotas(ih)
        Next
        ' The page is cleared once. All three blocks then draw onto the same white bitmap.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)

        ' Each exercise i uses data slots offset by (i−1)×20 and is drawn 645 px below the
        ' previous one. i = 2, for example, reads slots 21–40 at y offset 645.
        For i = 1 To 3


            Select Case i
                Case 1
                    is1 = 0
                    is2 = 0
                    ' pic is replaced by the matching picture held by form41 for this exercise.
                    pic = form41.g4can1
                Case 2
                    is1 = 0
                    is2 = 645
                    pic = form41.g4can2
                Case 3
                    is1 = 0
                    is2 = 645 * 2
                    pic = form41.g4can3
            End Select
            ' A picture is drawn only when its x or y slot is nonzero, so a picture placed at
            ' (0,0) is skipped.
            If moniti(18 + (i - 1) * 20) <> 0 Or moniti(19 + (i - 1) * 20) <> 0 Then
                If moniti(17 + (i - 1) * 20) <> 0 Then
                    ' A nonzero size slot scales the picture into a square of that side; otherwise
                    ' it is drawn at its own size.
                    g.DrawImage(pic, moniti(18 + (i - 1) * 20) + is1, moniti(19 + (i - 1) * 20) + is2, moniti(17 + (i - 1) * 20), moniti(17 + (i - 1) * 20))
                Else
                    g.DrawImage(pic, moniti(18 + (i - 1) * 20) + is1, moniti(19 + (i - 1) * 20) + is2)
                End If
            End If
            ' Draws the exercise number, such as "2.", at the left edge with a 5-character width
            ' limit.
            gyou2(0 + is1, moniti(1 + (i - 1) * 20) + is2, i.ToString + ".", 5)
            ' With RadioButton40 on form41 checked, the heading and the body lines are drawn.
            ' Otherwise only the slot-20 line is drawn, at the top of the block.
            If form41.RadioButton40.Checked Then

                ' The heading is always drawn at the block's top, 20 px in, with a 45-character
                ' width.
                gyou2(20 + is1, 0 + is2, mondai(1 + (i - 1) * 20), 45)
                For ii = 2 To 19
                    If mondai(ii + (i - 1) * 20) <> "" Then
                        ' A nonzero slot 20 overrides the default 45-character line width for
                        ' every body line in this block. Empty lines are skipped.
                        If moniti(20 + (i - 1) * 20) <> 0 Then
                            gyou2(20 + is1, moniti(ii + (i - 1) * 20) + is2, mondai(ii + (i - 1) * 20), moniti(20 + (i - 1) * 20))

                        Else
                            gyou2(20 + is1, moniti(ii + (i - 1) * 20) + is2, mondai(ii + (i - 1) * 20), 45)
                        End If
                    End If
                Next
            Else
                ' Uses the last text slot of the block, drawn at the top with a 45-character
                ' width.
                gyou2(20 + is1, 0 + is2, mondai(20 + (i - 1) * 20), 45)
            End If

        Next
        ' The same bitmap object is shown, so later drawing through g also changes what the
        ' PictureBox holds.
        PictureBox1.Image = img
    End Sub
End Class
