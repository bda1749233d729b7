' Builds a printable sheet of six problems, each with its sub-items and answer, from arrays copied
' off form31, and offers it for printing or copying. On load the form picks a bold or regular font
' set and clears the large bitmap img. It then calls gyou2 for each piece of text at fixed cells
' of a two-column, three-row grid. gyou2 reads a small inline markup (fractions, roots, tall
' brackets, superscripts) and draws it with line wrapping. The finished img is scaled into canvas
' for PictureBox1, while printing sends the full-size img. gyou23 renders the same markup onto
' img3 through g3, and kakko and gkakko draw a stretched brace onto img3 and img.
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Printing

Public Class form35
    Dim memoryImage As System.Drawing.Bitmap
    ''' <summary>
    ''' Reduced copy of img that is shown in PictureBox1 and copied to the clipboard. 610×908 keeps
    ''' close to img's 1300:1935 shape, since 1300/1935 ≈ 0.672 and 610/908 ≈ 0.672.
    ''' </summary>
    Public canvas As New System.Drawing.Bitmap(610, 908) '描画用の画像
    ' Bitmapオブジェクト作成
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Full-size sheet. gyou2 and gkakko draw into it through g, Load scales it into canvas, and
    ''' pd_PrintPage prints it.
    ''' </summary>
    Dim img As Bitmap = New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As Bitmap = New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Smaller surface that kakko and gyou23 draw on through g3; anything drawn beyond its 300×600
    ''' bounds is clipped.
    ''' </summary>
    Dim img3 As Bitmap = New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As Bitmap = New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600) ' ビットマップ画像オブジェクトの生成
    Dim pg As Graphics = Graphics.FromImage(pic) ' ビットマップ画像の生成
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

    '「黒」で「幅1ピクセル」の「Pen」オブジェクトを作成

    Dim pen1b As New Pen(Color.Black, 1)

    Dim pen2b As New Pen(Color.Black, 2)

    Dim pen3b As New Pen(Color.Black, 3)

    Dim pen4b As New Pen(Color.Black, 4)

    Dim hpen As New Pen(Color.Black, 1)

    Dim npen As New Pen(Color.Black, 1)

    Dim pen1r As New Pen(Color.Red, 1)
    Dim rnd As New Random
    ''' <summary>
    ''' Filled from form31 in Load for indices 1–100 only; index 0 is never set. By their use in
    ''' Load, mondai supplies each cell's first text block, monstkota the indented lines placed at
    ''' moniti pixel offsets, and monkotas the text after the 答え label.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public monstkota(100) As String
    Public mondai(121) As String
    Public monnum As Integer
    ''' <summary>
    ''' fonttype1 draws ordinary text, fonttype2 the small superscript digits and fonttype3 the
    ''' italic letters a–z. Load assigns all three, so gyou2 and gyou23 must not run before Load,
    ''' because DrawString rejects a Nothing font.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font
    ''' <summary>
    ''' Counts the bytes the string takes in Shift_JIS. gyou2 and gyou23 compare this with the
    ''' character count to tell single-byte characters (for example "A", 1 byte) from double-byte
    ''' ones (for example "あ", 2 bytes), which are given twice the width.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer

        ' 変数
        Dim enc As System.Text.Encoding           ' エンコーディングオブジェクト
        Dim iLenB As Integer                ' バイト数格納用


        ' Shift_JISを取得する
        enc = System.Text.Encoding.GetEncoding("Shift_JIS")

        ' バイト数を取得する
        iLenB = enc.GetByteCount(stTarget)

        ' バイト数を返す
        Return iLenB

    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when it is shorter: sRight("abcde",
    ''' 2) gives "de" and sRight("ab", 5) gives "ab". A negative iLength passes the test and makes
    ''' Substring throw.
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
    ''' Returns the first iLength characters, or the whole string when it is shorter: sLeft("abcde",
    ''' 2) gives "ab" and sLeft("ab", 5) gives "ab".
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
    ''' Sets up a one-page print job of img. The print dialog picks the printer, then the page setup
    ''' dialog lets the user adjust the pre-filled margins. Because its Document is pd, its settings
    ''' are pd's default page settings.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim pd As New PrintDocument()
        ' pd_PrintPage is attached before Print, so the page request draws img.
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        Dim pdi As New PrintDialog() ' プリントダイアログオブジェクトの作成
        pdi.Document = pd '印刷ドキュメントの指定
        '印刷設定オブジェクトの作成
        Dim pageSetup As New PageSetupDialog()
        pageSetup.Document = pd ' 印刷ドキュメントの指定
        ' 上、下、右、左の余白をそれぞれ１．５インチにする
        pageSetup.PageSettings.Margins.Top = 150
        pageSetup.PageSettings.Margins.Bottom = 150
        pageSetup.PageSettings.Margins.Right = 150
        pageSetup.PageSettings.Margins.Left = 150

        ' Printing starts only if both dialogs return OK; cancelling either one ends the click
        ' without printing.
        If pdi.ShowDialog() = DialogResult.OK Then
            If pageSetup.ShowDialog() = DialogResult.OK Then
                'プリントの開始
                pd.Print()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws the whole img into the margin rectangle, so the sheet is stretched to the printable
    ''' area whatever its shape. Setting HasMorePages to False ends the job after this single page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)


        Dim margins As Rectangle = e.MarginBounds
        e.Graphics.DrawImage(img, margins)
        e.HasMorePages = False

    End Sub

    ''' <summary>
    ''' Draws a brace of height bai on g3. The "{" is rendered into a white 30×60 scratch bitmap,
    ''' which is then stretched to 30 wide and bai tall, with its corner 10 pixels left of and 13
    ''' above (xx, yy). For example, bai = 120 doubles the glyph's height. The white background of
    ''' the scratch image covers whatever was already under it.
    ''' </summary>
    Public Sub kakko(xx As Integer, yy As Integer, bai As Integer)

        Dim pickako = New Bitmap(30, 60)
        Dim gh As Graphics = Graphics.FromImage(pickako)
        gh.FillRectangle(Brushes.White, 0, 0, 30, 60)
        gh.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(pickako, xx - 10, yy - 13, 30, bai)
        ' The scratch bitmap and its Graphics exist only for this call, so both are released here.
        gh.Dispose()
        pickako.Dispose()

    End Sub
    ''' <summary>
    ''' Same brace drawing as kakko, but onto g, so the result lands on the full-size img.
    ''' </summary>
    Public Sub gkakko(xx As Integer, yy As Integer, bai As Integer)

        Dim pickako = New Bitmap(30, 60)
        Dim gh As Graphics = Graphics.FromImage(pickako)
        gh.FillRectangle(Brushes.White, 0, 0, 30, 60)
        gh.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(pickako, xx - 10, yy - 13, 30, bai)
        gh.Dispose()
        pickako.Dispose()

    End Sub

    ''' <summary>
    ''' Lays out one marked-up string on img from (xx, yy), wrapping after about su full-width
    ''' characters. It walks st one character per pass and draws plain characters with fonttype1.
    ''' Some characters act as markup: Þ/Ý lower later denominators, a–z go italic, ~ ¡ ^ Ò Ó give
    ''' small digits, Í Ì Ú Ù give tall brackets, Æ stacks + over -, ¶ opens a tall root, and paired
    ''' &amp;…&amp;, @…@, ¢…¢ and #num/den# enclose roots, verbatim runs, arcs and fractions. sx is
    ''' the pen offset in pixels and sk the width in half-width columns.
    ''' </summary>
    Public Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)

        Dim sx As Integer
        Dim sk As Integer
        Dim sh As Integer
        Dim si As Integer
        Dim si1 As Integer
        Dim sj As Integer
        Dim sj1 As Integer
        Dim sf As Integer
        Dim sfr As Integer
        Dim sf0 As Integer
        Dim sf1 As Integer
        Dim sf2 As Integer
        Dim sfc1 As Integer


        Dim gtr As String
        Dim bbb As String
        Dim ccc As String
        Dim ddd As String
        Dim eee As String

        Dim pickako As Bitmap
        Dim gh As Graphics

        ' Scratch image for tall glyphs. Each glyph is drawn here at normal size and then
        ' stretched onto g, and the image is cleared to white before every reuse.
        pickako = New Bitmap(50, 100)
        gh = Graphics.FromImage(pickako)

        Dim ccan1 As Boolean
        Dim rootp As Boolean
        Dim rootr As Integer
        Dim rootp0 As Integer
        Dim rootx As Integer

        ccan1 = False
        rootp = False
        ' Line pitch: each wrap moves the baseline 40 pixels down.
        sh = 40
        ' Moves the baseline 12 pixels down, so numerators and root bars drawn at yy - 12 land at
        ' the caller's y rather than above it.
        yy = 12 + yy
        sx = 0
        sk = 0
        ' The bound is read once, so the loop runs for st's starting length even as st changes.
        ' Every pass ends by dropping one character. Each branch that consumes a whole group
        ' appends spaces, so that st does not run empty before the last pass; those padding spaces
        ' are later drawn as ordinary blanks.
        For k = 1 To st.Length

            ' Þ and Ý draw nothing. They set and clear ccan1, which lowers ordinary denominator
            ' characters in later fractions from yy + 11 to yy + 15.
            If Microsoft.VisualBasic.Left(st, 1) = "Þ" Then
                ccan1 = True

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ý" Then
                ccan1 = False
            ElseIf Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, k) < "{" Then

                ' The italic letter is lifted 4 pixels. m and w advance 22 pixels and other
                ' letters 15, and each counts one column.
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype3, Brushes.Black, xx + sx, yy - 6 + 2)

                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    sx = sx + 22
                Else
                    sx = sx + 15
                End If

                sk = sk + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "~" Then
                ' "~" and "¡" draw a small 3 and 4 in fonttype2 at the line's own baseline, each
                ' 12 pixels wide.
                g.DrawString("3", fonttype2, Brushes.Black, xx + sx + 3, yy)
                sx = sx + 12
                sk = sk + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, xx + sx + 3, yy)
                sx = sx + 12
                sk = sk + 1


            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Í" Then

                ' Tall bracket: the 50×100 scratch image is stretched to 50×200, doubling the
                ' glyph's height, and placed 12 pixels above the baseline. Its white background
                ' paints over the whole 50×200 area, including anything already drawn there.
                gh.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gh.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(pickako, xx + sx + 5, yy - 12, 50, 200)
                sx = sx + 11
                sk = sk + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ì" Then

                gh.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gh.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(pickako, xx + sx + 3, yy - 12, 50, 200)
                ' ")" and "}" advance 12 pixels (14 - 5 + 3), one more than "(" and "{".
                sx = sx + 14 - 5 + 3
                sk = sk + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ú" Then

                gh.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gh.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(pickako, xx + sx + 5, yy - 12, 50, 200)
                sx = sx + 11
                sk = sk + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ù" Then

                gh.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gh.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(pickako, xx + sx + 3, yy - 12, 50, 200)
                sx = sx + 14 - 5 + 3
                sk = sk + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "&" Then

                ' Square root over a run. The marker is dropped, the text up to the closing &
                ' becomes gtr, and st keeps the closing & at its front so the end-of-pass Remove
                ' discards it. For "&ab&", gtr is "ab" and 3 and then 4 spaces are appended. An &
                ' with no partner makes IndexOf return -1, and Left then raises an error.
                st = st.Remove(0, 1) + "   "
                si1 = st.IndexOf("&")
                gtr = Microsoft.VisualBasic.Left(st, si1)
                bbb = ""
                For kkk = 1 To gtr.Length + 2
                    bbb = bbb + " "
                Next

                st = st.Remove(0, si1) + bbb

                g.DrawString("√", fonttype1, Brushes.Black, xx + sx + 3, yy)
                sx = sx + 19
                sk = sk + 1

                ccc = gtr
                For kk = 1 To gtr.Length
                    ' Inside the root, a–z advance 18 and "^" draws a small 2 and advances 10.
                    ' Characters from "'" through "9" (digits and ' ( ) * + , - . /) advance 15,
                    ' and anything else advances 23. Each of these counts one column.
                    If Microsoft.VisualBasic.Left(ccc, 1) >= "a" And Microsoft.VisualBasic.Left(ccc, k) < "{" Then

                        g.DrawString(Microsoft.VisualBasic.Left(ccc, 1), fonttype3, Brushes.Black, xx + sx, yy - 6 + 3)

                        If Microsoft.VisualBasic.Left(ccc, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                            sx = sx + 18
                        Else
                            sx = sx + 18
                        End If

                        sk = sk + 1
                    ElseIf Microsoft.VisualBasic.Left(ccc, 1) = "^" Then
                        g.DrawString("2", fonttype2, Brushes.Black, xx + sx, yy)
                        sx = sx + 10
                        sk = sk + 1
                    ElseIf Microsoft.VisualBasic.Left(ccc, 1) >= "'" And Microsoft.VisualBasic.Left(ccc, 1) < ":" Then
                        g.DrawString(Microsoft.VisualBasic.Left(ccc, 1), fonttype1, Brushes.Black, xx + sx, yy - 6 + 7)
                        sx = sx + 15
                        sk = sk + 1

                    Else
                        g.DrawString(Microsoft.VisualBasic.Left(ccc, 1), fonttype1, Brushes.Black, xx + sx, yy - 6 + 7)

                        sx = sx + 23
                        sk = sk + 1

                    End If

                    ccc = ccc.Remove(0, 1)
                Next
                ' Overline over the radicand, ending 5 pixels past the pen and starting 16 pixels
                ' per radicand character back, plus 10. For radicand "3" the pen moves 19 + 15 =
                ' 34 pixels, and the line runs from xx + sx - 6 to xx + sx + 5 in terms of the new
                ' sx.
                g.DrawLine(pen1b, xx + sx - gtr.Length * 16 + 10, yy + 1, xx + sx + 5, yy + 1)

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "@" Then
                ' Verbatim run. The text between the @ marks is drawn in one DrawString call, so
                ' markup characters inside it are not interpreted. The run advances 16 pixels and
                ' one column per character.
                st = st.Remove(0, 1) + "   "
                si1 = st.IndexOf("@")
                gtr = Microsoft.VisualBasic.Left(st, si1)
                bbb = ""
                For kkk = 1 To gtr.Length + 2
                    bbb = bbb + " "
                Next

                st = st.Remove(0, si1) + bbb
                g.DrawString(gtr, fonttype1, Brushes.Black, xx + sx + 3, yy)
                sx = sx + gtr.Length * 16
                sk = sk + gtr.Length

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¢" Then

                ' Same extraction and drawing as @. After the text, the top half of a 24×10
                ' ellipse is drawn from 2 pixels above the text's top edge, centred over the run:
                ' its centre is 8 pixels per character back from the pen, plus 4.
                st = st.Remove(0, 1) + "   "
                si1 = st.IndexOf("¢")
                gtr = Microsoft.VisualBasic.Left(st, si1)
                bbb = ""
                For kkk = 1 To gtr.Length + 2
                    bbb = bbb + " "
                Next

                st = st.Remove(0, si1) + bbb

                g.DrawString(gtr, fonttype1, Brushes.Black, xx + sx + 3, yy)
                sx = sx + gtr.Length * 16
                sk = sk + gtr.Length
                g.DrawArc(pen1b, xx + sx - gtr.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Æ" Then
                ' Æ stacks "+" over "-", 10 pixels apart, and takes 17 pixels.
                g.DrawString("+", fonttype1, Brushes.Black, xx + sx + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + sx + 3, yy + 8)
                sx = sx + 17
                sk = sk + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then
                ' "^" draws a small 2 at the baseline, while Ò and Ó draw a 2 and a 3 raised by 12
                ' pixels.
                g.DrawString("2", fonttype2, Brushes.Black, xx + sx + 3, yy)
                sx = sx + 12
                sk = sk + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + sx + 3, yy - 12)
                sx = sx + 12
                sk = sk + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + sx + 3, yy - 12)
                sx = sx + 12
                sk = sk + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¶" Then

                ' Tall root: the √ is stretched from 100 to 180 pixels high. A white 8×12 patch
                ' then blanks part of its top edge 12 pixels into the glyph, and rootp arms a bar
                ' that a later ordinary character or fraction closes.
                gh.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gh.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(pickako, xx + sx + 5, yy - 12, 50, 180)
                g.FillRectangle(Brushes.White, xx + sx + 17, yy - 12, 8, 12)


                sx = sx + 13
                sk = sk + 1
                rootp = True
                ' Left end of the pending bar, just past the radical.
                rootp0 = xx + sx + 3
            Else
                If Microsoft.VisualBasic.Left(st, 1) = "#" Then

                    ' Fraction "#num/den#": the text before "/" becomes gtr (numerator) and the
                    ' text up to the next "#" becomes bbb (denominator). The closing "#" stays at
                    ' the front of st for the end-of-pass Remove. Without a "/" or a closing "#",
                    ' IndexOf returns -1 and Left raises an error.
                    st = st.Remove(0, 1) + "  "
                    si1 = st.IndexOf("/")
                    gtr = Microsoft.VisualBasic.Left(st, si1)

                    st = st.Remove(0, si1 + 1) + "                   　  "
                    si1 = st.IndexOf("#")
                    bbb = Microsoft.VisualBasic.Left(st, si1)

                    st = st.Remove(0, si1) + "                    　 "


                    sx = sx + 2
                    ' A numerator of "0" draws just 0, with no bar or denominator.
                    If gtr = "0" Then
                        g.DrawString("0", fonttype1, Brushes.Black, xx + sx, yy)
                        sx = sx + 15
                        sk = sk + 1
                    ElseIf bbb = "1" Then
                        ' A denominator of "1" draws only the numerator inline, 15 pixels per
                        ' character.
                        g.DrawString(gtr, fonttype1, Brushes.Black, xx + sx, yy)

                        sx = sx + gtr.Length * 15

                        sk = sk + gtr.ToString.Length
                    ElseIf gtr.ToString.Length < bbb.ToString.Length Then
                        ' Numerator shorter than the denominator: sf shifts each numerator
                        ' character right by 7 pixels for every character it is short. For
                        ' "#1/12#", sf = 7, so the 1 is drawn at xx + sx + 12, over the middle of
                        ' "12".
                        sf = (bbb.ToString.Length - gtr.ToString.Length) * 7
                        sfr = xx + sx + 5
                        sf0 = 0
                        sf1 = 0
                        sf2 = 0
                        sfc1 = 0
                        sj1 = 0
                        For j = 0 To gtr.Length - 1
                            ' A root in the numerator sets rootx, where its radicand begins, and
                            ' rootr, the count of characters from the √ to the end; these two fix
                            ' the overline drawn after the loop.
                            If gtr.Substring(j, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, sfr + sf, yy - 12)
                                sf1 = sfr + 15 + 5
                                sfr = sfr + 15 + 2
                                sf0 = 6
                                sfc1 = 2
                                rootx = sfr
                                rootr = gtr.Length - gtr.IndexOf("√")
                            ElseIf gtr.Substring(j, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, sfr + sf, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, sfr + sf, yy - 4)
                                sfr = sfr + 14
                            ElseIf gtr.Substring(j, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, sfr + sf + 4, yy - 12)
                                sfr = sfr + 10

                            ElseIf gtr.Substring(j, 1) >= "a" And gtr.Substring(j, 1) <= "z" Then
                                g.DrawString(gtr.Substring(j, 1), fonttype3, Brushes.Black, sfr + sf, yy - 12 - 5 + 2)
                                sfr = sfr + 14
                            Else
                                g.DrawString(gtr.Substring(j, 1), fonttype1, Brushes.Black, sfr + sf, yy - 12)
                                sfr = sfr + 14
                            End If
                            If sf0 = 6 Then
                                If gtr.Substring(j, 1) = "+" Or gtr.Substring(j, 1) = "-" Then
                                    sj1 = sfr + 5 - 14
                                End If

                            End If
                        Next
                        ' In this branch the bar is drawn whenever the numerator holds a root.
                        If gtr.IndexOf("√") >= 0 Then
                            ' For numerator "√3", rootr is 2, so the bar is 15 × 2 - 7 = 23 pixels
                            ' long and starts where the 3 begins.
                            g.DrawLine(pen1b, rootx + sf, yy - 11, rootx + sf + 15 * rootr - 7, yy - 11)

                        End If
                        ' Denominator: one character every 15 pixels, one row lower at yy + 11,
                        ' with a–z in fonttype3 and "^" as a small 2.
                        For j = 0 To bbb.Length - 1
                            If bbb.Substring(j, 1) >= "a" And bbb.Substring(j, 1) <= "z" Then

                                g.DrawString(bbb.Substring(j, 1), fonttype3, Brushes.Black, xx + sx + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                            ElseIf bbb.Substring(j, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xx + sx + 5 + 15 * j, 23 + yy - 12 + 2)
                            ElseIf bbb.Substring(j, 1) = "ß" Then
                                ' ß and á draw a root in the denominator followed by a bar 10 or
                                ' 25 pixels long. They also set ccan1, so the following plain
                                ' denominator characters drop to yy + 15, level with the √. ccan1
                                ' is not cleared when the fraction ends, so later fractions keep
                                ' the lower row until a Ý.
                                g.DrawString("√", fonttype1, Brushes.Black, xx + sx + 5 + 15 * j, 23 + yy - 8)
                                ccan1 = True
                                g.DrawLine(pen1b, xx + sx + 15 + 15 * (j + 1), 25 + yy - 9, xx + sx + 15 + 15 * (j + 1) + 10, 25 + yy - 9)
                            ElseIf bbb.Substring(j, 1) = "á" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + sx + 5 + 15 * j, 23 + yy - 8)
                                ccan1 = True
                                g.DrawLine(pen1b, xx + sx + 15 + 15 * (j + 1), 25 + yy - 9, xx + sx + 15 + 15 * (j + 1) + 25, 25 + yy - 9)
                            Else
                                If ccan1 = False Then

                                    g.DrawString(bbb.Substring(j, 1), fonttype1, Brushes.Black, xx + sx + 5 + 15 * j, 23 + yy - 12)
                                    g.DrawString(bbb.Substring(j, 1), fonttype1, Brushes.Black, xx + sx + 5 + 15 * j, 23 + yy - 12)
                                Else
                                    g.DrawString(bbb.Substring(j, 1), fonttype1, Brushes.Black, xx + sx + 5 + 15 * j, 23 + yy - 8)
                                End If
                            End If
                        Next

                        ' Bar width comes from the denominator length. For "#1/12#", sj = 2 × 13 +
                        ' 5 = 31, so the bar runs from xx + sx + 5 to xx + sx + 44 at yy + 13, and
                        ' sx grows by 43 and sk by 3.
                        sj = bbb.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + sx + 5, 25 + yy - 12, xx + sx + sj + 13, 25 + yy - 12)
                        sx = sx + sj + 7 + 5
                        sk = sk + bbb.ToString.Length + 1


                    Else
                        ' Numerator at least as long as the denominator: sf now centres the
                        ' denominator, and the numerator starts unshifted at xx + sx + 5.
                        sf = (gtr.ToString.Length - bbb.ToString.Length) * 7
                        sfr = xx + sx + 5
                        sf0 = 0
                        sf1 = 0
                        sf2 = 0
                        sfc1 = 0
                        sj1 = 0
                        For j = 0 To gtr.Length - 1
                            ' sf1 is where the root's overline starts, 3 pixels past the start of
                            ' the radicand. sf0 = 6 marks the root and also widens the fraction
                            ' bar by 6, and sfc1 = 2 moves the denominator 2 pixels right.
                            If gtr.Substring(j, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, sfr, yy - 12)
                                sf1 = sfr + 15 + 5
                                sfr = sfr + 15 + 2
                                sf0 = 6
                                sfc1 = 2
                            ElseIf gtr.Substring(j, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, sfr, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, sfr, yy - 4)
                                sfr = sfr + 14
                            ElseIf gtr.Substring(j, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, sfr + 4, yy - 12)
                                sfr = sfr + 10

                            ElseIf gtr.Substring(j, 1) >= "a" And gtr.Substring(j, 1) <= "z" Then
                                g.DrawString(gtr.Substring(j, 1), fonttype3, Brushes.Black, sfr, yy - 12 - 5)
                                sfr = sfr + 14
                            Else


                                g.DrawString(gtr.Substring(j, 1), fonttype1, Brushes.Black, sfr, yy - 12)

                                sfr = sfr + 14
                            End If
                            ' After a root, sj1 records a point 5 pixels into the last "+" or "-",
                            ' so the overline can stop there.
                            If sf0 = 6 Then
                                If gtr.Substring(j, 1) = "+" Or gtr.Substring(j, 1) = "-" Then
                                    sj1 = sfr + 5 - 14
                                End If

                            End If
                        Next
                        ' The overline runs from sf1 to 5 pixels past the numerator (sf2), or only
                        ' to sj1 when a sign followed the root. With "√3+1" it covers the 3 and
                        ' ends just inside the +; with "√3" it covers the 3 and a little more.
                        If sf0 = 6 Then
                            sf2 = sfr + 5
                            If sf2 > sj1 And sj1 > 0 Then
                                g.DrawLine(pen1b, sf1, yy - 11, sj1, yy - 11)
                            Else
                                g.DrawLine(pen1b, sf1, yy - 11, sf2, yy - 11)
                            End If
                        End If
                        For j = 0 To bbb.Length - 1
                            If bbb.Substring(j, 1) >= "a" And bbb.Substring(j, 1) <= "z" Then

                                ' Each denominator character is shifted by sf to centre it, and by
                                ' sfc1 when the numerator holds a root.
                                g.DrawString(bbb.Substring(j, 1), fonttype3, Brushes.Black, xx + sx + 5 + sf + sfc1 + 15 * j, 23 + yy - 12 - 5 + 0)
                            ElseIf bbb.Substring(j, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xx + sx + 5 + sf + sfc1 + 15 * j, 23 + yy - 12 + 2)
                            ElseIf bbb.Substring(j, 1) = "ß" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + sx + 5 + sf + sfc1 + 15 * j, 23 + yy - 8)
                                ccan1 = True
                                g.DrawLine(pen1b, xx + sx + 15 + sf + sfc1 + 15 * (j + 1), 25 + yy - 9, xx + sx + 15 + sf + sfc1 + 15 * (j + 1) + 10, 25 + yy - 9)
                            ElseIf bbb.Substring(j, 1) = "á" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + sx + 5 + sf + sfc1 + 15 * j, 23 + yy - 8)
                                ccan1 = True
                                g.DrawLine(pen1b, xx + sx + 15 + sf + sfc1 + 15 * (j + 1), 25 + yy - 9, xx + sx + 15 + sf + sfc1 + 15 * (j + 1) + 25, 25 + yy - 9)
                            Else


                                If ccan1 = False Then

                                    g.DrawString(bbb.Substring(j, 1), fonttype1, Brushes.Black, xx + sx + 5 + sf + sfc1 + 15 * j, 23 + yy - 12)
                                Else
                                    g.DrawString(bbb.Substring(j, 1), fonttype1, Brushes.Black, xx + sx + 5 + sf + sfc1 + 15 * j, 23 + yy - 8)
                                End If
                            End If
                        Next

                        ' For "#√3/2#", sj = 2 × 14 + 5 = 33 and sf0 = 6, so the bar runs from xx
                        ' + sx + 5 to xx + sx + 46 and sx grows by 46. The 2 below is drawn at xx
                        ' + sx + 14 (5 + sf 7 + sfc1 2).
                        sj = gtr.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + sx + 5, 25 + yy - 12, xx + sx + sj + 7 + sf0, 25 + yy - 12)
                        sx = sx + sj + 7 + 5 + sf0 - 5
                        sk = sk + gtr.ToString.Length + 1
                    End If

                Else

                    ' Any other character is drawn as it is, at the baseline.
                    g.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype1, Brushes.Black, xx + sx, yy)

                    ' Single-byte characters advance 14 pixels and count one column. Double-byte
                    ' ones advance 28 and count two, except "°", which falls in that branch but
                    ' advances only 12.
                    If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                        sx = sx + 14
                        sk = sk + 1
                    Else
                        If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                            sx = sx + 12
                        Else
                            sx = sx + 28
                        End If
                        sk = sk + 2
                    End If
                End If

                ' A pending ¶ bar is drawn 12 pixels above the baseline, from the radical out to
                ' the current pen position. It therefore covers everything up to and including the
                ' first character or fraction handled by this branch after the ¶.
                If rootp = True Then
                    g.DrawLine(pen1b, rootp0, yy - 12, sx + xx, yy - 12)
                    rootp = False
                End If
            End If

            ' Wraps when the columns reach twice su or the pen passes 27 pixels per su. With su =
            ' 21 that is 42 half-width columns or 567 pixels.
            If sk >= su * 2 Or sx > 27 * su Then

                ' If the character after the current one is 。, ，, "," or ｡, it is drawn at the end
                ' of the current line so that it does not start the next one.
                If Microsoft.VisualBasic.Mid(st, 2, 1) = "。" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "，" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "," Or Microsoft.VisualBasic.Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Microsoft.VisualBasic.Mid(st, 2, 1), fonttype1, Brushes.Black, xx + sx, yy)
                    ' Appending a space before the extra Remove keeps st's length, and the
                    ' end-of-pass Remove then drops the punctuation just drawn.
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                si = sx
                sk = 0
                yy = yy + sh
                sx = 0
            End If
            ' Drops the character just handled; after a group, this is the closing marker left at
            ' the front.
            st = st.Remove(0, 1)
        Next
        ' The scratch image and its Graphics are released once the whole string is laid out.
        gh.Dispose()
        pickako.Dispose()

    End Sub
    ''' <summary>
    ''' Same markup, metrics and wrapping as gyou2, but every glyph and line goes to g3, so the
    ''' result lands on the 300×600 img3 instead of img.
    ''' </summary>
    Public Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)

        Dim sx As Integer
        Dim sk As Integer
        Dim sh As Integer
        Dim si As Integer
        Dim si1 As Integer
        Dim sj As Integer
        Dim sj1 As Integer
        Dim sf As Integer
        Dim sfr As Integer
        Dim sf0 As Integer
        Dim sf1 As Integer
        Dim sf2 As Integer
        Dim sfc1 As Integer


        Dim gtr As String
        Dim bbb As String
        Dim ccc As String
        Dim ddd As String
        Dim eee As String

        Dim pickako As Bitmap
        Dim gh As Graphics

        pickako = New Bitmap(50, 100)
        gh = Graphics.FromImage(pickako)

        Dim ccan1 As Boolean
        Dim rootp As Boolean
        Dim rootr As Integer
        Dim rootp0 As Integer
        Dim rootx As Integer
        ccan1 = False
        rootp = False
        sh = 40
        yy = 12 + yy
        sx = 0
        sk = 0
        ' Trace of "a#1/2#". Pass 1 draws an italic a (sx 15, sk 1). Pass 2 parses the fraction;
        ' gtr "1" and bbb "2" have equal length, so the second layout branch runs with sf = 0. The
        ' remaining four passes draw padding spaces, each advancing 14 pixels.
        For k = 1 To st.Length

            If Microsoft.VisualBasic.Left(st, 1) = "Þ" Then
                ccan1 = True

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ý" Then
                ccan1 = False
            ElseIf Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, k) < "{" Then

                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype3, Brushes.Black, xx + sx, yy - 6 + 2)

                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    sx = sx + 22
                Else
                    sx = sx + 15
                End If

                sk = sk + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + sx + 3, yy)
                sx = sx + 12
                sk = sk + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¡" Then
                g3.DrawString("4", fonttype2, Brushes.Black, xx + sx + 3, yy)
                sx = sx + 12
                sk = sk + 1


            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Í" Then

                gh.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gh.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(pickako, xx + sx + 5, yy - 12, 50, 200)
                sx = sx + 11
                sk = sk + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ì" Then

                gh.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gh.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(pickako, xx + sx + 3, yy - 12, 50, 200)
                sx = sx + 14 - 5 + 3
                sk = sk + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ú" Then
                gh.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gh.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(pickako, xx + sx + 5, yy - 12, 50, 200)
                sx = sx + 11
                sk = sk + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ù" Then

                gh.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gh.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(pickako, xx + sx + 3, yy - 12, 50, 200)
                sx = sx + 14 - 5 + 3
                sk = sk + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "&" Then

                st = st.Remove(0, 1) + "   "
                si1 = st.IndexOf("&")
                gtr = Microsoft.VisualBasic.Left(st, si1)
                bbb = ""
                For kkk = 1 To gtr.Length + 2
                    bbb = bbb + " "
                Next

                st = st.Remove(0, si1) + bbb

                g3.DrawString("√", fonttype1, Brushes.Black, xx + sx + 3, yy)
                sx = sx + 19
                sk = sk + 1

                ccc = gtr
                For kk = 1 To gtr.Length
                    If Microsoft.VisualBasic.Left(ccc, 1) >= "a" And Microsoft.VisualBasic.Left(ccc, k) < "{" Then

                        g3.DrawString(Microsoft.VisualBasic.Left(ccc, 1), fonttype3, Brushes.Black, xx + sx, yy - 6 + 3)

                        If Microsoft.VisualBasic.Left(ccc, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                            sx = sx + 18
                        Else
                            sx = sx + 18
                        End If

                        sk = sk + 1
                    ElseIf Microsoft.VisualBasic.Left(ccc, 1) = "^" Then
                        g3.DrawString("2", fonttype2, Brushes.Black, xx + sx, yy)
                        sx = sx + 10
                        sk = sk + 1
                    ElseIf Microsoft.VisualBasic.Left(ccc, 1) >= "'" And Microsoft.VisualBasic.Left(ccc, 1) < ":" Then
                        g3.DrawString(Microsoft.VisualBasic.Left(ccc, 1), fonttype1, Brushes.Black, xx + sx, yy - 6 + 7)
                        sx = sx + 15
                        sk = sk + 1

                    Else
                        g3.DrawString(Microsoft.VisualBasic.Left(ccc, 1), fonttype1, Brushes.Black, xx + sx, yy - 6 + 7)

                        sx = sx + 23
                        sk = sk + 1

                    End If

                    ccc = ccc.Remove(0, 1)
                Next
                g3.DrawLine(pen1b, xx + sx - gtr.Length * 16 + 10, yy + 1, xx + sx + 5, yy + 1)

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                si1 = st.IndexOf("@")
                gtr = Microsoft.VisualBasic.Left(st, si1)
                bbb = ""
                For kkk = 1 To gtr.Length + 2
                    bbb = bbb + " "
                Next

                st = st.Remove(0, si1) + bbb
                g3.DrawString(gtr, fonttype1, Brushes.Black, xx + sx + 3, yy)
                sx = sx + gtr.Length * 16
                sk = sk + gtr.Length

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¢" Then

                st = st.Remove(0, 1) + "   "
                si1 = st.IndexOf("¢")
                gtr = Microsoft.VisualBasic.Left(st, si1)
                bbb = ""
                For kkk = 1 To gtr.Length + 2
                    bbb = bbb + " "
                Next

                st = st.Remove(0, si1) + bbb

                g3.DrawString(gtr, fonttype1, Brushes.Black, xx + sx + 3, yy)
                sx = sx + gtr.Length * 16
                sk = sk + gtr.Length
                g3.DrawArc(pen1b, xx + sx - gtr.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, xx + sx + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + sx + 3, yy + 8)
                sx = sx + 17
                sk = sk + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + sx + 3, yy)
                sx = sx + 12
                sk = sk + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + sx + 3, yy - 12)
                sx = sx + 12
                sk = sk + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + sx + 3, yy - 12)
                sx = sx + 12
                sk = sk + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¶" Then

                gh.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gh.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(pickako, xx + sx + 5, yy - 12, 50, 180)
                g3.FillRectangle(Brushes.White, xx + sx + 17, yy - 12, 8, 12)


                sx = sx + 13
                sk = sk + 1
                rootp = True
                rootp0 = xx + sx + 3
            Else
                If Microsoft.VisualBasic.Left(st, 1) = "#" Then

                    st = st.Remove(0, 1) + "  "
                    si1 = st.IndexOf("/")
                    gtr = Microsoft.VisualBasic.Left(st, si1)

                    st = st.Remove(0, si1 + 1) + "                   　  "
                    si1 = st.IndexOf("#")
                    bbb = Microsoft.VisualBasic.Left(st, si1)

                    st = st.Remove(0, si1) + "                    　 "


                    sx = sx + 2
                    If gtr = "0" Then
                        g3.DrawString("0", fonttype1, Brushes.Black, xx + sx, yy)
                        sx = sx + 15
                        sk = sk + 1
                    ElseIf bbb = "1" Then
                        g3.DrawString(gtr, fonttype1, Brushes.Black, xx + sx, yy)

                        sx = sx + gtr.Length * 15

                        sk = sk + gtr.ToString.Length
                    ElseIf gtr.ToString.Length < bbb.ToString.Length Then
                        ' For "#1/123#", sf = 14, so the 1 is drawn at xx + sx + 19. sj = 3 × 13 +
                        ' 5 = 44, so the bar ends at xx + sx + 57, and sx grows by 56 and sk by 4.
                        sf = (bbb.ToString.Length - gtr.ToString.Length) * 7
                        sfr = xx + sx + 5
                        sf0 = 0
                        sf1 = 0
                        sf2 = 0
                        sfc1 = 0
                        sj1 = 0
                        For j = 0 To gtr.Length - 1
                            If gtr.Substring(j, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, sfr + sf, yy - 12)
                                sf1 = sfr + 15 + 5
                                sfr = sfr + 15 + 2
                                sf0 = 6
                                sfc1 = 2
                                rootx = sfr
                                rootr = gtr.Length - gtr.IndexOf("√")
                            ElseIf gtr.Substring(j, 1) = "Æ" Then
                                g3.DrawString("+", fonttype1, Brushes.Black, sfr + sf, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, sfr + sf, yy - 4)
                                sfr = sfr + 14
                            ElseIf gtr.Substring(j, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, sfr + sf + 4, yy - 12)
                                sfr = sfr + 10

                            ElseIf gtr.Substring(j, 1) >= "a" And gtr.Substring(j, 1) <= "z" Then
                                g3.DrawString(gtr.Substring(j, 1), fonttype3, Brushes.Black, sfr + sf, yy - 12 - 5 + 2)
                                sfr = sfr + 14
                            Else
                                g3.DrawString(gtr.Substring(j, 1), fonttype1, Brushes.Black, sfr + sf, yy - 12)
                                sfr = sfr + 14
                            End If
                            If sf0 = 6 Then
                                If gtr.Substring(j, 1) = "+" Or gtr.Substring(j, 1) = "-" Then
                                    sj1 = sfr + 5 - 14
                                End If

                            End If
                        Next
                        If gtr.IndexOf("√") >= 0 Then
                            g3.DrawLine(pen1b, rootx + sf, yy - 11, rootx + sf + 15 * rootr - 7, yy - 11)

                        End If
                        For j = 0 To bbb.Length - 1
                            If bbb.Substring(j, 1) >= "a" And bbb.Substring(j, 1) <= "z" Then

                                g3.DrawString(bbb.Substring(j, 1), fonttype3, Brushes.Black, xx + sx + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                            ElseIf bbb.Substring(j, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, xx + sx + 5 + 15 * j, 23 + yy - 12 + 2)
                            ElseIf bbb.Substring(j, 1) = "ß" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, xx + sx + 5 + 15 * j, 23 + yy - 8)
                                ccan1 = True
                                g3.DrawLine(pen1b, xx + sx + 15 + 15 * (j + 1), 25 + yy - 9, xx + sx + 15 + 15 * (j + 1) + 10, 25 + yy - 9)
                            ElseIf bbb.Substring(j, 1) = "á" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, xx + sx + 5 + 15 * j, 23 + yy - 8)
                                ccan1 = True
                                g3.DrawLine(pen1b, xx + sx + 15 + 15 * (j + 1), 25 + yy - 9, xx + sx + 15 + 15 * (j + 1) + 25, 25 + yy - 9)
                            Else
                                If ccan1 = False Then

                                    g3.DrawString(bbb.Substring(j, 1), fonttype1, Brushes.Black, xx + sx + 5 + 15 * j, 23 + yy - 12)
                                    g3.DrawString(bbb.Substring(j, 1), fonttype1, Brushes.Black, xx + sx + 5 + 15 * j, 23 + yy - 12)
                                Else
                                    g3.DrawString(bbb.Substring(j, 1), fonttype1, Brushes.Black, xx + sx + 5 + 15 * j, 23 + yy - 8)
                                End If
                            End If
                        Next

                        sj = bbb.ToString.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + sx + 5, 25 + yy - 12, xx + sx + sj + 13, 25 + yy - 12)
                        sx = sx + sj + 7 + 5
                        sk = sk + bbb.ToString.Length + 1


                    Else
                        ' For "#12/3#", sf = 7 centres the 3 under the 12. With no root, sj = 33,
                        ' so the bar runs from xx + sx + 5 to xx + sx + 40, and sx grows by 40 and
                        ' sk by 3.
                        sf = (gtr.ToString.Length - bbb.ToString.Length) * 7
                        sfr = xx + sx + 5
                        sf0 = 0
                        sf1 = 0
                        sf2 = 0
                        sfc1 = 0
                        sj1 = 0
                        For j = 0 To gtr.Length - 1
                            If gtr.Substring(j, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, sfr, yy - 12)
                                sf1 = sfr + 15 + 5
                                sfr = sfr + 15 + 2
                                sf0 = 6
                                sfc1 = 2
                            ElseIf gtr.Substring(j, 1) = "Æ" Then
                                g3.DrawString("+", fonttype1, Brushes.Black, sfr, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, sfr, yy - 4)
                                sfr = sfr + 14
                            ElseIf gtr.Substring(j, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, sfr + 4, yy - 12)
                                sfr = sfr + 10

                            ElseIf gtr.Substring(j, 1) >= "a" And gtr.Substring(j, 1) <= "z" Then
                                g3.DrawString(gtr.Substring(j, 1), fonttype3, Brushes.Black, sfr, yy - 12 - 5)
                                sfr = sfr + 14
                            Else


                                g3.DrawString(gtr.Substring(j, 1), fonttype1, Brushes.Black, sfr, yy - 12)

                                sfr = sfr + 14
                            End If
                            If sf0 = 6 Then
                                If gtr.Substring(j, 1) = "+" Or gtr.Substring(j, 1) = "-" Then
                                    sj1 = sfr + 5 - 14
                                End If

                            End If
                        Next
                        If sf0 = 6 Then
                            sf2 = sfr + 5
                            If sf2 > sj1 And sj1 > 0 Then
                                g3.DrawLine(pen1b, sf1, yy - 11, sj1, yy - 11)
                            Else
                                g3.DrawLine(pen1b, sf1, yy - 11, sf2, yy - 11)
                            End If
                        End If
                        For j = 0 To bbb.Length - 1
                            If bbb.Substring(j, 1) >= "a" And bbb.Substring(j, 1) <= "z" Then

                                g3.DrawString(bbb.Substring(j, 1), fonttype3, Brushes.Black, xx + sx + 5 + sf + sfc1 + 15 * j, 23 + yy - 12 - 5 + 0)
                            ElseIf bbb.Substring(j, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, xx + sx + 5 + sf + sfc1 + 15 * j, 23 + yy - 12 + 2)
                            ElseIf bbb.Substring(j, 1) = "ß" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, xx + sx + 5 + sf + sfc1 + 15 * j, 23 + yy - 8)
                                ccan1 = True
                                g3.DrawLine(pen1b, xx + sx + 15 + sf + sfc1 + 15 * (j + 1), 25 + yy - 9, xx + sx + 15 + sf + sfc1 + 15 * (j + 1) + 10, 25 + yy - 9)
                            ElseIf bbb.Substring(j, 1) = "á" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, xx + sx + 5 + sf + sfc1 + 15 * j, 23 + yy - 8)
                                ccan1 = True
                                g3.DrawLine(pen1b, xx + sx + 15 + sf + sfc1 + 15 * (j + 1), 25 + yy - 9, xx + sx + 15 + sf + sfc1 + 15 * (j + 1) + 25, 25 + yy - 9)
                            Else


                                If ccan1 = False Then

                                    g3.DrawString(bbb.Substring(j, 1), fonttype1, Brushes.Black, xx + sx + 5 + sf + sfc1 + 15 * j, 23 + yy - 12)
                                Else
                                    g3.DrawString(bbb.Substring(j, 1), fonttype1, Brushes.Black, xx + sx + 5 + sf + sfc1 + 15 * j, 23 + yy - 8)
                                End If
                            End If
                        Next

                        sj = gtr.ToString.Length * 14 + 5
                        g3.DrawLine(pen1b, xx + sx + 5, 25 + yy - 12, xx + sx + sj + 7 + sf0, 25 + yy - 12)
                        sx = sx + sj + 7 + 5 + sf0 - 5
                        sk = sk + gtr.ToString.Length + 1
                    End If

                Else

                    g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype1, Brushes.Black, xx + sx, yy)

                    If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                        sx = sx + 14
                        sk = sk + 1
                    Else
                        If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                            sx = sx + 12
                        Else
                            sx = sx + 28
                        End If
                        sk = sk + 2
                    End If
                End If

                If rootp = True Then
                    g3.DrawLine(pen1b, rootp0, yy - 12, sx + xx, yy - 12)
                    rootp = False
                End If
            End If
            ' With su = 5 a line holds 10 half-width columns or 135 pixels before wrapping.
            If sk >= su * 2 Or sx > 27 * su Then

                If Microsoft.VisualBasic.Mid(st, 2, 1) = "。" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "，" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "," Or Microsoft.VisualBasic.Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Microsoft.VisualBasic.Mid(st, 2, 1), fonttype1, Brushes.Black, xx + sx, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                si = sx
                sk = 0
                yy = yy + sh
                sx = 0
            End If
            st = st.Remove(0, 1)
        Next
        gh.Dispose()
        pickako.Dispose()

    End Sub


    ''' <summary>
    ''' Offers to copy the image shown in PictureBox1 to the clipboard; this is the reduced canvas,
    ''' not the full-size img. The copy happens only on Yes and only when an image is set, but the
    ''' confirmation message appears on any Yes.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim msg As String = "クリックボードにコピーしますか？"
        Dim r As DialogResult

        ' メッセージの表示
        r = MessageBox.Show(msg, "", MessageBoxButtons.YesNo,
    MessageBoxIcon.Information)

        'コピーする
        If r = DialogResult.Yes Then
            With PictureBox1
                'PictureBoxに表示されている画像をクリップボードにコピー
                If .Image IsNot Nothing Then
                    ' Passing True keeps the image on the clipboard after the program exits.
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Builds the sheet: chooses fonts, copies the problem arrays from form31, draws six cells into
    ''' img, then scales the result onto canvas for display. It reads form31's controls and arrays,
    ''' so their contents at load time decide what is shown.
    ''' </summary>
    Private Sub form33_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' With RadioButton1 checked, the bold set is used: 20-point bold text, 9-point bold
        ' superscripts and bold italic letters. Otherwise 20-point regular text, 12-point
        ' superscripts and italic letters are used.
        If form31.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        ' A new Bitmap starts transparent, so img is painted white before any text. This gives
        ' both the printout and the scaled view a white background.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)


        For k = 1 To 100
            mondai(k) = form31.mondai(k)

            moniti(k) = form31.moniti(k)

            monstkota(k) = form31.monstkota(k)
            monkotas(k) = form31.monkotas(k)

        Next
        ' Six cells in two columns 655 pixels apart and three rows 645 pixels apart; cells 1–3 go
        ' down the left column and 4–6 down the right.
        For j = 1 To 6
            Dim sx As Integer
            Dim sy As Integer
            Select Case j
                Case 1
                    sx = 0
                    sy = 10
                Case 2
                    sx = 0
                    sy = 655
                Case 3
                    sx = 0
                    sy = 1300
                Case 4
                    sx = 655
                    sy = 10
                Case 5
                    sx = 655
                    sy = 655
                Case 6
                    sx = 655
                    sy = 1300
            End Select


            ' The cell number, such as "1.", uses su = 5 and takes only 2 columns, so it does not
            ' wrap. The problem text follows 20 pixels to its right with su = 21.
            gyou2(0 + sx, 0 + sy, j.ToString + ".", 5)
            gyou2(20 + sx, 0 + sy, mondai(j), 21)

            ' Sub-items for cell j come from every tenth index: for j = 1 they are 11, 21, …, 81.
            ' Each is placed at its moniti offset below the cell top and skipped when empty.
            For k = 2 To 9
                If monstkota(j + (k - 1) * 10) <> "" Then
                    gyou2(100 + sx, moniti(j + (k - 1) * 10) + sy, monstkota(j + (k - 1) * 10), 21)
                End If
            Next
            ' The answer line sits 500 pixels below the cell top.
            gyou2(100 + sx, 500 + sy, "答え" + "  " + monkotas(j), 21)


        Next
        ' Vertical divider between the columns, just left of the right column's x = 655.
        g.DrawLine(pen1b, 650, 0, 650, 1910)
        ' img is shrunk to 610×908, about 47% in each direction, for display, while printing uses
        ' img itself.
        gc.DrawImage(img, 0, 0, 610, 908)
        Me.PictureBox1.Image = canvas
    End Sub
End Class
