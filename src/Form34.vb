' Renders up to six problem strings, written in a small inline markup, onto a 1300x1935 white
' bitmap laid out as two columns of three, and shows that bitmap in PictureBox1 for printing or
' clipboard copy. On load the form picks a regular or bold font set from form31's first radio
' button and copies the problem arrays from form31. It then calls gyou2 once for each slot's
' number label and once for its text. gyou2 reads its string one character at a time, turning
' marker characters into small exponents, stretched brackets, radicals, arcs and stacked
' fractions, and wraps lines on a width-unit budget or a pixel limit. gyou23 runs the same parser
' against the 300x600 img3, which kakko also draws on, while gkakko stamps a stretched brace onto
' the main page.
Imports System.Drawing.Printing
Public Class Form34
    Dim memoryImage As Bitmap
    ''' <summary>
    ''' Public drawing surface of the same 1300x1935 size as img; its Graphics object gc is created
    ''' once with the form and lives as long as the form does.
    ''' </summary>
    Public canvas As Bitmap = New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Main page image. Every gyou2 and gkakko call draws into it through g. form32_Load clears it
    ''' to white and hands this same object to PictureBox1, so printing and clipboard copy read
    ''' whatever has been drawn here.
    ''' </summary>
    Dim img As Bitmap = New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As Bitmap = New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Narrower 300x600 surface that gyou23 and kakko draw on through g3; form32_Load does not
    ''' place it on screen.
    ''' </summary>
    Dim img3 As Bitmap = New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As Bitmap = New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As Bitmap = New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    ''' <summary>
    ''' Fixed fonts built once with the form. The renderers draw only through fonttype1 to
    ''' fonttype3, which point at three of these, plus fntc, which the brace stamps use.
    ''' </summary>
    Private fntcm As Font = New Font("Times New Roman", 23)
    Private fnts As Font = New Font("ＭＳ Ｐ明朝", 16)
    ''' <summary>
    ''' fnt, fntt and fntcc make up the regular set; fntb, fnttb and fntccb make up the bold set
    ''' that form32_Load picks when form31.RadioButton1 is checked.
    ''' </summary>
    Private fnt As Font = New Font("ＭＳ 明朝", 20)
    Private fntb As Font = New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Private fntn As Font = New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Private fnti As Font = New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Private fntc As Font = New Font("Times New Roman", 26)
    Private fntcc As Font = New Font("Times New Roman", 22, FontStyle.Italic)
    Private fntccb As Font = New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)
    Private fntg As Font = New Font("ＭＳ 明朝", 16)
    Private fntgi As Font = New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Private fntge As Font = New Font("Times New Roman", 16, FontStyle.Italic)
    Private fnt1 As Font = New Font("ＭＳ Ｐゴシック", 20)
    Private fntt As Font = New Font("ＭＳ Ｐゴシック", 12)
    Private fnttb As Font = New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)
    Private fnte As Font = New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' Of these pens, only pen1b, one pixel wide and black, is used by the drawing code in this
    ''' form: for radical overlines, fraction bars and arcs.
    ''' </summary>
    Private pen1b As Pen = New Pen(Color.Black, 1)
    Private pen2b As Pen = New Pen(Color.Black, 2)
    Private pen3b As Pen = New Pen(Color.Black, 3)
    Private pen4b As Pen = New Pen(Color.Black, 4)
    Private hpen As Pen = New Pen(Color.Black, 1)
    Private npen As Pen = New Pen(Color.Black, 1)
    Private pen1r As Pen = New Pen(Color.Red, 1)
    Dim rnd As New Random
    ''' <summary>
    ''' Per-problem arrays that form32_Load fills at indices 1 to 100 from form31. Index 0 is never
    ''' written by that loop, and mondai has spare room up to index 120.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(120) As String
    Public monstkota(100) As String
    Public monnum As Integer
    ''' <summary>
    ''' Active fonts: fonttype1 for upright and full-width characters, fonttype2 for the small
    ''' exponent digits, and fonttype3 for italic letters. They stay Nothing until form32_Load
    ''' assigns them, so gyou2 and gyou23 can only draw after that point.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font
    ''' <summary>
    ''' Counts the bytes the string takes in Shift_JIS. The renderers compare this with the
    ''' character count to size a character. When the two are equal, as for "a" (1 byte), the
    ''' character is treated as half-width: 14 px and one width unit. Otherwise, as for "あ" (2
    ''' bytes), it is treated as full-width: 28 px and two units.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength is greater than its
    ''' length. For "abcde", 3 gives "cde" and 9 gives "abcde". A negative iLength passes the test
    ''' and makes Substring throw, and a Nothing string throws on .Length.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As _
        String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sRight = stTarget.Substring(stTarget.Length - iLength)
        Else
            sRight = stTarget
        End If
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength is too large. For
    ''' "abcde", 2 gives "ab" and 7 gives "abcde". As with sRight, a negative length makes Substring
    ''' throw.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As _
       String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sLeft = stTarget.Substring(0, iLength)
        Else
            sLeft = stTarget
        End If
    End Function
    ''' <summary>
    ''' Prints the displayed image. The PrintPage handler is attached before any dialog opens. The
    ''' user must accept the print dialog first and then the page setup dialog, and cancelling
    ''' either one prints nothing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim pd As New System.Drawing.Printing.PrintDocument
        AddHandler pd.PrintPage, AddressOf pd_PrintPage

            Dim pdialog As New PrintDialog
            pdialog.Document = pd
            Dim psdialog As New PageSetupDialog
            psdialog.Document = pd
            ' Once Document is set, the page setup dialog edits the document's default page
            ' settings. These margins, in hundredths of an inch (150 = 1.5 in), are therefore the
            ' starting values the user sees. They also become the MarginBounds later passed to
            ' pd_PrintPage.
            psdialog.PageSettings.Margins.Top = 150
            psdialog.PageSettings.Margins.Bottom = 150
            psdialog.PageSettings.Margins.Right = 150
            psdialog.PageSettings.Margins.Left = 150
            If pdialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                If psdialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Print raises PrintPage for each page, and pd_PrintPage reports that there is
                    ' only one.
                    pd.Print()
                End If
            End If

    End Sub
    ''' <summary>
    ''' Stretches PictureBox1.Image to fill the margin rectangle exactly, without keeping its aspect
    ''' ratio. On a letter-size 850x1100 page with 150 margins, the 1300x1935 image lands in
    ''' 550x800: width scales by about 0.42 and height by about 0.41. Setting HasMorePages to False
    ''' ends the job after this one page.
    ''' </summary>
    Private Sub pd_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Dim marginBounds As Rectangle = e.MarginBounds
        ' Relies on PictureBox1.Image having been set, which form32_Load does. A Nothing image
        ' would make DrawImage throw.
        e.Graphics.DrawImage(PictureBox1.Image, marginBounds)
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Stamps an opening brace onto img3. The brace is drawn with fntc into a 30x60 white scratch
    ''' bitmap, which is then stretched into a 30-wide, bai-high rectangle at (xx-10, yy-13). bai
    ''' therefore sets the brace height: 60 keeps it natural and 120 doubles it. The scratch
    ''' background is opaque white, so the whole rectangle covers what lay beneath.
    ''' </summary>
    Public Sub kakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        Dim img5 As Bitmap = New Bitmap(30, 60)
        Dim g5 As Graphics = Graphics.FromImage(img5)
        g5.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g5.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(img5, xx - 10, yy - 13, 30, bai)
        ' The scratch bitmap and its Graphics are made for each call and disposed here, after
        ' DrawImage has copied their pixels.
        g5.Dispose()
        img5.Dispose()
    End Sub
    ''' <summary>
    ''' Same brace stamp as kakko but drawn onto the main page through g, so the result appears in
    ''' PictureBox1 and in print. The 30x60 source is again scaled to height bai, with its corner at
    ''' (xx-10, yy-13).
    ''' </summary>
    Public Sub gkakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        Dim img5 As Bitmap = New Bitmap(30, 60)
        Dim g5 As Graphics = Graphics.FromImage(img5)
        g5.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g5.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(img5, xx - 10, yy - 13, 30, bai)
        g5.Dispose()
        img5.Dispose()
    End Sub


    '問題行の表示
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer) '式を書く 
        ' Lays out st on the main page starting at (xx, yy). Each pass of the z loop looks only at
        ' the first character of st. It draws that character or the construct it opens, advances
        ' the pen offset w and the width count i, and then drops that first character at the
        ' bottom of the loop. The loop bound is st's starting length, fixed when the For begins.
        ' Constructs that swallow several characters in one pass therefore append spaces so later
        ' Remove calls never run out of text, and those spaces are then laid out as blanks.
        Dim w, i, j, k, L, m, n, o, p, q As Integer
        Dim st1, st2, stn, stnn, stt As String
        ' Scratch image for stretched glyphs. Brackets and the tall radical are drawn here at
        ' normal size and then scaled onto the page at 50x200 or 50x180, roughly double height.
        Dim img5 As Bitmap = New Bitmap(50, 100)
        Dim g5 As Graphics = Graphics.FromImage(img5)
        ' While txs1 is set, plain denominator characters drop 4 px. txs2 requests an overline
        ' after the next plain character or fraction.
        Dim txs1 As Boolean = False, txs2 As Boolean = False

        Dim dy As Integer
        Dim ww1, ww2, ww3, ww4, stw As Integer
        ' Lines are 40 px apart. Adding 12 to yy leaves room above the first line for fraction
        ' numerators and raised exponents, which are drawn at yy-12.
        dy = 40
        yy = 12 + yy
        ' w is the pen offset in pixels from xx. i counts width units, 1 per half-width and 2 per
        ' full-width character. Both reset to 0 at every wrap.
        w = 0
        i = 0
        For z = 1 To st.Length

            ' These two markers draw nothing. They only switch txs1 on or off and jump to the wrap
            ' check, while still using up one pass of the loop.
            If Microsoft.VisualBasic.Left(st, 1) = "Þ" Then txs1 = True : GoTo 5000
            If Microsoft.VisualBasic.Left(st, 1) = "Ý" Then txs1 = False : GoTo 5000
            ' Letter branch: the italic fonttype3 is drawn 4 px higher than upright text. m and w
            ' advance 22 px and other letters 15 px, each counting one width unit.
            If Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, z) < "{" Then
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype3, Brushes.Black, xx + w, yy - 6 + 2)
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    w = w + 22
                Else
                    w = w + 15
                End If
                i = i + 1
                GoTo 5000
            Else
                ' '~' and '¡' are drawn as the small digits 3 and 4 in fonttype2 at the line top,
                ' where the smaller face sits like an exponent; each advances 12 px.
                If Microsoft.VisualBasic.Left(st, 1) = "~" Then
                    g.DrawString("3", fonttype2, Brushes.Black, xx + w + 3, yy)
                    w = w + 12
                    i = i + 1
                    GoTo 5000
                Else
                    If Microsoft.VisualBasic.Left(st, 1) = "¡" Then
                        g.DrawString("4", fonttype2, Brushes.Black, xx + w + 3, yy)
                        w = w + 12
                        i = i + 1
                        GoTo 5000
                    Else
                        ' Stretched parentheses. The scratch image is refilled white, which wipes
                        ' the previous glyph, and the bracket is drawn into it. It is then scaled
                        ' to twice its height and placed 12 px above the line, tall enough to
                        ' reach from a raised numerator at yy-12 to a lowered denominator at
                        ' yy+11.
                        If Microsoft.VisualBasic.Left(st, 1) = "Í" Then
                            g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            g5.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                            g.DrawImage(img5, xx + w + 5, yy - 12, 50, 200)
                            w = w + 11
                            i = i + 1
                            GoTo 5000
                        Else
                            ' The closing bracket is drawn 3 px further right inside the scratch
                            ' image than the opening one, is placed 2 px further left on the page,
                            ' and advances 12 px (14 - 5 + 3) rather than 11.
                            If Microsoft.VisualBasic.Left(st, 1) = "Ì" Then
                                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                g5.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                                g.DrawImage(img5, xx + w + 3, yy - 12, 50, 200)
                                w = w + 14 - 5 + 3
                                i = i + 1
                                GoTo 5000
                            Else
                                ' Braces use the same scaled-glyph method as the parentheses
                                ' above, with the same offsets and advances.
                                If Microsoft.VisualBasic.Left(st, 1) = "Ú" Then
                                    g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    g5.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                                    g.DrawImage(img5, xx + w + 5, yy - 12, 50, 200)
                                    w = w + 11
                                    i = i + 1
                                    GoTo 5000
                                Else
                                    If Microsoft.VisualBasic.Left(st, 1) = "Ù" Then
                                        g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        g5.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                                        g.DrawImage(img5, xx + w + 3, yy - 12, 50, 200)
                                        w = w + 14 - 5 + 3
                                        i = i + 1
                                        GoTo 5000
                                    Else
                                        ' & body & draws a radical over a short expression. The
                                        ' opening '&' is dropped, L finds the closing one and stt
                                        ' takes the body. st is then cut back so it starts at the
                                        ' closing '&', which the Remove at the loop end consumes.
                                        ' The 3 spaces plus body-length-plus-2 spaces make up for
                                        ' the characters taken in this single pass. Without a
                                        ' closing '&', L is -1 and Left throws.
                                        If Microsoft.VisualBasic.Left(st, 1) = "&" Then
                                            st = st.Remove(0, 1) + "   "
                                            L = st.IndexOf("&")
                                            stt = Microsoft.VisualBasic.Left(st, L)
                                            stnn = ""
                                            For ll = 1 To stt.Length + 2
                                                stnn = stnn + " "
                                            Next
                                            st = st.Remove(0, L) + stnn
                                            ' The radical sign advances 19 px, and the body then
                                            ' moves w itself, so the overline below is measured
                                            ' back from the final w.
                                            g.DrawString("√", fonttype1, Brushes.Black, xx + w + 3, yy)
                                            w = w + 19
                                            i = i + 1
                                            stn = stt
                                            ' Body characters use their own spacing. Letters take
                                            ' 18 px. '^' becomes a small 2 of 10 px. Characters
                                            ' from the apostrophe through '9' (digits, brackets, +
                                            ' - , . /) take 15 px, and anything else takes 23 px.
                                            ' Upright characters sit 1 px lower than plain line
                                            ' text, under the sign.
                                            For x = 1 To stt.Length
                                                If Microsoft.VisualBasic.Left(stn, 1) >= "a" And Microsoft.VisualBasic.Left(stn, z) < "{" Then
                                                    g.DrawString(Microsoft.VisualBasic.Left(stn, 1), fonttype3, Brushes.Black, xx + w, yy - 6 + 3)
                                                    If Microsoft.VisualBasic.Left(stn, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                                                        w = w + 18
                                                    Else
                                                        w = w + 18
                                                    End If
                                                    i = i + 1
                                                Else
                                                    If Microsoft.VisualBasic.Left(stn, 1) = "^" Then
                                                        g.DrawString("2", fonttype2, Brushes.Black, xx + w, yy)
                                                        w = w + 10
                                                        i = i + 1
                                                    Else
                                                        If Microsoft.VisualBasic.Left(stn, 1) >= "'" And Microsoft.VisualBasic.Left(stn, 1) < ":" Then
                                                            g.DrawString(Microsoft.VisualBasic.Left(stn, 1), fonttype1, Brushes.Black, xx + w, yy - 6 + 7)
                                                            w = w + 15
                                                            i = i + 1
                                                        Else
                                                            g.DrawString(Microsoft.VisualBasic.Left(stn, 1), fonttype1, Brushes.Black, xx + w, yy - 6 + 7)
                                                            w = w + 23
                                                            i = i + 1
                                                        End If
                                                    End If
                                                End If
                                                stn = stn.Remove(0, 1)
                                            Next
                                            ' The overline starts 16 px per body character back
                                            ' from the end, plus 10, and ends 5 px past the end, 1
                                            ' px below the line top. For body "2x" after a sign at
                                            ' w0, w ends at w0+19+15+18 = w0+52, and the line runs
                                            ' from xx+w0+30 to xx+w0+57.
                                            g.DrawLine(pen1b, xx + w - stt.Length * 16 + 10, yy + 1, xx + w + 5, yy + 1)
                                            GoTo 5000
                                        End If
                                        ' @ body @ draws the body as a single string, with no
                                        ' per-character handling, and assumes 16 px and one width
                                        ' unit per character. The same cut-and-pad steps as the
                                        ' radical keep the loop supplied; a missing closing '@'
                                        ' makes Left throw.
                                        If Microsoft.VisualBasic.Left(st, 1) = "@" Then
                                            st = st.Remove(0, 1) + "   "
                                            L = st.IndexOf("@")
                                            stt = Microsoft.VisualBasic.Left(st, L)
                                            stnn = ""
                                            For ll = 1 To stt.Length + 2
                                                stnn = stnn + " "
                                            Next
                                            st = st.Remove(0, L) + stnn
                                            g.DrawString(stt, fonttype1, Brushes.Black, xx + w + 3, yy)
                                            w = w + stt.Length * 16
                                            i = i + stt.Length
                                            GoTo 5000
                                        Else
                                            ' ¢ body ¢ draws the same plain run as '@' and then an
                                            ' upper half-ellipse arc, 24x10 from 185° to 355°,
                                            ' over the middle of the text. For a two-character
                                            ' body at w0, w becomes w0+32 and the arc box starts
                                            ' at xx+w0+8. Its centre is therefore near w0+20, the
                                            ' middle of text drawn from w0+3.
                                            If Microsoft.VisualBasic.Left(st, 1) = "¢" Then
                                                st = st.Remove(0, 1) + "   "
                                                L = st.IndexOf("¢")
                                                stt = Microsoft.VisualBasic.Left(st, L)
                                                stnn = ""
                                                For ll = 1 To stt.Length + 2
                                                    stnn = stnn + " "
                                                Next
                                                st = st.Remove(0, L) + stnn
                                                g.DrawString(stt, fonttype1, Brushes.Black, xx + w + 3, yy)
                                                w = w + stt.Length * 16
                                                i = i + stt.Length
                                                g.DrawArc(pen1b, xx + w - stt.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                                GoTo 5000
                                            Else
                                                ' Stacked plus over minus, 10 px apart, advancing 17
                                                ' px. This case and the three exponent cases below
                                                ' have no jump; they fall out of the If chain
                                                ' straight to the wrap check, skipping the overline
                                                ' step at 7000.
                                                If Microsoft.VisualBasic.Left(st, 1) = "Æ" Then
                                                    g.DrawString("+", fonttype1, Brushes.Black, xx + w + 3, yy - 2)
                                                    g.DrawString("-", fonttype1, Brushes.Black, xx + w + 3, yy + 8)
                                                    w = w + 17
                                                    i = i + 1
                                                Else
                                                    ' '^' gives a small 2 at the line top. 'Ò' and 'Ó'
                                                    ' give a small 2 and 3 raised another 12 px, level
                                                    ' with a fraction numerator. Each advances 12 px.
                                                    If Microsoft.VisualBasic.Left(st, 1) = "^" Then
                                                        g.DrawString("2", fonttype2, Brushes.Black, xx + w + 3, yy)
                                                        w = w + 12
                                                        i = i + 1
                                                    Else
                                                        If Microsoft.VisualBasic.Left(st, 1) = "Ò" Then
                                                            g.DrawString("2", fonttype2, Brushes.Black, xx + w + 3, yy - 12)
                                                            w = w + 12
                                                            i = i + 1
                                                        Else
                                                            If Microsoft.VisualBasic.Left(st, 1) = "Ó" Then
                                                                g.DrawString("3", fonttype2, Brushes.Black, xx + w + 3, yy - 12)
                                                                w = w + 12
                                                                i = i + 1
                                                            Else
                                                                ' ¶ draws a tall radical. The sign is scaled from
                                                                ' the scratch image to 50x180, and a white 8x12
                                                                ' patch then blanks part of its top. txs2 and the
                                                                ' start point j hand the overline to the 7000 step,
                                                                ' which draws it once the next plain character or
                                                                ' fraction has been placed.
                                                                If Microsoft.VisualBasic.Left(st, 1) = "¶" Then
                                                                    g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                                                    g5.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                                                                    g.DrawImage(img5, xx + w + 5, yy - 12, 50, 180)
                                                                    g.FillRectangle(Brushes.White, xx + w + 17, yy - 12, 8, 12)
                                                                    w = w + 13
                                                                    i = i + 1
                                                                    txs2 = True : j = xx + w + 3
                                                                Else
                                                                    ' #num/den# draws a stacked fraction. st1 takes the
                                                                    ' text up to '/' and st2 the text up to the closing
                                                                    ' '#'. st is left starting at that '#', so the
                                                                    ' loop-end Remove consumes it. The spaces added at
                                                                    ' each cut stand in for the characters removed here.
                                                                    ' A missing '/' or '#' gives L = -1, and Left
                                                                    ' throws.
                                                                    If Microsoft.VisualBasic.Left(st, 1) = "#" Then
                                                                        st = st.Remove(0, 1) + "  "
                                                                        L = st.IndexOf("/")
                                                                        st1 = Microsoft.VisualBasic.Left(st, L)
                                                                        st = st.Remove(0, L + 1) + "                   　  "
                                                                        L = st.IndexOf("#")
                                                                        st2 = Microsoft.VisualBasic.Left(st, L)
                                                                        st = st.Remove(0, L) + "                    　 "
                                                                        w = w + 2
                                                                        ' Two shortcuts that draw no bar. A numerator of
                                                                        ' exactly "0" prints a single 0. A denominator of
                                                                        ' exactly "1" prints the numerator inline at 15 px
                                                                        ' per character. Both go to the overline step.
                                                                        If st1 = "0" Then
                                                                            g.DrawString("0", fonttype1, Brushes.Black, xx + w, yy)
                                                                            w = w + 15
                                                                            i = i + 1
                                                                            GoTo 7000
                                                                        End If
                                                                        If st2 = "1" Then
                                                                            g.DrawString(st1, fonttype1, Brushes.Black, xx + w, yy)
                                                                            w = w + st1.Length * 15
                                                                            i = i + st1.ToString().Length
                                                                            GoTo 7000
                                                                        End If
                                                                        ' Shorter numerator: it is shifted right by ww1,
                                                                        ' which is 7 px (half a 14 px character) per
                                                                        ' character of difference, to centre it over the
                                                                        ' denominator.
                                                                        If st1.ToString().Length < st2.ToString().Length Then
                                                                            ww1 = (st2.ToString().Length - st1.ToString().Length) * 7
                                                                            ww2 = xx + w + 5
                                                                            L = 0
                                                                            m = 0
                                                                            n = 0
                                                                            q = 0
                                                                            p = 0
                                                                            ' Numerator characters are drawn 12 px above the
                                                                            ' line top. A radical records in ww3 where its
                                                                            ' overline starts and in ww4 how many characters it
                                                                            ' covers, from the sign to the end of st1. After
                                                                            ' that, ± and plain characters advance ww2 by 14 px
                                                                            ' and the small 2 by 10 px.
                                                                            For z1 = 0 To st1.Length - 1
                                                                                If st1.Substring(z1, 1) = "√" Then
                                                                                    g.DrawString("√", fonttype1, Brushes.Black, ww2 + ww1, yy - 12)
                                                                                    m = ww2 + 15 + 5
                                                                                    ww2 = ww2 + 15 + 2
                                                                                    L = 6
                                                                                    q = 2
                                                                                    ww3 = ww2
                                                                                    ww4 = st1.Length - st1.IndexOf("√")
                                                                                Else
                                                                                    If st1.Substring(z1, 1) = "Æ" Then
                                                                                        g.DrawString("+", fonttype1, Brushes.Black, ww2 + ww1, yy - 14)
                                                                                        g.DrawString("-", fonttype1, Brushes.Black, ww2 + ww1, yy - 4)
                                                                                        ww2 = ww2 + 14
                                                                                    Else
                                                                                        If st1.Substring(z1, 1) = "^" Then
                                                                                            g.DrawString("2", fonttype2, Brushes.Black, ww2 + ww1 + 4, yy - 12)
                                                                                            ww2 = ww2 + 10
                                                                                        Else
                                                                                            If st1.Substring(z1, 1) >= "a" And st1.Substring(z1, 1) <= "z" Then
                                                                                                g.DrawString(st1.Substring(z1, 1), fonttype3, Brushes.Black, ww2 + ww1, yy - 12 - 5 + 2)
                                                                                            Else
                                                                                                g.DrawString(st1.Substring(z1, 1), fonttype1, Brushes.Black, ww2 + ww1, yy - 12)
                                                                                            End If
                                                                                            ww2 = ww2 + 14
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                                If L = 6 Then
                                                                                    If st1.Substring(z1, 1) = "+" Or st1.Substring(z1, 1) = "-" Then
                                                                                        p = ww2 + 5 - 14
                                                                                    End If
                                                                                End If
                                                                            Next
                                                                            If st1.IndexOf("√") >= 0 Then
                                                                                ' Radical overline in the numerator: it starts just
                                                                                ' after the sign and is 15 px per covered character
                                                                                ' minus 7 long. For st1 "√3", ww4 is 2 and the line
                                                                                ' is 23 px long.
                                                                                g.DrawLine(pen1b, ww3 + ww1, yy - 11, ww3 + ww1 + 15 * ww4 - 7, yy - 11)
                                                                            End If
                                                                            ' Denominator characters are spaced 15 px apart,
                                                                            ' starting 5 px right of w, with their tops 11 px
                                                                            ' below the line top (23 - 12). Italic letters sit 3
                                                                            ' px higher and the small 2 sits 2 px lower.
                                                                            For z2 = 0 To st2.Length - 1
                                                                                If st2.Substring(z2, 1) >= "a" And st2.Substring(z2, 1) <= "z" Then
                                                                                    g.DrawString(st2.Substring(z2, 1), fonttype3, Brushes.Black, xx + w + 5 + 15 * z2, 23 + yy - 12 - 5 + 2)
                                                                                Else
                                                                                    If st2.Substring(z2, 1) = "^" Then
                                                                                        g.DrawString("2", fonttype2, Brushes.Black, xx + w + 5 + 15 * z2, 23 + yy - 12 + 2)
                                                                                    Else
                                                                                        ' 'ß' and 'á' put a radical into the denominator
                                                                                        ' with a 10 px or 25 px overline. They also set
                                                                                        ' txs1, so the plain denominator characters after
                                                                                        ' them drop 4 px under that line. txs1 stays set for
                                                                                        ' the rest of the call unless a 'Ý' marker clears
                                                                                        ' it.
                                                                                        If st2.Substring(z2, 1) = "ß" Then
                                                                                            g.DrawString("√", fonttype1, Brushes.Black, xx + w + 5 + 15 * z2, 23 + yy - 8)
                                                                                            txs1 = True
                                                                                            g.DrawLine(pen1b, xx + w + 15 + 15 * (z2 + 1), 25 + yy - 9, xx + w + 15 + 15 * (z2 + 1) + 10, 25 + yy - 9)
                                                                                        Else
                                                                                            If st2.Substring(z2, 1) = "á" Then
                                                                                                g.DrawString("√", fonttype1, Brushes.Black, xx + w + 5 + 15 * z2, 23 + yy - 8)
                                                                                                txs1 = True
                                                                                                g.DrawLine(pen1b, xx + w + 15 + 15 * (z2 + 1), 25 + yy - 9, xx + w + 15 + 15 * (z2 + 1) + 25, 25 + yy - 9)
                                                                                            Else
                                                                                                If Not txs1 Then
                                                                                                    g.DrawString(st2.Substring(z2, 1), fonttype1, Brushes.Black, xx + w + 5 + 15 * z2, 23 + yy - 12)
                                                                                                    g.DrawString(st2.Substring(z2, 1), fonttype1, Brushes.Black, xx + w + 5 + 15 * z2, 23 + yy - 12)
                                                                                                Else
                                                                                                    g.DrawString(st2.Substring(z2, 1), fonttype1, Brushes.Black, xx + w + 5 + 15 * z2, 23 + yy - 8)
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                            Next
                                                                            ' Bar length and advance come from the denominator:
                                                                            ' k = 13 px per character + 5. For "#1/2x#", k is
                                                                            ' 31, the bar runs from xx+w+5 to xx+w+44 at 13 px
                                                                            ' below the line top, w grows by 43 beyond the 2
                                                                            ' already added, and i grows by 3.
                                                                            k = st2.ToString().Length * 13 + 5
                                                                            g.DrawLine(pen1b, xx + w + 5, 25 + yy - 12, xx + w + k + 13, 25 + yy - 12)
                                                                            w = w + k + 7 + 5
                                                                            i = i + st2.ToString().Length + 1
                                                                            GoTo 7000
                                                                        Else 'st1 >= st2
                                                                            ' Numerator at least as long as the denominator: now
                                                                            ' the denominator is shifted right by ww1, and the
                                                                            ' numerator starts at the left edge of the fraction.
                                                                            ww1 = (st1.ToString().Length - st2.ToString().Length) * 7
                                                                            ww2 = xx + w + 5
                                                                            L = 0
                                                                            m = 0
                                                                            n = 0
                                                                            q = 0
                                                                            p = 0
                                                                            ' A radical in this numerator sets n to where its
                                                                            ' overline begins. It also sets L to 6 extra pixels
                                                                            ' for the bar and the advance, and q to a 2 px extra
                                                                            ' shift for the denominator.
                                                                            For z1 = 0 To st1.Length - 1
                                                                                If st1.Substring(z1, 1) = "√" Then
                                                                                    g.DrawString("√", fonttype1, Brushes.Black, ww2, yy - 12)
                                                                                    n = ww2 + 15 + 5
                                                                                    ww2 = ww2 + 15 + 2
                                                                                    L = 6
                                                                                    q = 2
                                                                                Else
                                                                                    If st1.Substring(z1, 1) = "Æ" Then
                                                                                        g.DrawString("+", fonttype1, Brushes.Black, ww2, yy - 14)
                                                                                        g.DrawString("-", fonttype1, Brushes.Black, ww2, yy - 4)
                                                                                        ww2 = ww2 + 14
                                                                                    Else
                                                                                        If st1.Substring(z1, 1) = "^" Then
                                                                                            g.DrawString("2", fonttype2, Brushes.Black, ww2 + 4, yy - 12)
                                                                                            ww2 = ww2 + 10
                                                                                        Else
                                                                                            If st1.Substring(z1, 1) >= "a" And st1.Substring(z1, 1) <= "z" Then
                                                                                                g.DrawString(st1.Substring(z1, 1), fonttype3, Brushes.Black, ww2, yy - 12 - 5)
                                                                                            Else
                                                                                                g.DrawString(st1.Substring(z1, 1), fonttype1, Brushes.Black, ww2, yy - 12)
                                                                                            End If
                                                                                            ww2 = ww2 + 14
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                                ' Each '+' or '-' met after a radical moves p to a
                                                                                ' point derived from that sign's position, so p ends
                                                                                ' at the last such sign. With no such sign, p stays
                                                                                ' 0.
                                                                                If L = 6 Then
                                                                                    If st1.Substring(z1, 1) = "+" Or st1.Substring(z1, 1) = "-" Then
                                                                                        p = ww2 + 5 - 14
                                                                                    End If
                                                                                End If
                                                                            Next
                                                                            ' The overline ends at p when a sign was seen and at
                                                                            ' o, the numerator's end, otherwise. For "√2+1"
                                                                            ' starting at S, n is S+20, p is S+36 and o is S+64,
                                                                            ' so the line spans S+20 to S+36 and covers only the
                                                                            ' 2.
                                                                            If L = 6 Then
                                                                                o = ww2 + 5
                                                                                If o > p And p > 0 Then
                                                                                    g.DrawLine(pen1b, n, yy - 11, p, yy - 11)
                                                                                Else
                                                                                    g.DrawLine(pen1b, n, yy - 11, o, yy - 11)
                                                                                End If
                                                                            End If
                                                                            For z2 = 0 To st2.Length - 1
                                                                                If st2.Substring(z2, 1) >= "a" And st2.Substring(z2, 1) <= "z" Then
                                                                                    g.DrawString(st2.Substring(z2, 1), fonttype3, Brushes.Black, xx + w + ww1 + q + 5 + 15 * z2, 23 + yy - 12 - 5 + 0)
                                                                                Else
                                                                                    If st2.Substring(z2, 1) = "^" Then
                                                                                        g.DrawString("2", fonttype2, Brushes.Black, xx + w + ww1 + q + 5 + 15 * z2, 23 + yy - 12 + 2)
                                                                                    Else
                                                                                        If st2.Substring(z2, 1) = "ß" Then
                                                                                            g.DrawString("√", fonttype1, Brushes.Black, xx + w + ww1 + q + 5 + 15 * z2, 23 + yy - 8)
                                                                                            txs1 = True
                                                                                            g.DrawLine(pen1b, xx + w + 15 + ww1 + q + 15 * (z2 + 1), 25 + yy - 9, xx + w + 15 + ww1 + q + 15 * (z2 + 1) + 10, 25 + yy - 9)
                                                                                        Else
                                                                                            If st2.Substring(z2, 1) = "á" Then
                                                                                                g.DrawString("√", fonttype1, Brushes.Black, xx + w + ww1 + q + 5 + 15 * z2, 23 + yy - 8)
                                                                                                txs1 = True
                                                                                                g.DrawLine(pen1b, xx + w + 15 + ww1 + q + 15 * (z2 + 1), 25 + yy - 9, xx + w + 15 + ww1 + q + 15 * (z2 + 1) + 25, 25 + yy - 9)
                                                                                            Else
                                                                                                If Not txs1 Then
                                                                                                    g.DrawString(st2.Substring(z2, 1), fonttype1, Brushes.Black, xx + w + ww1 + q + 5 + 15 * z2, 23 + yy - 12)
                                                                                                Else
                                                                                                    g.DrawString(st2.Substring(z2, 1), fonttype1, Brushes.Black, xx + w + ww1 + q + 5 + 15 * z2, 23 + yy - 8)
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                            Next
                                                                            ' The bar follows the numerator: k = 14 px per
                                                                            ' character + 5, widened by L when a radical is
                                                                            ' present. For "#12/5#", ww1 = 7 shifts the 5, k =
                                                                            ' 33, the bar spans xx+w+5 to xx+w+40, and w grows
                                                                            ' by 40.
                                                                            k = st1.ToString().Length * 14 + 5
                                                                            g.DrawLine(pen1b, xx + w + 5, 25 + yy - 12, xx + w + k + 7 + L, 25 + yy - 12)
                                                                            w = w + k + 7 + 5 + L - 5
                                                                            i = i + st1.ToString().Length + 1
                                                                            GoTo 7000
                                                                        End If
                                                                    Else
                                                                        ' Any other character is drawn upright at the line
                                                                        ' top. Half-width characters, by the LenB test,
                                                                        ' advance 14 px and one unit. Full-width ones
                                                                        ' advance 28 px and two units, except the degree
                                                                        ' sign, which is two bytes in Shift_JIS but advances
                                                                        ' only 12 px.
                                                                        g.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype1, Brushes.Black, xx + w, yy)
                                                                        If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                                                                            w = w + 14
                                                                            i = i + 1
                                                                        Else
                                                                            If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                                                                                w = w + 12
                                                                            Else
                                                                                w = w + 28
                                                                            End If
                                                                            i = i + 2
                                                                        End If
                                                                    End If
7000:
                                                                    ' Reached only after a plain character or a
                                                                    ' fraction. Draws the overline requested by an
                                                                    ' earlier '¶', from j to the current pen end at
                                                                    ' yy-12, then clears the request so it is drawn
                                                                    ' once.
                                                                    If txs2 Then g.DrawLine(pen1b, j, yy - 12, w + xx, yy - 12) : txs2 = False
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
5000:
            ' Wrap test, run after each pass: su limits a line to 2*su units or 27*su pixels. With
            ' su = 21, a line breaks at 42 units or past 567 px. The check follows the drawing, so
            ' a line can run over by the width of its last construct.
            If i >= su * 2 Or w > 27 * su Then
                ' If the character after the current one is a full-width or half-width period or
                ' comma, it is drawn at the end of the old line, so no line starts with it. The
                ' added space keeps st long enough for the fixed loop. This Remove and the one at
                ' the loop end drop both characters.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + w, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                stw = w
                i = 0
                yy = yy + dy
                w = 0
            End If
            ' Drops the character handled in this pass. Constructs that used more characters have
            ' already trimmed st, so here it removes their closing marker.
            st = st.Remove(0, 1)
        Next z
        ' Only the scratch image is disposed. g and img belong to the form and stay alive for
        ' later calls and for the picture box.
        g5.Dispose()
        img5.Dispose()
    End Sub
    '問題行の表示-----------------------------------------------------------
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer) '式を書く
        ' Follows the same markup rules, spacing and wrapping as gyou2, but every glyph goes
        ' through g3 onto the 300x600 img3, and the overline step is labelled 6000. A change to
        ' the markup in either routine has to be repeated in the other for both to draw the same
        ' text.
        Dim w, i, j, k, L, m, n, o, p, q As Integer
        Dim st1, st2, stn, stnn, stt As String
        ' The scratch image and the two flags are local, so no txs1 or pending-overline state
        ' carries from one call to the next.
        Dim img5 As Bitmap = New Bitmap(50, 100)
        Dim g5 As Graphics = Graphics.FromImage(img5)
        Dim txs1 As Boolean = False, txs2 As Boolean = False

        Dim dy As Integer
        Dim ww1, ww2, ww3, ww4, stw As Integer
        ' Same 40 px line pitch and 12 px head room as gyou2. On the 600 px high img3, a call
        ' starting at yy = 0 has its fifteenth line at 12 + 14*40 = 572.
        dy = 40
        yy = 12 + yy
        w = 0
        i = 0
        For z = 1 To st.Length

            ' txs1 toggles, consuming one pass each and drawing nothing.
            If Microsoft.VisualBasic.Left(st, 1) = "Þ" Then txs1 = True : GoTo 5000
            If Microsoft.VisualBasic.Left(st, 1) = "Ý" Then txs1 = False : GoTo 5000
            ' Italic letters on img3: m and w take 22 px, the rest 15 px, all raised 4 px.
            If Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, z) < "{" Then
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype3, Brushes.Black, xx + w, yy - 6 + 2)
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    w = w + 22
                Else
                    w = w + 15
                End If
                i = i + 1
                GoTo 5000
            Else
                ' Small exponent 3 and 4, each 12 px wide, at the line top.
                If Microsoft.VisualBasic.Left(st, 1) = "~" Then
                    g3.DrawString("3", fonttype2, Brushes.Black, xx + w + 3, yy)
                    w = w + 12
                    i = i + 1
                    GoTo 5000
                Else
                    If Microsoft.VisualBasic.Left(st, 1) = "¡" Then
                        g3.DrawString("4", fonttype2, Brushes.Black, xx + w + 3, yy)
                        w = w + 12
                        i = i + 1
                        GoTo 5000
                    Else
                        ' Double-height parentheses and braces, made by scaling a glyph from the
                        ' refreshed white scratch image, placed 12 px above the line top.
                        If Microsoft.VisualBasic.Left(st, 1) = "Í" Then
                            g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            g5.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                            g3.DrawImage(img5, xx + w + 5, yy - 12, 50, 200)
                            w = w + 11
                            i = i + 1
                            GoTo 5000
                        Else
                            If Microsoft.VisualBasic.Left(st, 1) = "Ì" Then
                                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                g5.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                                g3.DrawImage(img5, xx + w + 3, yy - 12, 50, 200)
                                w = w + 14 - 5 + 3
                                i = i + 1
                                GoTo 5000
                            Else
                                If Microsoft.VisualBasic.Left(st, 1) = "Ú" Then
                                    g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    g5.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                                    g3.DrawImage(img5, xx + w + 5, yy - 12, 50, 200)
                                    w = w + 11
                                    i = i + 1
                                    GoTo 5000
                                Else
                                    If Microsoft.VisualBasic.Left(st, 1) = "Ù" Then
                                        g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        g5.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                                        g3.DrawImage(img5, xx + w + 3, yy - 12, 50, 200)
                                        w = w + 14 - 5 + 3
                                        i = i + 1
                                        GoTo 5000
                                    Else
                                        ' Radical with its body between '&' markers. The cut
                                        ' leaves st at the closing '&', and the padding spaces
                                        ' make up for the body. For body "ab" at w0, w ends at
                                        ' w0+55, and the overline runs from xx+w0+33 to xx+w0+60.
                                        If Microsoft.VisualBasic.Left(st, 1) = "&" Then
                                            st = st.Remove(0, 1) + "   "
                                            L = st.IndexOf("&")
                                            stt = Microsoft.VisualBasic.Left(st, L)
                                            stnn = ""
                                            For ll = 1 To stt.Length + 2
                                                stnn = stnn + " "
                                            Next
                                            st = st.Remove(0, L) + stnn
                                            g3.DrawString("√", fonttype1, Brushes.Black, xx + w + 3, yy)
                                            w = w + 19
                                            i = i + 1
                                            stn = stt
                                            ' Per-character body spacing matches gyou2: 18 px for
                                            ' letters, 10 for the small 2, 15 for the
                                            ' apostrophe-to-'9' range and 23 otherwise, with one
                                            ' unit each.
                                            For x = 1 To stt.Length
                                                If Microsoft.VisualBasic.Left(stn, 1) >= "a" And Microsoft.VisualBasic.Left(stn, z) < "{" Then
                                                    g3.DrawString(Microsoft.VisualBasic.Left(stn, 1), fonttype3, Brushes.Black, xx + w, yy - 6 + 3)
                                                    If Microsoft.VisualBasic.Left(stn, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                                                        w = w + 18
                                                    Else
                                                        w = w + 18
                                                    End If
                                                    i = i + 1
                                                Else
                                                    If Microsoft.VisualBasic.Left(stn, 1) = "^" Then
                                                        g3.DrawString("2", fonttype2, Brushes.Black, xx + w, yy)
                                                        w = w + 10
                                                        i = i + 1
                                                    Else
                                                        If Microsoft.VisualBasic.Left(stn, 1) >= "'" And Microsoft.VisualBasic.Left(stn, 1) < ":" Then
                                                            g3.DrawString(Microsoft.VisualBasic.Left(stn, 1), fonttype1, Brushes.Black, xx + w, yy - 6 + 7)
                                                            w = w + 15
                                                            i = i + 1
                                                        Else
                                                            g3.DrawString(Microsoft.VisualBasic.Left(stn, 1), fonttype1, Brushes.Black, xx + w, yy - 6 + 7)
                                                            w = w + 23
                                                            i = i + 1
                                                        End If
                                                    End If
                                                End If
                                                stn = stn.Remove(0, 1)
                                            Next
                                            g3.DrawLine(pen1b, xx + w - stt.Length * 16 + 10, yy + 1, xx + w + 5, yy + 1)
                                            GoTo 5000
                                        End If
                                        ' Plain run between '@' markers, drawn as one string at 16
                                        ' px per character.
                                        If Microsoft.VisualBasic.Left(st, 1) = "@" Then
                                            st = st.Remove(0, 1) + "   "
                                            L = st.IndexOf("@")
                                            stt = Microsoft.VisualBasic.Left(st, L)
                                            stnn = ""
                                            For ll = 1 To stt.Length + 2
                                                stnn = stnn + " "
                                            Next
                                            st = st.Remove(0, L) + stnn
                                            g3.DrawString(stt, fonttype1, Brushes.Black, xx + w + 3, yy)
                                            w = w + stt.Length * 16
                                            i = i + stt.Length
                                            GoTo 5000
                                        Else
                                            ' Run between '¢' markers with a half-ellipse arc over
                                            ' it. For a three-character body at w0, w becomes
                                            ' w0+48 and the arc box starts at xx+w0+16, so its
                                            ' centre at about w0+28 sits over the middle of the
                                            ' text.
                                            If Microsoft.VisualBasic.Left(st, 1) = "¢" Then
                                                st = st.Remove(0, 1) + "   "
                                                L = st.IndexOf("¢")
                                                stt = Microsoft.VisualBasic.Left(st, L)
                                                stnn = ""
                                                For ll = 1 To stt.Length + 2
                                                    stnn = stnn + " "
                                                Next
                                                st = st.Remove(0, L) + stnn
                                                g3.DrawString(stt, fonttype1, Brushes.Black, xx + w + 3, yy)
                                                w = w + stt.Length * 16
                                                i = i + stt.Length
                                                g3.DrawArc(pen1b, xx + w - stt.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                                GoTo 5000
                                            Else
                                                ' Stacked ± with a 17 px advance. It falls to the
                                                ' wrap check without reaching the 6000 overline
                                                ' step.
                                                If Microsoft.VisualBasic.Left(st, 1) = "Æ" Then
                                                    g3.DrawString("+", fonttype1, Brushes.Black, xx + w + 3, yy - 2)
                                                    g3.DrawString("-", fonttype1, Brushes.Black, xx + w + 3, yy + 8)
                                                    w = w + 17
                                                    i = i + 1
                                                Else
                                                    ' Exponent 2 at the line top for '^'. 'Ò' and 'Ó'
                                                    ' are raised to numerator height.
                                                    If Microsoft.VisualBasic.Left(st, 1) = "^" Then
                                                        g3.DrawString("2", fonttype2, Brushes.Black, xx + w + 3, yy)
                                                        w = w + 12
                                                        i = i + 1
                                                    Else
                                                        If Microsoft.VisualBasic.Left(st, 1) = "Ò" Then
                                                            g3.DrawString("2", fonttype2, Brushes.Black, xx + w + 3, yy - 12)
                                                            w = w + 12
                                                            i = i + 1
                                                        Else
                                                            If Microsoft.VisualBasic.Left(st, 1) = "Ó" Then
                                                                g3.DrawString("3", fonttype2, Brushes.Black, xx + w + 3, yy - 12)
                                                                w = w + 12
                                                                i = i + 1
                                                            Else
                                                                ' Tall radical. The overline is deferred through
                                                                ' txs2 and j until the next plain character or
                                                                ' fraction reaches label 6000.
                                                                If Microsoft.VisualBasic.Left(st, 1) = "¶" Then
                                                                    g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                                                    g5.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                                                                    g3.DrawImage(img5, xx + w + 5, yy - 12, 50, 180)
                                                                    g3.FillRectangle(Brushes.White, xx + w + 17, yy - 12, 8, 12)
                                                                    w = w + 13
                                                                    i = i + 1
                                                                    txs2 = True : j = xx + w + 3
                                                                Else
                                                                    ' Stacked fraction: numerator before '/',
                                                                    ' denominator before the closing '#'. Both cuts pad
                                                                    ' st with spaces so the fixed-count loop still has
                                                                    ' characters to remove.
                                                                    If Microsoft.VisualBasic.Left(st, 1) = "#" Then
                                                                        st = st.Remove(0, 1) + "  "
                                                                        L = st.IndexOf("/")
                                                                        st1 = Microsoft.VisualBasic.Left(st, L)
                                                                        st = st.Remove(0, L + 1) + "                   　  "
                                                                        L = st.IndexOf("#")
                                                                        st2 = Microsoft.VisualBasic.Left(st, L)
                                                                        st = st.Remove(0, L) + "                    　 "
                                                                        w = w + 2
                                                                        ' A "0" numerator prints just 0, and a "1"
                                                                        ' denominator prints the numerator inline; neither
                                                                        ' draws a bar.
                                                                        If st1 = "0" Then
                                                                            g3.DrawString("0", fonttype1, Brushes.Black, xx + w, yy)
                                                                            w = w + 15
                                                                            i = i + 1
                                                                            GoTo 6000
                                                                        End If
                                                                        If st2 = "1" Then
                                                                            g3.DrawString(st1, fonttype1, Brushes.Black, xx + w, yy)
                                                                            w = w + st1.Length * 15
                                                                            i = i + st1.ToString().Length
                                                                            GoTo 6000
                                                                        End If
                                                                        ' A shorter numerator is centred: for "#a/bcd#", ww1
                                                                        ' is 14, k is 44, the bar ends at xx+w+57, w grows
                                                                        ' by 56 and i by 4.
                                                                        If st1.ToString().Length < st2.ToString().Length Then
                                                                            ww1 = (st2.ToString().Length - st1.ToString().Length) * 7
                                                                            ww2 = xx + w + 5
                                                                            L = 0
                                                                            m = 0
                                                                            n = 0
                                                                            q = 0
                                                                            p = 0
                                                                            ' Numerator characters go 12 px above the line top.
                                                                            ' A radical stores its overline start in ww3 and its
                                                                            ' character span in ww4.
                                                                            For z1 = 0 To st1.Length - 1
                                                                                If st1.Substring(z1, 1) = "√" Then
                                                                                    g3.DrawString("√", fonttype1, Brushes.Black, ww2 + ww1, yy - 12)
                                                                                    m = ww2 + 15 + 5
                                                                                    ww2 = ww2 + 15 + 2
                                                                                    L = 6
                                                                                    q = 2
                                                                                    ww3 = ww2
                                                                                    ww4 = st1.Length - st1.IndexOf("√")
                                                                                Else
                                                                                    If st1.Substring(z1, 1) = "Æ" Then
                                                                                        g3.DrawString("+", fonttype1, Brushes.Black, ww2 + ww1, yy - 14)
                                                                                        g3.DrawString("-", fonttype1, Brushes.Black, ww2 + ww1, yy - 4)
                                                                                        ww2 = ww2 + 14
                                                                                    Else
                                                                                        If st1.Substring(z1, 1) = "^" Then
                                                                                            g3.DrawString("2", fonttype2, Brushes.Black, ww2 + ww1 + 4, yy - 12)
                                                                                            ww2 = ww2 + 10
                                                                                        Else
                                                                                            If st1.Substring(z1, 1) >= "a" And st1.Substring(z1, 1) <= "z" Then
                                                                                                g3.DrawString(st1.Substring(z1, 1), fonttype3, Brushes.Black, ww2 + ww1, yy - 12 - 5 + 2)
                                                                                            Else
                                                                                                g3.DrawString(st1.Substring(z1, 1), fonttype1, Brushes.Black, ww2 + ww1, yy - 12)
                                                                                            End If
                                                                                            ww2 = ww2 + 14
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                                If L = 6 Then
                                                                                    If st1.Substring(z1, 1) = "+" Or st1.Substring(z1, 1) = "-" Then
                                                                                        p = ww2 + 5 - 14
                                                                                    End If
                                                                                End If
                                                                            Next
                                                                            ' The numerator radical's overline spans 15 px per
                                                                            ' covered character minus 7, shifted by the same ww1
                                                                            ' as the numerator.
                                                                            If st1.IndexOf("√") >= 0 Then
                                                                                g3.DrawLine(pen1b, ww3 + ww1, yy - 11, ww3 + ww1 + 15 * ww4 - 7, yy - 11)
                                                                            End If
                                                                            ' Denominator row, 11 px below the line top at 15 px
                                                                            ' spacing. Radical markers here set txs1, and it
                                                                            ' stays set for the rest of the call.
                                                                            For z2 = 0 To st2.Length - 1
                                                                                If st2.Substring(z2, 1) >= "a" And st2.Substring(z2, 1) <= "z" Then
                                                                                    g3.DrawString(st2.Substring(z2, 1), fonttype3, Brushes.Black, xx + w + 5 + 15 * z2, 23 + yy - 12 - 5 + 2)
                                                                                Else
                                                                                    If st2.Substring(z2, 1) = "^" Then
                                                                                        g3.DrawString("2", fonttype2, Brushes.Black, xx + w + 5 + 15 * z2, 23 + yy - 12 + 2)
                                                                                    Else
                                                                                        If st2.Substring(z2, 1) = "ß" Then
                                                                                            g3.DrawString("√", fonttype1, Brushes.Black, xx + w + 5 + 15 * z2, 23 + yy - 8)
                                                                                            txs1 = True
                                                                                            g3.DrawLine(pen1b, xx + w + 15 + 15 * (z2 + 1), 25 + yy - 9, xx + w + 15 + 15 * (z2 + 1) + 10, 25 + yy - 9)
                                                                                        Else
                                                                                            If st2.Substring(z2, 1) = "á" Then
                                                                                                g3.DrawString("√", fonttype1, Brushes.Black, xx + w + 5 + 15 * z2, 23 + yy - 8)
                                                                                                txs1 = True
                                                                                                g3.DrawLine(pen1b, xx + w + 15 + 15 * (z2 + 1), 25 + yy - 9, xx + w + 15 + 15 * (z2 + 1) + 25, 25 + yy - 9)
                                                                                            Else
                                                                                                If Not txs1 Then
                                                                                                    g3.DrawString(st2.Substring(z2, 1), fonttype1, Brushes.Black, xx + w + 5 + 15 * z2, 23 + yy - 12)
                                                                                                    g3.DrawString(st2.Substring(z2, 1), fonttype1, Brushes.Black, xx + w + 5 + 15 * z2, 23 + yy - 12)
                                                                                                Else
                                                                                                    g3.DrawString(st2.Substring(z2, 1), fonttype1, Brushes.Black, xx + w + 5 + 15 * z2, 23 + yy - 8)
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                            Next
                                                                            ' Bar from the denominator length: 13 px per
                                                                            ' character + 5, drawn 13 px below the line top.
                                                                            k = st2.ToString().Length * 13 + 5
                                                                            g3.DrawLine(pen1b, xx + w + 5, 25 + yy - 12, xx + w + k + 13, 25 + yy - 12)
                                                                            w = w + k + 7 + 5
                                                                            i = i + st2.ToString().Length + 1
                                                                            GoTo 6000
                                                                        Else 'st1 >= st2
                                                                            ' A longer or equal numerator shifts the denominator
                                                                            ' right by ww1 instead of shifting itself.
                                                                            ww1 = (st1.ToString().Length - st2.ToString().Length) * 7
                                                                            ww2 = xx + w + 5
                                                                            L = 0
                                                                            m = 0
                                                                            n = 0
                                                                            q = 0
                                                                            p = 0
                                                                            ' A numerator radical sets n, L = 6 and q = 2 for
                                                                            ' the overline start, the extra bar width and the
                                                                            ' extra denominator shift.
                                                                            For z1 = 0 To st1.Length - 1
                                                                                If st1.Substring(z1, 1) = "√" Then
                                                                                    g3.DrawString("√", fonttype1, Brushes.Black, ww2, yy - 12)
                                                                                    n = ww2 + 15 + 5
                                                                                    ww2 = ww2 + 15 + 2
                                                                                    L = 6
                                                                                    q = 2
                                                                                Else
                                                                                    If st1.Substring(z1, 1) = "Æ" Then
                                                                                        g3.DrawString("+", fonttype1, Brushes.Black, ww2, yy - 14)
                                                                                        g3.DrawString("-", fonttype1, Brushes.Black, ww2, yy - 4)
                                                                                        ww2 = ww2 + 14
                                                                                    Else
                                                                                        If st1.Substring(z1, 1) = "^" Then
                                                                                            g3.DrawString("2", fonttype2, Brushes.Black, ww2 + 4, yy - 12)
                                                                                            ww2 = ww2 + 10
                                                                                        Else
                                                                                            If st1.Substring(z1, 1) >= "a" And st1.Substring(z1, 1) <= "z" Then
                                                                                                g3.DrawString(st1.Substring(z1, 1), fonttype3, Brushes.Black, ww2, yy - 12 - 5)
                                                                                            Else
                                                                                                g3.DrawString(st1.Substring(z1, 1), fonttype1, Brushes.Black, ww2, yy - 12)
                                                                                            End If
                                                                                            ww2 = ww2 + 14
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                                ' p follows the last '+' or '-' after the radical,
                                                                                ' so the overline can stop there instead of at the
                                                                                ' numerator's end.
                                                                                If L = 6 Then
                                                                                    If st1.Substring(z1, 1) = "+" Or st1.Substring(z1, 1) = "-" Then
                                                                                        p = ww2 + 5 - 14
                                                                                    End If
                                                                                End If
                                                                            Next
                                                                            ' The overline ends at p if a sign was seen,
                                                                            ' otherwise at o = ww2 + 5.
                                                                            If L = 6 Then
                                                                                o = ww2 + 5
                                                                                If o > p And p > 0 Then
                                                                                    g3.DrawLine(pen1b, n, yy - 11, p, yy - 11)
                                                                                Else
                                                                                    g3.DrawLine(pen1b, n, yy - 11, o, yy - 11)
                                                                                End If
                                                                            End If
                                                                            For z2 = 0 To st2.Length - 1
                                                                                If st2.Substring(z2, 1) >= "a" And st2.Substring(z2, 1) <= "z" Then
                                                                                    g3.DrawString(st2.Substring(z2, 1), fonttype3, Brushes.Black, xx + w + ww1 + q + 5 + 15 * z2, 23 + yy - 12 - 5 + 0)
                                                                                Else
                                                                                    If st2.Substring(z2, 1) = "^" Then
                                                                                        g3.DrawString("2", fonttype2, Brushes.Black, xx + w + ww1 + q + 5 + 15 * z2, 23 + yy - 12 + 2)
                                                                                    Else
                                                                                        If st2.Substring(z2, 1) = "ß" Then
                                                                                            g3.DrawString("√", fonttype1, Brushes.Black, xx + w + ww1 + q + 5 + 15 * z2, 23 + yy - 8)
                                                                                            txs1 = True
                                                                                            g3.DrawLine(pen1b, xx + w + 15 + ww1 + q + 15 * (z2 + 1), 25 + yy - 9, xx + w + 15 + ww1 + q + 15 * (z2 + 1) + 10, 25 + yy - 9)
                                                                                        Else
                                                                                            If st2.Substring(z2, 1) = "á" Then
                                                                                                g3.DrawString("√", fonttype1, Brushes.Black, xx + w + ww1 + q + 5 + 15 * z2, 23 + yy - 8)
                                                                                                txs1 = True
                                                                                                g3.DrawLine(pen1b, xx + w + 15 + ww1 + q + 15 * (z2 + 1), 25 + yy - 9, xx + w + 15 + ww1 + q + 15 * (z2 + 1) + 25, 25 + yy - 9)
                                                                                            Else
                                                                                                If Not txs1 Then
                                                                                                    g3.DrawString(st2.Substring(z2, 1), fonttype1, Brushes.Black, xx + w + ww1 + q + 5 + 15 * z2, 23 + yy - 12)
                                                                                                Else
                                                                                                    g3.DrawString(st2.Substring(z2, 1), fonttype1, Brushes.Black, xx + w + ww1 + q + 5 + 15 * z2, 23 + yy - 8)
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                            Next
                                                                            ' For "#√5/2#", k = 33 and L = 6: the bar ends at
                                                                            ' xx+w+46, the 2 is drawn at xx+w+14, and w grows by
                                                                            ' 46.
                                                                            k = st1.ToString().Length * 14 + 5
                                                                            g3.DrawLine(pen1b, xx + w + 5, 25 + yy - 12, xx + w + k + 7 + L, 25 + yy - 12)
                                                                            w = w + k + 7 + 5 + L - 5
                                                                            i = i + st1.ToString().Length + 1
                                                                            GoTo 6000
                                                                        End If
                                                                    Else
                                                                        ' Upright default character sized by the Shift_JIS
                                                                        ' byte test: 14 px for one byte, 28 px for two, and
                                                                        ' 12 px for the degree sign.
                                                                        g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype1, Brushes.Black, xx + w, yy)
                                                                        If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                                                                            w = w + 14
                                                                            i = i + 1
                                                                        Else
                                                                            If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                                                                                w = w + 12
                                                                            Else
                                                                                w = w + 28
                                                                            End If
                                                                            i = i + 2
                                                                        End If
                                                                    End If
6000:
                                                                    ' Draws the overline deferred by a '¶' across the
                                                                    ' glyph just placed, then clears the request.
                                                                    If txs2 Then g3.DrawLine(pen1b, j, yy - 12, w + xx, yy - 12) : txs2 = False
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
5000:
            ' With su = 10, a line would break at 20 units or past 270 px. The test uses the
            ' values after this pass's drawing.
            If i >= su * 2 Or w > 27 * su Then

                ' Trailing period or comma is pulled back onto the line that is ending, with a
                ' space appended to keep st's length for the loop.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + w, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                stw = w
                i = 0
                yy = yy + dy
                w = 0
            End If
            ' Consumes this pass's character, or the closing marker of a construct.
            st = st.Remove(0, 1)
        Next z
        ' Releases the per-call scratch image; g3 and img3 remain owned by the form.
        g5.Dispose()
        img5.Dispose()
    End Sub
    ''' <summary>
    ''' Any click on the picture asks whether to copy it. On Yes, the current image goes to the
    ''' clipboard with copy set to True, so it stays available after the application exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim results As DialogResult =
                     MessageBox.Show("クリックボードにコピーしますか？", "",
                        MessageBoxButtons.YesNo,
                        MessageBoxIcon.Information)
        ' vbYes and DialogResult.Yes share the value 6, so this matches the Yes button.
        If results = vbYes Then
            With PictureBox1
                ' Skips the copy when the picture box has no image.
                If Not .Image Is Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        Else
        End If

    End Sub

    ''' <summary>
    ''' Builds the whole page while the form loads. Fonts are chosen first because gyou2 draws only
    ''' through fonttype1 to fonttype3.
    ''' </summary>
    Private Sub form32_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Bold set when form31.RadioButton1 is checked, regular set otherwise.
        If form31.RadioButton1.Checked Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb

        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        ' Copies entries 1 to 100 of all four arrays from form31, although only the first six
        ' problems are drawn below.
        For i = 1 To 100
            mondai(i) = form31.mondai(i)
            moniti(i) = form31.moniti(i)
            monstkota(i) = form31.monstkota(i)
            monkotas(i) = form31.monkotas(i)
        Next
        ' A new Bitmap starts fully transparent, so the page is filled white before drawing.
        ' Otherwise the text would sit on a transparent background in print and on the clipboard.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        '問題表示
        Dim xx As Integer, yy As Integer
        ' Six slots in two columns of three: x is 0 or 655, and y is 10, 655 or 1300, each row 645
        ' px below the last.
        For i = 1 To 6
            Select Case i
                Case 1
                    xx = 0 : yy = 10
                Case 2
                    xx = 0 : yy = 655
                Case 3
                    xx = 0 : yy = 1300
                Case 4
                    xx = 655 : yy = 10
                Case 5
                    xx = 655 : yy = 655
                Case 6
                    xx = 655 : yy = 1300
            End Select
            ' The number label has a budget of 5, so two characters never wrap. The text starts 20
            ' px to the right with a budget of 21 (42 units or 567 px), which leaves 63 px before
            ' the divider at 650 for a construct that runs past the limit.
            gyou2(0 + xx, 0 + yy, i.ToString() + ".", 5)
            ' In VB, Nothing and "" compare equal here, so a missing or empty problem draws only
            ' its number.
            If mondai(i) <> "" Then gyou2(20 + xx, 0 + yy, mondai(i), 21)
        Next
        ' Vertical divider between the columns, 5 px left of the right column's origin, running
        ' down to y = 1910.
        g.DrawLine(pen1b, 650, 0, 650, 1910)
        ' PictureBox1 now refers to img itself, the object that pd_PrintPage and the clipboard
        ' copy later read.
        PictureBox1.Image = img
    End Sub
End Class
