' Renders a printable sheet of six math problems, arranged two columns by three rows, from the
' problem text, sub-item text, y offsets and answers that Form73_Load copies out of Form71. The
' layout work happens in gyou2, a character-by-character renderer. It consumes st like a queue,
' turns single marker characters and paired delimiters into exponents, tall brackets, radicals,
' arcs and stacked fractions, and wraps lines by pixel width and by a half-width character count.
' Everything lands in the large bitmap img through g; Load then shrinks img onto canvas for
' PictureBox1, while printing stretches img itself into the page margins. gyou23 applies the same
' rules to img3, and the fonttype fields set in Load must be assigned before either renderer runs.
Imports System.Text
Imports System.Drawing.Printing

''' <summary>
''' All bitmaps, Graphics objects, fonts and pens are fields, so the renderers and event handlers
''' share them; each Graphics is created once with the form and stays bound to its bitmap for the
''' form's lifetime.
''' </summary>
Public Class Form73
    Private memoryImage As Bitmap
    ''' <summary>
    ''' canvas is the on-screen copy; 610x908 is img's 1300x1935 scaled by about 0.469 on both axes,
    ''' so Load's DrawImage onto it keeps the aspect ratio.
    ''' </summary>
    Public canvas As New Bitmap(610, 908)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' img is the master page: every gyou2 call and the column divider draw into it through g, and
    ''' pd_PrintPage prints it at full resolution.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)

    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)

    ''' <summary>
    ''' img3, reached through g3, is the target of gyou23 and kakko; nothing in this class copies
    ''' img3 into img or canvas.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)

    ''' <summary>
    ''' gyou2 and gyou23 each declare a local g4 that shadows this field, so their bracket drawing
    ''' never touches img4.
    ''' </summary>
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)

    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    ''' <summary>
    ''' Load copies either fntb/fnttb/fntccb (bold set) or fnt/fntt/fntcc into fonttype1..3; apart
    ''' from fntc in kakko and gkakko, the renderers draw only through those three.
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

    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)

    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    Dim rnd As New Random()
    ''' <summary>
    ''' Load fills indexes 1..100; problem i owns slots 10(i-1)+1 to 10(i-1)+10, e.g. problem 3 uses
    ''' 21..30, and moniti holds each sub-item's y offset inside its cell.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String, monstkota(100) As String
    Public mondai(121) As String
    Public monnum As Integer
    ''' <summary>
    ''' fonttype1 is body text, fonttype2 the small digits for exponents, fonttype3 the italic Latin
    ''' letters; they stay Nothing until Form73_Load assigns them, so any renderer call before that
    ''' passes a null font to DrawString.
    ''' </summary>
    Dim fonttype1, fonttype2, fonttype3 As Font

    ''' <param name="stTarget"></param>
    ''' <returns>文字列のバイト数</returns>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        ' Shift_JISのときは1文字2バイトとして扱われる
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length;
    ''' sRight("abcde", 2) gives "de". A negative iLength pushes the Substring start past the end,
    ''' and Substring throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) _
As String
        If (iLength > stTarget.Length) Then
            Return stTarget

        End If
        Return stTarget.Substring(stTarget.Length - iLength)
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength exceeds its length;
    ''' sLeft("abcde", 2) gives "ab", and a negative iLength makes Substring throw.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) _
    As String
        If iLength > stTarget.Length Then
            Return stTarget
        End If
        Return stTarget.Substring(0, iLength)
    End Function


    ''' <summary>
    ''' The printer dialog is shown first and the page setup second; pd prints only if both return
    ''' OK, so cancelling either dialog prints nothing. Both dialogs are bound to pd, so the choices
    ''' made in them apply to the PrintDocument.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim pd As New PrintDocument()
        ' 印刷する時のイベントを設定
        AddHandler pd.PrintPage, New PrintPageEventHandler(AddressOf pd_PrintPage)

        Dim pDialog As New PrintDialog()
        pDialog.Document = pd

        Dim pDSetting As New PageSetupDialog()
        pDSetting.Document = pd

        ' PageSettings margins are in hundredths of an inch, so 150 means 1.5 inches on each side;
        ' they are set before the dialog opens, so they appear as its defaults and the user can
        ' still change them.
        pDSetting.PageSettings.Margins.Top = 150
        pDSetting.PageSettings.Margins.Bottom = 150
        pDSetting.PageSettings.Margins.Right = 150
        pDSetting.PageSettings.Margins.Left = 150
        If pDialog.ShowDialog() = DialogResult.OK Then
            If pDSetting.ShowDialog() = DialogResult.OK Then
                ' 印刷する
                pd.Print()
            End If
        End If
    End Sub   ' 印刷する時のイベント
    ''' <summary>
    ''' DrawImage with a rectangle stretches all of img to fill MarginBounds, so the printed aspect
    ''' ratio follows the paper and margins, not img's 1300x1935 shape.
    ''' </summary>
    Private Sub pd_PrintPage(sender As Object, e As PrintPageEventArgs)
        ' 用紙に描く範囲
        Dim area As System.Drawing.Rectangle = e.MarginBounds

        e.Graphics.DrawImage(img, area)

        ' 一枚のみ印刷する
        e.HasMorePages = False
    End Sub
    ''' <summary>
    ''' Renders "{" in fntc onto a white 30x60 tile, then stretches the tile onto g3 at width 30 and
    ''' height bai, offset by (-10, -13) from the requested point; bai 120, for example, doubles the
    ''' tile's height. The white fill means the tile also erases whatever lay beneath it on img3.
    ''' </summary>
    Public Sub kakko(xx As Integer, yy As Integer, bai As Integer)
        Dim bmp As New Bitmap(30, 60)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(bmp, xx - 10, yy - 13, 30, bai)
        g.Dispose()
        bmp.Dispose()
    End Sub
    ''' <summary>
    ''' Same brace drawing as kakko, but onto g, so the result reaches the preview and the printout;
    ''' the local is called gbmp because g already names the page Graphics.
    ''' </summary>
    Public Sub gkakko(xx As Integer, yy As Integer, bai As Integer)
        Dim bmp As New Bitmap(30, 60)
        Dim gbmp As Graphics = Graphics.FromImage(bmp)
        gbmp.FillRectangle(Brushes.White, 0, 0, 30, 60)
        gbmp.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(bmp, xx - 10, yy - 13, 30, bai)
        gbmp.Dispose()
        bmp.Dispose()
    End Sub
    ''' <summary>
    ''' Draws st onto img at (xx, yy). kk is the running x offset and kazu the running width in
    ''' half-width units; su is the line capacity in full-width characters. Example: su 21 breaks a
    ''' line once kazu reaches 42 or kk passes 567 px, and the next line starts 40 px lower at kk 0.
    ''' st must not be Nothing, because the loop bound reads st.Length.
    ''' </summary>
    Public Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim ha, kk, hh, ks, kazu As Integer
        Dim sbousi, rrr, ji, fourier, kint, mij, mitome, stt As Integer
        Dim ddstr, dstr, string20, string30 As String
        Dim ii, jj, miss1, miss2 As Integer
        ' bmp4 is a 50x100 scratch tile for tall brackets and radicals; it is cleared to white
        ' before each use and disposed at the end of the call.
        Dim bmp4 As New Bitmap(50, 100)
        Dim g4 As Graphics = Graphics.FromImage(bmp4)
        ' tf, once true, lowers plain denominator characters by 4 px (yy-8 instead of yy-12). Þ
        ' sets it, Ý clears it, and a ß or á in a denominator also sets it, which then lasts for
        ' the rest of the call. tfd marks an overline still owed after a ¶.
        Dim tf As Boolean = False
        Dim tfd As Boolean = False

        ha = 40
        ' The 12 px offset places ordinary text 12 px below the caller's yy; the tall-glyph and
        ' raised-exponent branches draw at yy-12, which brings them back to the caller's yy.
        yy = 12 + yy
        kk = 0
        kazu = 0
        ' The bound is read once, from the original length. Each pass handles the first character
        ' of st and removes it at the end. Branches that swallow a delimited group append spaces
        ' so later Remove calls never run past the end; those trailing spaces are then drawn as
        ' ordinary blanks, advancing kk and kazu and possibly causing a wrap.
        For i As Integer = 1 To st.Length
            ' Þ and Ý are pure switches: they draw nothing and advance neither kk nor kazu.
            If Strings.Left(st, 1) = "Þ" Then
                tf = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                tf = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + kk, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    kk = kk + 22
                Else
                    kk = kk + 15
                End If
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + kk + 3, yy)
                kk = kk + 12
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, xx + kk + 3, yy)
                kk = kk + 12
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g4.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(bmp4, xx + kk + 5, yy - 12, 50, 200)

                kk = kk + 11
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g4.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(bmp4, xx + kk + 3, yy - 12, 50, 200)

                ' The closing bracket advances 14-5+3 = 12 px, one more than the opening bracket's
                ' 11.
                kk = kk + 14 - 5 + 3
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g4.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(bmp4, xx + kk + 5, yy - 12, 50, 200)

                kk = kk + 11
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g4.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(bmp4, xx + kk + 3, yy - 12, 50, 200)

                kk = kk + 14 - 5 + 3
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' The three appended spaces plus ddstr.Length+2 more keep st long enough for the
                ' fixed number of passes; after the next Remove, st starts at the closing &, which
                ' the removal at the end of the pass consumes.
                st = st.Remove(0, 1) + "   "
                ii = st.IndexOf("&")
                ddstr = Strings.Left(st, ii)
                Dim sstr As String = ""
                For i4 = 1 To ddstr.Length + 2
                    sstr = sstr + " "
                Next
                st = st.Remove(0, ii) + sstr
                g.DrawString("√", fonttype1, Brushes.Black, xx + kk + 3, yy)
                kk = kk + 19
                kazu = kazu + 1
                dstr = ddstr
                For i5 As Integer = 1 To ddstr.Length
                    If Strings.Left(dstr, 1) >= "a" And Strings.Left(dstr, i) < "{" Then
                        g.DrawString(Strings.Left(dstr, 1), fonttype3, Brushes.Black, xx + kk, yy - 6 + 3)
                        If Strings.Left(dstr, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            kk = kk + 18
                        Else
                            kk = kk + 18
                        End If
                        kazu = kazu + 1
                    ElseIf Strings.Left(dstr, 1) = "^" Then
                        g.DrawString("2", fonttype2, Brushes.Black, xx + kk, yy)
                        kk = kk + 10
                        kazu = kazu + 1
                    ElseIf Strings.Left(dstr, 1) >= "'" And Strings.Left(dstr, 1) < ":" Then
                        g.DrawString(Strings.Left(dstr, 1), fonttype1, Brushes.Black, xx + kk, yy - 6 + 7)
                        kk = kk + 15
                        kazu = kazu + 1
                    Else
                        g.DrawString(Strings.Left(dstr, 1), fonttype1, Brushes.Black, xx + kk, yy - 6 + 7)
                        kk = kk + 23
                        kazu = kazu + 1
                    End If
                    dstr = dstr.Remove(0, 1)
                Next
                ' The overline starts ddstr.Length*16-10 px left of the current x and ends 5 px
                ' past it, at yy+1, the top of the radicand characters drawn at yy-6+7.
                g.DrawLine(pen1b, xx + kk - ddstr.Length * 16 + 10, yy + 1, xx + kk + 5, yy + 1)


            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                ii = st.IndexOf("@")
                ddstr = Strings.Left(st, ii)
                Dim sstr As String = ""
                For i4 = 1 To ddstr.Length + 2
                    sstr = sstr + " "
                Next
                st = st.Remove(0, ii) + sstr
                g.DrawString(ddstr, fonttype1, Brushes.Black, xx + kk + 3, yy)
                kk = kk + ddstr.Length * 16
                kazu = kazu + ddstr.Length

            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                ii = st.IndexOf("¢")
                ddstr = Strings.Left(st, ii)
                Dim sstr As String = ""
                For i4 = 1 To ddstr.Length + 2
                    sstr = sstr + " "
                Next
                st = st.Remove(0, ii) + sstr
                g.DrawString(ddstr, fonttype1, Brushes.Black, xx + kk + 3, yy)
                kk = kk + ddstr.Length * 16
                kazu = kazu + ddstr.Length
                g.DrawArc(pen1b, xx + kk - ddstr.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g.DrawString("+", fonttype1, Brushes.Black, xx + kk + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + kk + 3, yy + 8)
                kk = kk + 17
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + kk + 3, yy)
                kk = kk + 12
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + kk + 3, yy - 12)
                kk = kk + 12
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + kk + 3, yy - 12)
                kk = kk + 12
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "¶" Then
                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g4.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(bmp4, xx + kk + 5, yy - 12, 50, 180)
                g.FillRectangle(Brushes.White, xx + kk + 17, yy - 12, 8, 12)

                kk = kk + 13
                kazu = kazu + 1
                tfd = True
                miss2 = xx + kk + 3
            Else
                ' #num/den# is a fraction: the numerator runs up to "/" and the denominator up to
                ' the closing #, and st is padded as in the other group branches. After a 2 px
                ' gap, a numerator of exactly "0" draws just "0", and a denominator of "1" draws
                ' the numerator inline at 15 px per character.
                If Strings.Left(st, 1) = "#" Then
                    st = st.Remove(0, 1) + "  "
                    ii = st.IndexOf("/")
                    string20 = Strings.Left(st, ii)
                    st = st.Remove(0, ii + 1) + "                   　  "
                    ii = st.IndexOf("#")
                    string30 = Strings.Left(st, ii)
                    st = st.Remove(0, ii) + "                    　 "
                    kk = kk + 2
                    If string20 = "0" Then
                        g.DrawString("0", fonttype1, Brushes.Black, xx + kk, yy)
                        kk = kk + 15
                        kazu = kazu + 1
                    ElseIf string30 = "1" Then
                        g.DrawString(string20, fonttype1, Brushes.Black, xx + kk, yy)
                        kk = kk + string20.Length * 15
                        kazu = kazu + string20.ToString.Length
                    ElseIf string20.ToString.Length < string30.ToString.Length Then
                        mitome = (string30.ToString.Length - string20.ToString.Length) * 7
                        stt = xx + kk + 5
                        rrr = 0
                        kint = 0
                        sbousi = 0
                        fourier = 0
                        ji = 0
                        ' Numerator characters are placed left to right from stt, the x after the
                        ' 2 px gap plus 5, each with its own advance (√ 17, ± 14, ^ 10, others
                        ' 14), all 12 px above the text row.
                        For jj = 0 To string20.Length - 1
                            If string20.Substring(jj, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, stt + mitome, yy - 12)
                                kint = stt + 15 + 5
                                stt = stt + 15 + 2
                                rrr = 6
                                fourier = 2
                                miss1 = stt
                                ' mij counts characters from the first √ to the end of the
                                ' numerator, so "√3" gives 2 and the overbar measures 15*2-7 = 23
                                ' px from miss1+mitome.
                                mij = string20.Length - string20.IndexOf("√")

                            ElseIf string20.Substring(jj, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, stt + mitome, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, stt + mitome, yy - 4)
                                stt = stt + 14
                            ElseIf string20.Substring(jj, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, stt + mitome + 4, yy - 12)
                                stt = stt + 10
                            ElseIf string20.Substring(jj, 1) >= "a" And string20.Substring(jj, 1) <= "z" Then
                                g.DrawString(string20.Substring(jj, 1), fonttype3, Brushes.Black, stt + mitome, yy - 12 - 5 + 2)
                                stt = stt + 14
                            Else
                                g.DrawString(string20.Substring(jj, 1), fonttype1, Brushes.Black, stt + mitome, yy - 12)
                                stt = stt + 14
                            End If
                            If rrr = 6 Then
                                If string20.Substring(jj, 1) = "+" Or string20.Substring(jj, 1) = "-" Then
                                    ji = stt + 5 - 14
                                End If
                            End If
                        Next

                        ' The root overbar inside the numerator is drawn whenever it holds a √.
                        If string20.IndexOf("√") >= 0 Then
                            g.DrawLine(pen1b, miss1 + mitome, yy - 11, miss1 + mitome + 15 * mij - 7, yy - 11)
                        End If


                        ' Denominator characters use fixed 15 px slots from xx+kk+5, 23 px below
                        ' the numerator row. ß and á draw √ with a 10 or 25 px overline over the
                        ' next slot and set tf, which lowers the remaining plain characters.
                        For jj = 0 To string30.Length - 1
                            If string30.Substring(jj, 1) >= "a" And string30.Substring(jj, 1) <= "z" Then
                                g.DrawString(string30.Substring(jj, 1), fonttype3, Brushes.Black, xx + kk + 5 + 15 * jj, 23 + yy - 12 - 5 + 2)
                            ElseIf string30.Substring(jj, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xx + kk + 5 + 15 * jj, 23 + yy - 12 + 2)
                            ElseIf string30.Substring(jj, 1) = "ß" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + kk + 5 + 15 * jj, 23 + yy - 8)
                                tf = True
                                g.DrawLine(pen1b, xx + kk + 15 + 15 * (jj + 1), 25 + yy - 9, xx + kk + 15 + 15 * (jj + 1) + 10, 25 + yy - 9)
                            ElseIf string30.Substring(jj, 1) = "á" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + kk + 5 + 15 * jj, 23 + yy - 8)
                                tf = True
                                g.DrawLine(pen1b, xx + kk + 15 + 15 * (jj + 1), 25 + yy - 9, xx + kk + 15 + 15 * (jj + 1) + 25, 25 + yy - 9)
                            Else
                                If tf = False Then
                                    g.DrawString(string30.Substring(jj, 1), fonttype1, Brushes.Black, xx + kk + 5 + 15 * jj, 23 + yy - 12)
                                    g.DrawString(string30.Substring(jj, 1), fonttype1, Brushes.Black, xx + kk + 5 + 15 * jj, 23 + yy - 12)
                                Else
                                    g.DrawString(string30.Substring(jj, 1), fonttype1, Brushes.Black, xx + kk + 5 + 15 * jj, 23 + yy - 8)
                                End If
                            End If
                        Next

                        ' The bar width comes from the denominator: 13 px per character plus 5.
                        ' For 2 characters ks is 31, the bar runs from xx+kk+5 to xx+kk+44, kk
                        ' advances 43, and kazu grows by 3.
                        ks = string30.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + kk + 5, 25 + yy - 12, xx + kk + ks + 13, 25 + yy - 12)
                        kk = kk + ks + 7 + 5

                        kazu = kazu + string30.ToString.Length + 1
                    Else
                        mitome = (string20.ToString.Length - string30.ToString.Length) * 7
                        stt = xx + kk + 5
                        rrr = 0
                        kint = 0
                        sbousi = 0
                        fourier = 0
                        ji = 0
                        ' A √ here sets kint, where the root overbar starts, 3 px past the glyph's
                        ' advance; rrr 6 widens the fraction bar and the advance; fourier 2 nudges
                        ' the denominator right.
                        For jj = 0 To string20.Length - 1
                            If string20.Substring(jj, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, stt, yy - 12)
                                kint = stt + 15 + 5
                                stt = stt + 15 + 2
                                rrr = 6
                                fourier = 2

                            ElseIf string20.Substring(jj, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, stt, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, stt, yy - 4)
                                stt = stt + 14
                            ElseIf string20.Substring(jj, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, stt + 4, yy - 12)
                                stt = stt + 10
                            ElseIf string20.Substring(jj, 1) >= "a" And string20.Substring(jj, 1) <= "z" Then
                                g.DrawString(string20.Substring(jj, 1), fonttype3, Brushes.Black, stt, yy - 12 - 5)
                                stt = stt + 14
                            Else
                                g.DrawString(string20.Substring(jj, 1), fonttype1, Brushes.Black, stt, yy - 12)
                                stt = stt + 14
                            End If
                            ' ji records the x of a + or - met after a √ (the sign's start plus
                            ' 5), so the root overbar stops at that sign; in "√3+1" it covers "3"
                            ' but not "1".
                            If rrr = 6 Then
                                If string20.Substring(jj, 1) = "+" Or string20.Substring(jj, 1) = "-" Then
                                    ji = stt + 5 - 14
                                End If
                            End If
                        Next
                        ' For "#√2/3#" with stt0 = xx+kk+5: the overbar runs from stt0+20 to
                        ' stt0+36, "3" sits at stt0+9, the bar spans stt0 to stt0+41, and kk
                        ' advances 33+7+6 = 46.
                        If rrr = 6 Then
                            sbousi = stt + 5
                            If sbousi > ji And ji > 0 Then
                                g.DrawLine(pen1b, kint, yy - 11, ji, yy - 11)
                            Else
                                g.DrawLine(pen1b, kint, yy - 11, sbousi, yy - 11)
                            End If
                        End If

                        For jj = 0 To string30.Length - 1
                            If string30.Substring(jj, 1) >= "a" And string30.Substring(jj, 1) <= "z" Then
                                g.DrawString(string30.Substring(jj, 1), fonttype3, Brushes.Black, xx + kk + 5 + mitome + fourier + 15 * jj, 23 + yy - 12 - 5 + 0)
                            ElseIf string30.Substring(jj, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xx + kk + 5 + mitome + fourier + 15 * jj, 23 + yy - 12 + 2)
                            ElseIf string30.Substring(jj, 1) = "ß" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + kk + 5 + mitome + fourier + 15 * jj, 23 + yy - 8)
                                tf = True
                                g.DrawLine(pen1b, xx + kk + 15 + mitome + fourier + 15 * (jj + 1), 25 + yy - 9, xx + kk + 15 + mitome + fourier + 15 * (jj + 1) + 10, 25 + yy - 9)
                            ElseIf string30.Substring(jj, 1) = "á" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + kk + 5 + mitome + fourier + 15 * jj, 23 + yy - 8)
                                tf = True
                                g.DrawLine(pen1b, xx + kk + 15 + mitome + fourier + 15 * (jj + 1), 25 + yy - 9, xx + kk + 15 + mitome + fourier + 15 * (jj + 1) + 25, 25 + yy - 9)
                            Else
                                If tf = False Then
                                    g.DrawString(string30.Substring(jj, 1), fonttype1, Brushes.Black, xx + kk + 5 + mitome + fourier + 15 * jj, 23 + yy - 12)
                                Else
                                    g.DrawString(string30.Substring(jj, 1), fonttype1, Brushes.Black, xx + kk + 5 + mitome + fourier + 15 * jj, 23 + yy - 8)
                                End If

                            End If
                        Next

                        ' The bar width comes from the numerator: 14 px per character plus 5, with
                        ' rrr extending both the bar and the advance when a root is present.
                        ks = string20.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + kk + 5, 25 + yy - 12, xx + kk + ks + 7 + rrr, 25 + yy - 12)
                        kk = kk + ks + 7 + 5 + rrr - 5
                        kazu = kazu + string20.ToString.Length + 1
                    End If
                Else
                    ' A plain character is tested with LenB: one byte in Shift_JIS advances 14 px
                    ' and counts 1 unit, two bytes advance 28 px and count 2. "°" reaches the
                    ' inner test only as a double-byte character, so it advances just 12 px but
                    ' still counts 2 units.
                    g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + kk, yy)
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        kk = kk + 14

                        kazu = kazu + 1
                    Else
                        If Strings.Left(st, 1) = "°" Then
                            kk = kk + 12
                        Else
                            kk = kk + 28
                        End If
                        kazu = kazu + 2
                    End If
                End If
                ' Only this branch settles a pending ¶ overline, so it ends at the right edge of
                ' the first plain character or fraction after the ¶; other markers leave it
                ' pending.
                If tfd = True Then
                    g.DrawLine(pen1b, miss2, yy - 12, kk + xx, yy - 12)
                    tfd = False
                End If
            End If
            ' The wrap test runs after the current character is drawn, so the last glyph on a line
            ' can reach past 27*su. Mid(st, 2, 1) is the next character, because the current one
            ' is still at position 1. If it is 。, ，, , or ｡, it is drawn at the end of this line
            ' and dropped, with a space appended to keep the length, so the punctuation never
            ' starts a new line.
            If kazu >= su * 2 Or kk > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + kk, yy)

                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                hh = kk
                kazu = 0
                yy = yy + ha
                kk = 0
            End If
            ' Removing the handled character here keeps the queue in step with the loop counter;
            ' every branch relies on this removal.
            st = st.Remove(0, 1)
        Next
        ' Only the scratch tile is released; g and img belong to the form and stay open for later
        ' calls and printing.
        g4.Dispose()
        bmp4.Dispose()
    End Sub
    ''' <summary>
    ''' Mirrors gyou2 step for step, with the same markers, advances, padding and wrap rules, but
    ''' every draw goes to g3 on the 300x600 img3; a layout change made to one renderer has to be
    ''' repeated in the other to keep them matching.
    ''' </summary>
    Public Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim ha, kk, hh, ks, kazu As Integer
        Dim sbousi, rrr, ji, fourier, kint, mij, mitome, stt As Integer
        Dim ddstr, dstr, string20, string30 As String
        Dim ii, jj, miss1, miss2 As Integer
        Dim bmp4 As New Bitmap(50, 100)
        Dim g4 As Graphics = Graphics.FromImage(bmp4)
        Dim tf As Boolean = False
        Dim tfd As Boolean = False

        ha = 40
        yy = 12 + yy
        kk = 0
        kazu = 0
        ' The same fixed-count loop as in gyou2: the bound is the original length, and padded
        ' group branches keep st from running out before the last pass.
        For i As Integer = 1 To st.Length
            If Strings.Left(st, 1) = "Þ" Then
                tf = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                tf = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + kk, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    kk = kk + 22
                Else
                    kk = kk + 15
                End If
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + kk + 3, yy)
                kk = kk + 12
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fonttype2, Brushes.Black, xx + kk + 3, yy)
                kk = kk + 12
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g4.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(bmp4, xx + kk + 5, yy - 12, 50, 200)

                kk = kk + 11
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g4.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(bmp4, xx + kk + 3, yy - 12, 50, 200)

                kk = kk + 14 - 5 + 3
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g4.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(bmp4, xx + kk + 5, yy - 12, 50, 200)

                kk = kk + 11
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g4.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(bmp4, xx + kk + 3, yy - 12, 50, 200)

                kk = kk + 14 - 5 + 3
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                ii = st.IndexOf("&")
                ddstr = Strings.Left(st, ii)
                Dim sstr As String = ""
                For i4 = 1 To ddstr.Length + 2
                    sstr = sstr + " "
                Next
                st = st.Remove(0, ii) + sstr
                g3.DrawString("√", fonttype1, Brushes.Black, xx + kk + 3, yy)
                kk = kk + 19
                kazu = kazu + 1
                dstr = ddstr
                For i5 As Integer = 1 To ddstr.Length
                    If Strings.Left(dstr, 1) >= "a" And Strings.Left(dstr, i) < "{" Then
                        g3.DrawString(Strings.Left(dstr, 1), fonttype3, Brushes.Black, xx + kk, yy - 6 + 3)
                        If Strings.Left(dstr, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            kk = kk + 18
                        Else
                            kk = kk + 18
                        End If
                        kazu = kazu + 1
                    ElseIf Strings.Left(dstr, 1) = "^" Then
                        g3.DrawString("2", fonttype2, Brushes.Black, xx + kk, yy)
                        kk = kk + 10
                        kazu = kazu + 1
                    ElseIf Strings.Left(dstr, 1) >= "'" And Strings.Left(dstr, 1) < ":" Then
                        g3.DrawString(Strings.Left(dstr, 1), fonttype1, Brushes.Black, xx + kk, yy - 6 + 7)
                        kk = kk + 15
                        kazu = kazu + 1
                    Else
                        g3.DrawString(Strings.Left(dstr, 1), fonttype1, Brushes.Black, xx + kk, yy - 6 + 7)
                        kk = kk + 23
                        kazu = kazu + 1
                    End If
                    dstr = dstr.Remove(0, 1)
                Next
                g3.DrawLine(pen1b, xx + kk - ddstr.Length * 16 + 10, yy + 1, xx + kk + 5, yy + 1)


            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                ii = st.IndexOf("@")
                ddstr = Strings.Left(st, ii)
                Dim sstr As String = ""
                For i4 = 1 To ddstr.Length + 2
                    sstr = sstr + " "
                Next
                st = st.Remove(0, ii) + sstr
                g3.DrawString(ddstr, fonttype1, Brushes.Black, xx + kk + 3, yy)
                kk = kk + ddstr.Length * 16
                kazu = kazu + ddstr.Length

            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                ii = st.IndexOf("¢")
                ddstr = Strings.Left(st, ii)
                Dim sstr As String = ""
                For i4 = 1 To ddstr.Length + 2
                    sstr = sstr + " "
                Next
                st = st.Remove(0, ii) + sstr
                g3.DrawString(ddstr, fonttype1, Brushes.Black, xx + kk + 3, yy)
                kk = kk + ddstr.Length * 16
                kazu = kazu + ddstr.Length
                g3.DrawArc(pen1b, xx + kk - ddstr.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, xx + kk + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + kk + 3, yy + 8)
                kk = kk + 17
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + kk + 3, yy)
                kk = kk + 12
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + kk + 3, yy - 12)
                kk = kk + 12
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + kk + 3, yy - 12)
                kk = kk + 12
                kazu = kazu + 1
            ElseIf Strings.Left(st, 1) = "¶" Then
                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g4.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(bmp4, xx + kk + 5, yy - 12, 50, 180)
                g3.FillRectangle(Brushes.White, xx + kk + 17, yy - 12, 8, 12)

                kk = kk + 13
                kazu = kazu + 1
                tfd = True
                miss2 = xx + kk + 3
            Else
                ' In both fraction branches the numerator row is at yy-12 and the denominator row
                ' at yy+11, so a fraction extends about 12 px above and 23 px below the text row;
                ' bracket tiles stretched to 200 px are sized to cover both rows.
                If Strings.Left(st, 1) = "#" Then
                    st = st.Remove(0, 1) + "  "
                    ii = st.IndexOf("/")
                    string20 = Strings.Left(st, ii)
                    st = st.Remove(0, ii + 1) + "                   　  "
                    ii = st.IndexOf("#")
                    string30 = Strings.Left(st, ii)
                    st = st.Remove(0, ii) + "                    　 "
                    kk = kk + 2
                    If string20 = "0" Then
                        g3.DrawString("0", fonttype1, Brushes.Black, xx + kk, yy)
                        kk = kk + 15
                        kazu = kazu + 1
                    ElseIf string30 = "1" Then
                        g3.DrawString(string20, fonttype1, Brushes.Black, xx + kk, yy)
                        kk = kk + string20.Length * 15
                        kazu = kazu + string20.ToString.Length
                    ElseIf string20.ToString.Length < string30.ToString.Length Then
                        mitome = (string30.ToString.Length - string20.ToString.Length) * 7
                        stt = xx + kk + 5
                        rrr = 0
                        kint = 0
                        sbousi = 0
                        fourier = 0
                        ji = 0
                        For jj = 0 To string20.Length - 1
                            If string20.Substring(jj, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, stt + mitome, yy - 12)
                                kint = stt + 15 + 5
                                stt = stt + 15 + 2
                                rrr = 6
                                fourier = 2
                                miss1 = stt
                                mij = string20.Length - string20.IndexOf("√")

                            ElseIf string20.Substring(jj, 1) = "Æ" Then
                                g3.DrawString("+", fonttype1, Brushes.Black, stt + mitome, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, stt + mitome, yy - 4)
                                stt = stt + 14
                            ElseIf string20.Substring(jj, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, stt + mitome + 4, yy - 12)
                                stt = stt + 10
                            ElseIf string20.Substring(jj, 1) >= "a" And string20.Substring(jj, 1) <= "z" Then
                                g3.DrawString(string20.Substring(jj, 1), fonttype3, Brushes.Black, stt + mitome, yy - 12 - 5 + 2)
                                stt = stt + 14
                            Else
                                g3.DrawString(string20.Substring(jj, 1), fonttype1, Brushes.Black, stt + mitome, yy - 12)
                                stt = stt + 14
                            End If
                            If rrr = 6 Then
                                If string20.Substring(jj, 1) = "+" Or string20.Substring(jj, 1) = "-" Then
                                    ji = stt + 5 - 14
                                End If
                            End If
                        Next

                        If string20.IndexOf("√") >= 0 Then
                            g3.DrawLine(pen1b, miss1 + mitome, yy - 11, miss1 + mitome + 15 * mij - 7, yy - 11)
                        End If


                        For jj = 0 To string30.Length - 1
                            If string30.Substring(jj, 1) >= "a" And string30.Substring(jj, 1) <= "z" Then
                                g3.DrawString(string30.Substring(jj, 1), fonttype3, Brushes.Black, xx + kk + 5 + 15 * jj, 23 + yy - 12 - 5 + 2)
                            ElseIf string30.Substring(jj, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, xx + kk + 5 + 15 * jj, 23 + yy - 12 + 2)
                            ElseIf string30.Substring(jj, 1) = "ß" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, xx + kk + 5 + 15 * jj, 23 + yy - 8)
                                tf = True
                                g3.DrawLine(pen1b, xx + kk + 15 + 15 * (jj + 1), 25 + yy - 9, xx + kk + 15 + 15 * (jj + 1) + 10, 25 + yy - 9)
                            ElseIf string30.Substring(jj, 1) = "á" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, xx + kk + 5 + 15 * jj, 23 + yy - 8)
                                tf = True
                                g3.DrawLine(pen1b, xx + kk + 15 + 15 * (jj + 1), 25 + yy - 9, xx + kk + 15 + 15 * (jj + 1) + 25, 25 + yy - 9)
                            Else
                                If tf = False Then
                                    g3.DrawString(string30.Substring(jj, 1), fonttype1, Brushes.Black, xx + kk + 5 + 15 * jj, 23 + yy - 12)
                                    g3.DrawString(string30.Substring(jj, 1), fonttype1, Brushes.Black, xx + kk + 5 + 15 * jj, 23 + yy - 12)
                                Else
                                    g3.DrawString(string30.Substring(jj, 1), fonttype1, Brushes.Black, xx + kk + 5 + 15 * jj, 23 + yy - 8)
                                End If
                            End If
                        Next

                        ks = string30.ToString.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + kk + 5, 25 + yy - 12, xx + kk + ks + 13, 25 + yy - 12)
                        kk = kk + ks + 7 + 5

                        kazu = kazu + string30.ToString.Length + 1
                    Else
                        mitome = (string20.ToString.Length - string30.ToString.Length) * 7
                        stt = xx + kk + 5
                        rrr = 0
                        kint = 0
                        sbousi = 0
                        fourier = 0
                        ji = 0
                        For jj = 0 To string20.Length - 1
                            If string20.Substring(jj, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, stt, yy - 12)
                                kint = stt + 15 + 5
                                stt = stt + 15 + 2
                                rrr = 6
                                fourier = 2

                            ElseIf string20.Substring(jj, 1) = "Æ" Then
                                g3.DrawString("+", fonttype1, Brushes.Black, stt, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, stt, yy - 4)
                                stt = stt + 14
                            ElseIf string20.Substring(jj, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, stt + 4, yy - 12)
                                stt = stt + 10
                            ElseIf string20.Substring(jj, 1) >= "a" And string20.Substring(jj, 1) <= "z" Then
                                g3.DrawString(string20.Substring(jj, 1), fonttype3, Brushes.Black, stt, yy - 12 - 5)
                                stt = stt + 14
                            Else
                                g3.DrawString(string20.Substring(jj, 1), fonttype1, Brushes.Black, stt, yy - 12)
                                stt = stt + 14
                            End If
                            If rrr = 6 Then
                                If string20.Substring(jj, 1) = "+" Or string20.Substring(jj, 1) = "-" Then
                                    ji = stt + 5 - 14
                                End If
                            End If
                        Next
                        If rrr = 6 Then
                            sbousi = stt + 5
                            If sbousi > ji And ji > 0 Then
                                g3.DrawLine(pen1b, kint, yy - 11, ji, yy - 11)
                            Else
                                g3.DrawLine(pen1b, kint, yy - 11, sbousi, yy - 11)
                            End If
                        End If

                        For jj = 0 To string30.Length - 1
                            If string30.Substring(jj, 1) >= "a" And string30.Substring(jj, 1) <= "z" Then
                                g3.DrawString(string30.Substring(jj, 1), fonttype3, Brushes.Black, xx + kk + 5 + mitome + fourier + 15 * jj, 23 + yy - 12 - 5 + 0)
                            ElseIf string30.Substring(jj, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, xx + kk + 5 + mitome + fourier + 15 * jj, 23 + yy - 12 + 2)
                            ElseIf string30.Substring(jj, 1) = "ß" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, xx + kk + 5 + mitome + fourier + 15 * jj, 23 + yy - 8)
                                tf = True
                                g3.DrawLine(pen1b, xx + kk + 15 + mitome + fourier + 15 * (jj + 1), 25 + yy - 9, xx + kk + 15 + mitome + fourier + 15 * (jj + 1) + 10, 25 + yy - 9)
                            ElseIf string30.Substring(jj, 1) = "á" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, xx + kk + 5 + mitome + fourier + 15 * jj, 23 + yy - 8)
                                tf = True
                                g3.DrawLine(pen1b, xx + kk + 15 + mitome + fourier + 15 * (jj + 1), 25 + yy - 9, xx + kk + 15 + mitome + fourier + 15 * (jj + 1) + 25, 25 + yy - 9)
                            Else
                                If tf = False Then
                                    g3.DrawString(string30.Substring(jj, 1), fonttype1, Brushes.Black, xx + kk + 5 + mitome + fourier + 15 * jj, 23 + yy - 12)
                                Else
                                    g3.DrawString(string30.Substring(jj, 1), fonttype1, Brushes.Black, xx + kk + 5 + mitome + fourier + 15 * jj, 23 + yy - 8)
                                End If

                            End If
                        Next

                        ks = string20.ToString.Length * 14 + 5
                        g3.DrawLine(pen1b, xx + kk + 5, 25 + yy - 12, xx + kk + ks + 7 + rrr, 25 + yy - 12)
                        kk = kk + ks + 7 + 5 + rrr - 5
                        kazu = kazu + string20.ToString.Length + 1
                    End If
                Else
                    g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + kk, yy)
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        kk = kk + 14

                        kazu = kazu + 1
                    Else
                        If Strings.Left(st, 1) = "°" Then
                            kk = kk + 12
                        Else
                            kk = kk + 28
                        End If
                        kazu = kazu + 2
                    End If
                End If
                If tfd = True Then
                    g3.DrawLine(pen1b, miss2, yy - 12, kk + xx, yy - 12)
                    tfd = False
                End If
            End If
            ' img3 is only 300 px wide, and the wrap fires only after a character is drawn, so
            ' xx+27*su plus one glyph must fit inside it; su 10, for example, allows lines up to
            ' about 270 px.
            If kazu >= su * 2 Or kk > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + kk, yy)

                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                hh = kk
                kazu = 0
                yy = yy + ha
                kk = 0
            End If
            st = st.Remove(0, 1)
        Next
        g4.Dispose()
        bmp4.Dispose()
    End Sub
    ''' <summary>
    ''' The clipboard receives PictureBox1.Image, the reduced canvas, not the full-size img; passing
    ''' True keeps the data on the clipboard after the program exits. The confirmation appears after
    ''' Yes even when no image was set.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim Result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？",
        "",
        MessageBoxButtons.YesNo,
        MessageBoxIcon.Asterisk)
        If Result = DialogResult.Yes Then
            With PictureBox1
                'PictureBoxに画像が設定されていればクリップボードにコピー
                If Not (.Image Is Nothing) Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' The font choice must come first, because every gyou2 call below draws with fonttype1..3;
    ''' then img is cleared to white so the six cells draw on a blank page.
    ''' </summary>
    Private Sub Form73_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Form71.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        Dim ver As Integer
        Dim vter As Integer
        ' Only indexes 1..100 are copied; index 0, and mondai 101..121, keep their defaults.
        For i = 1 To 100
            mondai(i) = Form71.mondai(i)
            moniti(i) = Form71.moniti(i)
            monstkota(i) = Form71.monstkota(i)
            monkotas(i) = Form71.monkotas(i)
        Next
        ' ver picks the column (x 0 or 655) and vter the row (y 10, 655 or 1300), so problems 1-3
        ' fill the left column top to bottom and 4-6 the right.
        For i = 1 To 6
            Select Case i
                Case 1
                    ver = 0
                    vter = 10
                Case 2
                    ver = 0
                    vter = 655
                Case 3
                    ver = 0
                    vter = 1300
                Case 4
                    ver = 655
                    vter = 10
                Case 5
                    ver = 655
                    vter = 655
                Case 6
                    ver = 655
                    vter = 1300
            End Select
            ' The label "1." to "6." gets su 5, enough for its short text without wrapping.
            gyou2(0 + ver, 0 + vter, i.ToString + ".", 5)




            ' The problem text starts 20 px right of the label and wraps at su 21. Sub-items 2..9
            ' go at x+100, each at its own moniti offset; empty entries are skipped, and because
            ' VB compares a Nothing string equal to "", Nothing entries are skipped too.
            gyou2(20 + ver, 0 + vter, mondai(1 + (i - 1) * 10), 21)
            For j = 2 To 9
                If monstkota(j + (i - 1) * 10) <> "" Then
                    gyou2(100 + ver, moniti(j + (i - 1) * 10) + vter, monstkota(j + (i - 1) * 10), 21)
                End If
            Next
            ' The answer line always sits 500 px below the cell's top offset, whatever the
            ' sub-items took.
            gyou2(100 + ver, 500 + vter, "答え  " + monkotas(1 + (i - 1) * 10), 21)
        Next
        ' The 650 px divider separates the columns; left-column text starting at x 20 and wrapping
        ' near 567 px stays to its left.
        g.DrawLine(pen1b, 650, 0, 650, 1910)


        ' img is shrunk onto canvas for display, while printing still uses the full-resolution
        ' img.
        gc.DrawImage(img, 0, 0, 610, 908)
        PictureBox1.Image = canvas
    End Sub
End Class
