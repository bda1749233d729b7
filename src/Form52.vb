''' <summary>
''' Lays three questions from Form51 onto one page bitmap, shows it in PictureBox1, prints it from
''' Button1 and copies it to the clipboard on a click.
''' </summary>
Public Class Form52
    Dim memoryImage As Bitmap
    ''' <summary>
    ''' Same 1300×1935 size as img. The page that is shown, printed and copied is built on img
    ''' through g, not on canvas, so changes made through gc do not appear there.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)
    ''' <summary>
    ''' This is a field initializer, so gc is created with the form instance and stays bound to
    ''' canvas for the form's lifetime. Drawing through it writes straight into canvas.
    ''' </summary>
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' img is the page bitmap. Its size matches PictureBox1 (1300×1935), so the box shows it at
    ''' full size.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    ''' <summary>
    ''' g is the single page surface. gyou2, gkakko and Form52_Load all draw through it, and their
    ''' output builds up in img until Form52_Load hands img to PictureBox1. Only the white fill at
    ''' load clears it, so later drawing always lands on top of earlier drawing.
    ''' </summary>
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' img3 is the 300×600 target that kakko and gyou23 draw on through g3. gkakko and gyou2
    ''' declare locals with the same names, so inside those two methods img3 and g3 mean private
    ''' scratch bitmaps and these fields are left alone.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    ''' <summary>
    ''' pic starts as an empty 600×600 bitmap, but Form52_Load points it at Form51's g4can1, g4can2
    ''' or g4can3 for each question. pg stays bound to the bitmap created here, so drawing through
    ''' pg does not reach the pictures placed on the page.
    ''' </summary>
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    ''' <summary>
    ''' The fonts are created once per form and shared by every call. Form52_Load picks fonttype1 to
    ''' fonttype3 from two sets: fntb, fnttb and fntccb when bold is chosen, and fnt, fntt and fntcc
    ''' otherwise.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    ''' <summary>
    ''' fnt is also used directly, whatever the bold choice. gyou2 and gyou23 draw every root sign
    ''' of the &amp;…&amp; form with it, and gyou23 also draws the non-letter characters of a root
    ''' payload with it.
    ''' </summary>
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    ''' <summary>
    ''' fntc is the 26-point face that kakko and gkakko use for the brace they stretch. It is fixed,
    ''' so the bold choice does not change those braces.
    ''' </summary>
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Italic Or FontStyle.Bold)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnttb As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' pen1b, black and 1 px wide, draws every rule the text methods make: fraction bars, root
    ''' overlines and the ¢…¢ arc.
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
    ''' Upper bounds are inclusive, so moniti has 101 slots, 0 to 100.
    ''' </summary>
    Public moniti(100) As Integer
    ''' <summary>
    ''' Form52_Load copies indices 1 to 100 from Form51 into this array and the two around it. Index
    ''' 0 of each is never written here, so the string arrays keep Nothing there and moniti keeps 0.
    ''' </summary>
    Public monkotas(100) As String
    ''' <summary>
    ''' mondai has 121 slots, 0 to 120, but only 1 to 100 are filled, so 101 to 120 stay Nothing.
    ''' The three questions read slots 1 to 60.
    ''' </summary>
    Public mondai(120) As String
    Public monstkota(100) As String
    Public monnum As Integer
    ''' <summary>
    ''' fonttype1 is the main text font, fonttype2 the small-digit font for squares, cubes and
    ''' fourth powers, and fonttype3 the letter font. All three stay Nothing until Form52_Load
    ''' assigns them, and DrawString throws ArgumentNullException for a Nothing font, so gyou2 and
    ''' gyou23 must not run before that assignment.
    ''' </summary>
    Dim fonttype1 As Font
    ''' <summary>
    ''' Only the small digits ^, ~, ¡, Ò and Ó, and the ^ inside a fraction, use fonttype2. The ^
    ''' inside a root uses the fixed fntt.
    ''' </summary>
    Dim fonttype2 As Font
    ''' <summary>
    ''' fonttype3 draws lower-case letters in running text and fractions, always a few px above
    ''' plain characters so their baselines roughly match.
    ''' </summary>
    Dim fonttype3 As Font

    ''' <summary>
    ''' Shift_JIS byte count: 1 per half-width character, 2 per full-width one. Example: "a" gives
    ''' 1, "あ" gives 2, "3あ" gives 3.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        ' The encoding is looked up by name on every call, and gyou2 and gyou23 call this once for
        ' each plain character they draw. An empty string gives 0, and Nothing makes GetByteCount
        ' throw ArgumentNullException.
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    '最後からiLength文字を返す関数
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' iLength = 0 returns "". A negative iLength passes this test, and Substring throws.
        If iLength <= stTarget.Length Then
            ' Substring with one argument takes everything from the start index on. Example:
            ' "abcde" with 2 starts at 3 and returns "de", and with 5 it starts at 0 and returns
            ' the whole string. stTarget must not be Nothing, since its Length is read first.
            sRight = stTarget.Substring(stTarget.Length - iLength)
        Else
            'iLength が文字列の長さを超えている場合
            '文字列全部を返す
            sRight = stTarget
        End If
    End Function
    '先頭からiLength文字を返す関数
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' iLength = 0 returns "". A negative iLength passes this test, and Substring throws.
        If iLength <= stTarget.Length Then
            ' Example: "abcde" with 2 returns "ab", while 7 exceeds the length and returns "abcde"
            ' through the Else branch. stTarget must not be Nothing, since its Length is read in
            ' the test.
            sLeft = stTarget.Substring(0, iLength)
        Else
            'iLength が文字列の長さを超えている場合
            '文字列全部を返す
            sLeft = stTarget
        End If
    End Function

    ''' <summary>
    ''' The print dialog runs first, then page setup, and cancelling either prints nothing. Both
    ''' dialogs share pd, so the printer chosen in the first and the margins set in the second apply
    ''' to the same job.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        '印刷するPrintDocumentオブジェクトを作成し、
        '印刷対象のイベントハンドラを設定
        Dim pd As New Printing.PrintDocument()
        ' A new PrintDocument, and so a new handler, is made on each click, so handlers never pile
        ' up on one document. PrintPage runs once per page, and pd_PrintPage sets HasMorePages to
        ' False, so each job prints exactly one page.
        AddHandler pd.PrintPage, New Printing.PrintPageEventHandler(AddressOf pd_PrintPage)

        '印刷ダイアログ（プリンタ・部数などを選択）
        Dim dlgPrint As New PrintDialog()
        ' Binding the document lets the printer and copy count chosen in the dialog be written
        ' into pd.PrinterSettings, which pd.Print then uses.
        dlgPrint.Document = pd  'dlgPrintに印刷ドキュメントを設定
        'ページ設定ダイアログ（マージン、用紙サイズの設定）データが保存される
        Dim dlgPageSetup As New PageSetupDialog()
        ' Assigning Document makes PageSettings refer to pd's DefaultPageSettings. Before this
        ' assignment PageSettings is Nothing, so the margin writes that follow depend on coming
        ' after it, and they change pd itself rather than a separate copy.
        dlgPageSetup.Document = pd 'dlgPageSetupに印刷ドキュメントを設定
        ' Margins are in hundredths of an inch, so 150 is 1.5 in per side. They are set before the
        ' page setup dialog opens, so the user sees them as starting values and can change them.
        dlgPageSetup.PageSettings.Margins.Top = 150
        dlgPageSetup.PageSettings.Margins.Bottom = 150
        dlgPageSetup.PageSettings.Margins.Right = 150
        dlgPageSetup.PageSettings.Margins.Left = 150
        'OKを推した場合印刷開始
        If dlgPrint.ShowDialog() = DialogResult.OK Then
            ' The page setup dialog opens only after the print dialog returns OK. Cancel in either
            ' dialog skips Print.
            If dlgPageSetup.ShowDialog() = DialogResult.OK Then
                ' Print raises PrintPage, where the handler draws PictureBox1.Image into the
                ' margins. That image is assigned at the end of Form52_Load, before the form can
                ' take a click.
                pd.Print()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The whole page bitmap is scaled into MarginBounds without keeping its 1300:1935 ratio. On
    ''' Letter paper (850×1100) with these margins the bounds are 550×800, while the image's own
    ''' ratio would give 550×819.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As _
                     Printing.PrintPageEventArgs)
        '印刷する矩形領域を取得する
        Dim rc As Rectangle = e.MarginBounds

        '印刷する
        e.Graphics.DrawImage(PictureBox1.Image, rc)
        'すべてのページを印刷する場合は「e.HasMorePages = False」が必要
        '印刷するページがあるかを指定する
        e.HasMorePages = False
    End Sub
    ''' <summary>
    ''' Draws a "{" in fntc into a 30×60 white scratch bitmap and stretches it onto g3, 30 px wide
    ''' and bai px tall, shifted 10 px left and 13 px up from (xx, yy). bai = 120 doubles the
    ''' height. The white background is copied along with the glyph.
    ''' </summary>
    Public Sub kakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        ' kimg is the brace's drawing area. DrawImage with an explicit width and height stretches
        ' it, so only bai changes the shape: the width stays 30 and the height becomes bai.
        ' Example: bai = 60 keeps the glyph at its own size, and bai = 90 makes it 1.5 times
        ' taller.
        Dim kimg As Bitmap = New Bitmap(30, 60)
        Dim kg As Graphics = Graphics.FromImage(kimg)
        ' A new Bitmap is transparent. The white fill makes the copied block opaque, so it covers
        ' whatever g3 already holds under its 30 by bai rectangle.
        kg.FillRectangle(Brushes.White, 0, 0, 30, 60)
        kg.DrawString("{", fntc, Brushes.Black, 0, 0)
        ' Example: xx = 100, yy = 50 and bai = 120 place the block at (90, 37) on img3, 30 wide
        ' and 120 tall.
        g3.DrawImage(kimg, xx - 10, yy - 13, 30, bai)
        ' The surface is disposed before its bitmap. Both are made fresh on each call, so nothing
        ' carries over from one brace to the next.
        kg.Dispose()
        kimg.Dispose()
    End Sub
    ''' <summary>
    ''' Same as kakko but drawn onto the page through g. The local img3 and g3 hide the fields.
    ''' </summary>
    Public Sub gkakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        Dim img3 As Bitmap = New Bitmap(30, 60)
        Dim g3 As Graphics = Graphics.FromImage(img3)
        g3.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g3.DrawString("{", fntc, Brushes.Black, 0, 0)
        ' Example: xx = 40, yy = 200 and bai = 90 put a 30×90 white block holding the brace at
        ' (30, 187) on the page, covering whatever was drawn there before.
        g.DrawImage(img3, xx - 10, yy - 13, 30, bai)
        g3.Dispose()
        img3.Dispose()
    End Sub
    ''' <summary>
    ''' Draws a markup string onto the page bitmap through g, starting at (xx, yy) with a 40 px line
    ''' pitch. su is the wrap width in full-width characters. Marker characters select small digits,
    ''' brackets, roots, runs and fractions; any other character is drawn in fonttype1. fonttype1 to
    ''' fonttype3 must already be set, which Form52_Load does before its first call. st must not be
    ''' Nothing, since st.Length is read.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        ' sb is the pixel offset from xx on the current line and sum its width in half-width
        ' units, and both drive the wrap. si holds a closing marker's index. The rest lay out a
        ' stacked fraction: sta walks an absolute x across the numerator, syazi and lineend or
        ' pmark bound its root overline, hnum nudges the denominator, rplus centres the shorter
        ' part and hlen sizes the bar. lastsb keeps the width of the line just ended.
        Dim si, sum, sb, waru, lastsb, rplus, hlen, sta, sgyou, syazi, lineend, pmark, hnum As Integer
        ' str is the payload between paired markers and strue a copy eaten one character at a
        ' time. roots and backs are the numerator and denominator, and fuku is the blank padding
        ' appended to st.
        Dim str, strue, roots, backs, fuku As String
        ' These locals hide the img3 and g3 fields, so brackets here use a private 50×100 scratch
        ' image and leave the field img3 untouched.
        Dim img3 As Bitmap = New Bitmap(50, 100)
        Dim g3 As Graphics = Graphics.FromImage(img3)
        ' flg starts False on every call, so a lowered denominator never carries over from an
        ' earlier call.
        Dim flg As Boolean = False
        ' rsta and rlen are set only when the shorter-numerator fraction branch meets a √, and
        ' only that branch reads them.
        Dim rsta, rlen As Integer
        ' Lines are 40 px apart. With the 12 px shift below, a call starting at y draws its first
        ' line at y+12, its second at y+52, and so on.
        waru = 40
        ' Text is drawn 12 px below the given y, so fraction numerators at yy-12 line up with the
        ' given y. waru is the line pitch.
        yy = 12 + yy
        ' Both counters restart at 0 here and at each wrap, so every line is measured from xx.
        sb = 0
        sum = 0
        ' For evaluates st.Length only once, so the number of passes is fixed at the starting
        ' length of st. Every pass ends by removing one character (see 576). The &…&, @…@, ¢…¢ and
        ' #…/…# tokens remove their whole payload in a single pass, so those branches pad st with
        ' spaces to leave later passes something to remove. The padding passes are drawn as blanks
        ' and still advance sb and sum, so they can trigger one more wrap.
        For i As Integer = 1 To st.Length
            ' Þ sets flg and Ý clears it. They draw nothing and do not move sb, but each still
            ' uses one pass and goes through the wrap check.
            If Strings.Left(st, 1) = "Þ" Then
                flg = True
            Else
                If Strings.Left(st, 1) = "Ý" Then
                    flg = False
                Else
                    ' Characters passing this test are drawn in fonttype3, 4 px above plain text.
                    ' m and w advance 22 px, all others 15.
                    If Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then
                        g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + sb, yy - 6 + 2)
                        ' m and w get a 22 px slot instead of 15. Each letter in this branch
                        ' counts one unit whatever its width.
                        If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            sb = sb + 22
                        Else
                            sb = sb + 15
                        End If
                        sum = sum + 1
                    Else
                        ' ~ and ¡ draw a small 3 or 4 on the text line, and ^ draws a small 2. Ò
                        ' and Ó draw a 2 or 3 raised 12 px.
                        If Strings.Left(st, 1) = "~" Then
                            g.DrawString("3", fonttype2, Brushes.Black, xx + sb + 3, yy)
                            ' The digit sits 3 px into a 12 px slot, so consecutive small digits
                            ' are 12 px apart, narrower than the 14 px of a plain half-width
                            ' character.
                            sb = sb + 12
                            sum = sum + 1
                        Else
                            If Strings.Left(st, 1) = "¡" Then
                                g.DrawString("4", fonttype2, Brushes.Black, xx + sb + 3, yy)
                                sb = sb + 12
                                sum = sum + 1
                            Else
                                ' Brackets are drawn into the 50×100 scratch bitmap and stretched
                                ' to 50×200, so the glyph doubles in height and can enclose a
                                ' stacked fraction. The white fill is copied too. The stretched
                                ' copy paints an opaque block that covers anything drawn earlier
                                ' beneath it, such as the question picture; characters drawn later
                                ' to the right overwrite it.
                                If Strings.Left(st, 1) = "Í" Then
                                    ' The scratch is reused for every bracket in this call, so it
                                    ' is refilled first. Without the refill, the previous bracket
                                    ' would stay in the scratch and be copied again beside the new
                                    ' one.
                                    g3.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    ' The glyph goes at x -7 for an opening bracket and -4 for a
                                    ' closing one, and the page placement matches with offsets of
                                    ' 5 and 3 px.
                                    g3.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                                    ' Example: xx = 20 and sb = 100 place the block at (125,
                                    ' yy-12), 50 wide and 200 tall. The block reaches 188 px below
                                    ' yy, into the next four 40 px lines. Those lines are drawn
                                    ' later, so their text lands on top of it.
                                    g.DrawImage(img3, xx + sb + 5, yy - 12, 50, 200)
                                    ' An opening bracket advances 11 px and a closing one 12 px
                                    ' (14 - 5 + 3). Both are far less than the 50 px block, so the
                                    ' next character starts over the block's white right part.
                                    sb = sb + 11
                                    sum = sum + 1
                                Else
                                    If Strings.Left(st, 1) = "Ì" Then
                                        g3.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        g3.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                                        g.DrawImage(img3, xx + sb + 3, yy - 12, 50, 200)
                                        sb = sb + 14 - 5 + 3
                                        sum = sum + 1
                                    Else
                                        If Strings.Left(st, 1) = "Ú" Then
                                            g3.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                            g3.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                                            g.DrawImage(img3, xx + sb + 5, yy - 12, 50, 200)
                                            sb = sb + 11
                                            sum = sum + 1
                                        Else
                                            If Strings.Left(st, 1) = "Ù" Then
                                                g3.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                                g3.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                                                g.DrawImage(img3, xx + sb + 3, yy - 12, 50, 200)
                                                sb = sb + 14 - 5 + 3
                                                sum = sum + 1
                                            Else
                                                ' &…& draws a root sign and then its payload. The
                                                ' closing & must be present: if IndexOf returns -1,
                                                ' Strings.Left gets a negative length and throws.
                                                If Strings.Left(st, 1) = "&" Then
                                                    st = st.Remove(0, 1) + "   "
                                                    ' Once the opening marker is gone, si is the closing
                                                    ' &'s index, which equals the payload length.
                                                    ' Example: "ab&c   " gives si = 2 and str = "ab".
                                                    si = st.IndexOf("&")
                                                    str = Strings.Left(st, si)
                                                    fuku = ""
                                                    ' The padding is two longer than the payload: one
                                                    ' space per payload character and one per marker.
                                                    ' Example: a two-character payload gets four spaces.
                                                    For kk = 1 To str.Length + 2
                                                        fuku = fuku + " "
                                                    Next
                                                    ' After this, st starts at the closing &, which the
                                                    ' removal at 576 consumes. Example: "&ab&c" becomes
                                                    ' "&c" plus 7 spaces here, then "c" plus 7 spaces at
                                                    ' the end of the pass, with 4 passes left.
                                                    st = st.Remove(0, si) + fuku
                                                    ' The root sign uses fnt, not fonttype1, so it stays
                                                    ' regular weight even when the bold set is chosen.
                                                    g.DrawString("√", fnt, Brushes.Black, xx + sb + 3, yy)

                                                    ' The sign takes 19 px and one unit before the
                                                    ' payload starts.
                                                    sb = sb + 19
                                                    sum = sum + 1
                                                    ' strue is consumed below while str stays whole,
                                                    ' because the overline after the loop needs
                                                    ' str.Length.
                                                    strue = str
                                                    ' Inside the root, ^ draws a small 2. Characters in
                                                    ' the range ' to 9 advance 15 px and the rest 23 px;
                                                    ' both are drawn 1 px lower than plain text.
                                                    For k As Integer = 1 To str.Length
                                                        If Strings.Left(strue, 1) >= "a" And Strings.Left(strue, i) < "{" Then
                                                            g.DrawString(Strings.Left(strue, 1), fonttype3, Brushes.Black, xx + sb, yy - 6 + 3)
                                                            If Strings.Left(strue, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                                                                sb = sb + 18
                                                            Else
                                                                sb = sb + 18
                                                            End If
                                                            sum = sum + 1
                                                        Else
                                                            If Strings.Left(strue, 1) = "^" Then
                                                                ' Inside a root, ^ draws with the fixed fntt and a
                                                                ' 10 px slot, narrower than the 12 px the outer ^
                                                                ' uses.
                                                                g.DrawString("2", fntt, Brushes.Black, xx + sb, yy)
                                                                sb = sb + 10
                                                                sum = sum + 1
                                                            Else
                                                                If Strings.Left(strue, 1) >= "'" And Strings.Left(strue, 1) < ":" Then
                                                                    g.DrawString(Strings.Left(strue, 1), fonttype1, Brushes.Black, xx + sb, yy - 6 + 7)
                                                                    sb = sb + 15
                                                                    sum = sum + 1
                                                                Else
                                                                    g.DrawString(Strings.Left(strue, 1), fonttype1, Brushes.Black, xx + sb, yy - 6 + 7)
                                                                    sb = sb + 23
                                                                    sum = sum + 1
                                                                End If
                                                            End If
                                                        End If
                                                        ' Dropping the first character lets the next pass
                                                        ' read the following one, so the loop walks strue
                                                        ' without an index.
                                                        strue = strue.Remove(0, 1)
                                                    Next
                                                    ' The root's overline sits 1 px below yy. Its left
                                                    ' end is estimated at 16 px per payload character
                                                    ' back from sb, and its right end is 5 px past sb.
                                                    g.DrawLine(pen1b, xx + sb - str.Length * 16 + 10, yy + 1, xx + sb + 5, yy + 1)
                                                Else
                                                    ' @…@ draws its payload with one DrawString and
                                                    ' advances 16 px per character. The closing @ must
                                                    ' be present, or Strings.Left throws.
                                                    If Strings.Left(st, 1) = "@" Then
                                                        ' The same padding scheme as the root form applies:
                                                        ' three spaces here, then payload length plus two
                                                        ' after the payload is cut out.
                                                        st = st.Remove(0, 1) + "   "
                                                        si = st.IndexOf("@")
                                                        str = Strings.Left(st, si)
                                                        fuku = ""
                                                        For kk = 1 To str.Length + 2
                                                            fuku = fuku + " "
                                                        Next
                                                        st = st.Remove(0, si) + fuku
                                                        g.DrawString(str, fonttype1, Brushes.Black, xx + sb + 3, yy)
                                                        sb = sb + (str.Length * 16)
                                                        ' sum adds one unit per character, so a full-width
                                                        ' character here counts 1 rather than the 2 it
                                                        ' counts as plain text. Example: "abc" advances 48
                                                        ' px and adds 3 units.
                                                        sum = sum + str.Length
                                                    Else
                                                        ' ¢…¢ works like @…@ and adds a 24×10 arc from 185°
                                                        ' sweeping 170°, the upper half of the ellipse. The
                                                        ' arc is placed near the middle of the run, which sb
                                                        ' - str.Length * 8 locates.
                                                        If Strings.Left(st, 1) = "¢" Then
                                                            st = st.Remove(0, 1) + "   "
                                                            si = st.IndexOf("¢")
                                                            str = Strings.Left(st, si)
                                                            fuku = ""
                                                            For kk = 1 To str.Length + 2
                                                                fuku = fuku + " "
                                                            Next
                                                            ' The padding matches the & and @ forms: payload
                                                            ' length plus two spaces, leaving st at the closing
                                                            ' ¢.
                                                            st = st.Remove(0, si) + fuku
                                                            g.DrawString(str, fonttype1, Brushes.Black, xx + sb + 3, yy)
                                                            sb = sb + (str.Length * 16)
                                                            sum = sum + str.Length
                                                            g.DrawArc(pen1b, sb - str.Length * 8 - 8 + 20, yy - 2, 24, 10, 185, 170)
                                                        Else
                                                            ' Æ draws + and - stacked 10 px apart as one sign,
                                                            ' 17 px wide.
                                                            If Strings.Left(st, 1) = "Æ" Then
                                                                ' The + and - sit 10 px apart around the text line:
                                                                ' + is drawn 2 px above it and - 8 px below it.
                                                                g.DrawString("+", fonttype1, Brushes.Black, xx + sb + 3, yy - 2)
                                                                g.DrawString("-", fonttype1, Brushes.Black, xx + sb + 3, yy + 8)
                                                                sb = sb + 17
                                                                sum = sum + 1
                                                            Else
                                                                If Strings.Left(st, 1) = "^" Then
                                                                    ' Outside a root, ^ draws its 2 on the text line
                                                                    ' with fonttype2, while Ò draws the same digit 12 px
                                                                    ' higher.
                                                                    g.DrawString("2", fonttype2, Brushes.Black, xx + sb + 3, yy)
                                                                    sb = sb + 12
                                                                    sum = sum + 1
                                                                Else
                                                                    If Strings.Left(st, 1) = "Ò" Then
                                                                        g.DrawString("2", fonttype2, Brushes.Black, xx + sb + 3, yy - 12)
                                                                        sb = sb + 12
                                                                        sum = sum + 1
                                                                    Else
                                                                        If Strings.Left(st, 1) = "Ó" Then
                                                                            g.DrawString("3", fonttype2, Brushes.Black, xx + sb + 3, yy - 12)
                                                                            sb = sb + 12
                                                                            sum = sum + 1
                                                                        Else
                                                                            ' #num/den# fraction. The numerator runs up to "/"
                                                                            ' and the denominator up to the closing "#". Both
                                                                            ' must be present, or Strings.Left throws on the -1
                                                                            ' index. A numerator of "0" prints just 0, and a
                                                                            ' denominator of "1" prints the numerator inline.
                                                                            ' Otherwise the fraction is stacked: numerator at
                                                                            ' yy-12, denominator at yy+11, bar at yy+13.
                                                                            If Strings.Left(st, 1) = "#" Then
                                                                                ' The opening # goes and two spaces are appended.
                                                                                ' The searches below look for / and #, so the
                                                                                ' trailing spaces do not disturb them.
                                                                                st = st.Remove(0, 1) + "  "
                                                                                si = st.IndexOf("/")
                                                                                roots = Strings.Left(st, si)
                                                                                ' The numerator and slash are removed together. The
                                                                                ' appended blanks are a fixed run that includes one
                                                                                ' full-width space, which the plain-character branch
                                                                                ' later advances 28 px and counts as 2 units. The
                                                                                ' padding passes therefore widen the line more than
                                                                                ' half-width spaces alone would.
                                                                                st = st.Remove(0, si + 1) + "                   　  "
                                                                                si = st.IndexOf("#")
                                                                                ' backs is everything up to the closing #, taken
                                                                                ' after the numerator and slash were removed.
                                                                                backs = Strings.Left(st, si)
                                                                                ' st now starts at the closing #, which the
                                                                                ' end-of-pass removal consumes, so a fraction uses
                                                                                ' one pass however long it is.
                                                                                st = st.Remove(0, si) + "                    　 "
                                                                                ' Every fraction form, including the 0 and inline
                                                                                ' cases, starts 2 px after the previous character.
                                                                                sb = sb + 2
                                                                                ' The test is an exact string match: "0" alone
                                                                                ' prints 0, while "00" goes on to the other cases.
                                                                                If roots = "0" Then
                                                                                    g.DrawString("0", fonttype1, Brushes.Black, xx + sb, yy)
                                                                                    sb = sb + 15
                                                                                    sum = sum + 1
                                                                                Else
                                                                                    If backs = "1" Then
                                                                                        ' With a denominator of 1, no bar or denominator is
                                                                                        ' drawn, and the numerator advances 15 px per
                                                                                        ' character. Example: "12" advances 30 px and adds 2
                                                                                        ' units.
                                                                                        g.DrawString(roots, fonttype1, Brushes.Black, xx + sb, yy)
                                                                                        sb = sb + (roots.Length * 15)
                                                                                        sum = sum + roots.ToString.Length
                                                                                    Else

                                                                                        ' The two branches differ in which part is shifted.
                                                                                        ' Here the numerator moves right by rplus, and the
                                                                                        ' denominator starts unshifted at xx+sb+5.
                                                                                        If roots.ToString.Length < backs.ToString.Length Then
                                                                                            ' rplus centres the shorter part at 7 px per
                                                                                            ' character of difference, about half the 14-15 px
                                                                                            ' advance. Example: roots "1", backs "12" gives
                                                                                            ' rplus = 7, so the numerator moves 7 px right. hlen
                                                                                            ' = 2*13+5 = 31, the bar runs from xx+sb+5 to
                                                                                            ' xx+sb+44, and sb grows by 43.
                                                                                            rplus = (backs.ToString.Length - roots.ToString.Length) * 7

                                                                                            ' sta is absolute, xx included, unlike sb, which is
                                                                                            ' relative to xx. The numerator starts 5 px into the
                                                                                            ' fraction.
                                                                                            sta = xx + sb + 5
                                                                                            sgyou = 0
                                                                                            syazi = 0
                                                                                            lineend = 0
                                                                                            hnum = 0
                                                                                            pmark = 0
                                                                                            ' sta advances per character, so each glyph's x
                                                                                            ' depends on the ones before it: 17 px for √, 14 for
                                                                                            ' Æ, 10 for ^, and 14 for anything else.
                                                                                            For j As Integer = 0 To roots.Length - 1
                                                                                                ' A √ records where the root's text starts. rlen
                                                                                                ' counts from the first √ in the numerator to its
                                                                                                ' end, the √ itself included.
                                                                                                If roots.Substring(j, 1) = "√" Then
                                                                                                    g.DrawString("√", fonttype1, Brushes.Black, sta + rplus, yy - 12)
                                                                                                    syazi = sta + 15 + 5
                                                                                                    sta = sta + 15 + 2
                                                                                                    sgyou = 6
                                                                                                    hnum = 2
                                                                                                    ' Example: roots "√3" and backs "123", with X =
                                                                                                    ' xx+sb+5. Then rplus = 7, the sign is drawn at X+7,
                                                                                                    ' rsta = X+17 and rlen = 2. The 3 lands at X+24, and
                                                                                                    ' the overline runs from X+24 to X+47.
                                                                                                    rsta = sta
                                                                                                    rlen = roots.Length - roots.IndexOf("√")
                                                                                                Else
                                                                                                    If roots.Substring(j, 1) = "Æ" Then
                                                                                                        ' Inside a numerator, the + and - of Æ sit 12 px
                                                                                                        ' higher than on the text line, at yy-14 and yy-4,
                                                                                                        ' and take 14 px.
                                                                                                        g.DrawString("+", fonttype1, Brushes.Black, sta + rplus, yy - 14)
                                                                                                        g.DrawString("-", fonttype1, Brushes.Black, sta + rplus, yy - 4)
                                                                                                        sta = sta + 14
                                                                                                    Else
                                                                                                        If roots.Substring(j, 1) = "^" Then
                                                                                                            ' The small 2 sits 4 px into a 10 px slot at the
                                                                                                            ' numerator's height.
                                                                                                            g.DrawString("2", fonttype2, Brushes.Black, sta + rplus + 4, yy - 12)
                                                                                                            sta = sta + 10
                                                                                                        Else
                                                                                                            If roots.Substring(j, 1) >= "a" And roots.Substring(j, 1) <= "z" Then
                                                                                                                ' Lower-case letters sit 3 px above the other
                                                                                                                ' numerator characters, at yy-15 instead of yy-12.
                                                                                                                ' Every character that reaches this point moves sta
                                                                                                                ' by 14 px.
                                                                                                                g.DrawString(roots.Substring(j, 1), fonttype3, Brushes.Black, sta + rplus, yy - 12 - 5 + 2)
                                                                                                            Else
                                                                                                                g.DrawString(roots.Substring(j, 1), fonttype1, Brushes.Black, sta + rplus, yy - 12)
                                                                                                            End If
                                                                                                            sta = sta + 14
                                                                                                        End If
                                                                                                    End If
                                                                                                End If
                                                                                                ' After a √ in the numerator, pmark records the x
                                                                                                ' just before a following + or -, so the overline
                                                                                                ' stops there and the sign stays outside the root.
                                                                                                ' Only a sign after the √ counts; a sign before it
                                                                                                ' leaves pmark at 0.
                                                                                                If sgyou = 6 Then
                                                                                                    If roots.Substring(j, 1) = "+" Or roots.Substring(j, 1) = "-" Then
                                                                                                        ' sta has already moved 14 px past the sign, so sta
                                                                                                        ' + 5 - 14 lands 5 px right of the sign's left edge.
                                                                                                        ' When several signs follow the √, each one
                                                                                                        ' overwrites pmark, so the last one counts.
                                                                                                        pmark = sta + 5 - 14
                                                                                                    End If
                                                                                                End If
                                                                                            Next
                                                                                            ' In this branch the overline is drawn whenever the
                                                                                            ' numerator holds a √. It starts at
                                                                                            ' rsta and spans 15 px for each of the rlen
                                                                                            ' characters from the √ to the end, less 7.
                                                                                            If roots.IndexOf("√") >= 0 Then
                                                                                                ' The overline sits at yy-11, 1 px below the
                                                                                                ' numerator's top, so it runs along the top of the
                                                                                                ' root's text.
                                                                                                g.DrawLine(pen1b, rsta + rplus, yy - 11, rsta + rplus + 15 * rlen - 7, yy - 11)
                                                                                            End If
                                                                                            ' Denominator characters sit 23 px below the
                                                                                            ' numerator, at yy+11, and are spaced a fixed 15 px
                                                                                            ' by index, not by their own widths.
                                                                                            For j As Integer = 0 To backs.Length - 1
                                                                                                If backs.Substring(j, 1) >= "a" And backs.Substring(j, 1) <= "z" Then
                                                                                                    ' Letters sit 3 px higher than plain denominator
                                                                                                    ' characters, at yy+8.
                                                                                                    g.DrawString(backs.Substring(j, 1), fonttype3, Brushes.Black, xx + sb + 5 + (15 * j), 23 + yy - 12 - 5 + 2)
                                                                                                Else
                                                                                                    If backs.Substring(j, 1) = "^" Then
                                                                                                        ' A ^ in the denominator draws a small 2 at yy+13, 2
                                                                                                        ' px lower than plain characters.
                                                                                                        g.DrawString("2", fonttype2, Brushes.Black, xx + sb + 5 + (15 * j), 23 + yy - 12 + 2)
                                                                                                    Else
                                                                                                        ' A ß or á in the denominator draws a root sign with
                                                                                                        ' a 10 px or 25 px overline and sets flg. After
                                                                                                        ' that, plain denominator characters are drawn 4 px
                                                                                                        ' lower. flg is shared with the Þ and Ý markers and
                                                                                                        ' stays set for the rest of this call until a Ý
                                                                                                        ' clears it, so it also lowers later fractions in
                                                                                                        ' the same string.
                                                                                                        If backs.Substring(j, 1) = "ß" Then
                                                                                                            g.DrawString("√", fonttype1, Brushes.Black, xx + sb + 5 + (15 * j), 23 + yy - 8)
                                                                                                            flg = True
                                                                                                            g.DrawLine(pen1b, xx + sb + 15 + (15 * (j + 1)), 25 + yy - 9, xx + sb + 15 + (15 * (j + 1)) + 10, 25 + yy - 9)
                                                                                                        Else
                                                                                                            If backs.Substring(j, 1) = "á" Then
                                                                                                                g.DrawString("√", fonttype1, Brushes.Black, xx + sb + 5 + (15 * j), 23 + yy - 8)
                                                                                                                flg = True
                                                                                                                g.DrawLine(pen1b, xx + sb + 15 + (15 * (j + 1)), 25 + yy - 9, xx + sb + 15 + (15 * (j + 1)) + 25, 25 + yy - 9)
                                                                                                            Else
                                                                                                                ' Without a root, the character goes at yy+11. Once
                                                                                                                ' flg is set, it goes at yy+15, level with the
                                                                                                                ' denominator's root sign.
                                                                                                                If flg = False Then
                                                                                                                    g.DrawString(backs.Substring(j, 1), fonttype1, Brushes.Black, xx + sb + 5 + (15 * j), 23 + yy - 12)
                                                                                                                    g.DrawString(backs.Substring(j, 1), fonttype1, Brushes.Black, xx + sb + 5 + (15 * j), 23 + yy - 12)
                                                                                                                Else
                                                                                                                    g.DrawString(backs.Substring(j, 1), fonttype1, Brushes.Black, xx + sb + 5 + (15 * j), 23 + yy - 8)
                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                End If
                                                                                            Next
                                                                                            ' The bar is sized from the denominator, at 13 px
                                                                                            ' per character plus 5, and drawn at yy+13, 2 px
                                                                                            ' below the top of the denominator line.
                                                                                            hlen = backs.ToString.Length * 13 + 5
                                                                                            g.DrawLine(pen1b, xx + sb + 5, 25 + yy - 12, xx + sb + hlen + 13, 25 + yy - 12)
                                                                                            ' Adding hlen + 12 puts the next character at
                                                                                            ' xx+sb+hlen+12, 1 px left of the bar's right end.
                                                                                            ' Example: a denominator of "12" gives hlen = 31,
                                                                                            ' and sb grows by 43.
                                                                                            sb = sb + hlen + 7 + 5
                                                                                            ' The fraction counts as its longer part plus one
                                                                                            ' unit, which in this branch is the denominator.
                                                                                            sum = sum + backs.ToString.Length + 1
                                                                                        Else
                                                                                            ' Numerator at least as long as the denominator. The
                                                                                            ' numerator starts unshifted, and the denominator
                                                                                            ' moves right by rplus, plus hnum = 2 when the
                                                                                            ' numerator holds a root. Example: roots "123",
                                                                                            ' backs "4" gives rplus = 14, so the denominator is
                                                                                            ' at xx+sb+19. hlen = 3*14+5 = 47, the bar runs from
                                                                                            ' xx+sb+5 to xx+sb+54, and sb grows by 54.
                                                                                            rplus = (roots.ToString.Length - backs.ToString.Length) * 7

                                                                                            ' Here the numerator starts unshifted at xx+sb+5,
                                                                                            ' and rplus moves the denominator instead.
                                                                                            sta = xx + sb + 5
                                                                                            sgyou = 0
                                                                                            syazi = 0
                                                                                            lineend = 0
                                                                                            hnum = 0
                                                                                            pmark = 0
                                                                                            For j As Integer = 0 To roots.Length - 1
                                                                                                If roots.Substring(j, 1) = "√" Then
                                                                                                    ' The √ is drawn unshifted. syazi, where the
                                                                                                    ' overline will start, is 20 px after the sign's
                                                                                                    ' left edge and 3 px past the 17 px advance.
                                                                                                    g.DrawString("√", fonttype1, Brushes.Black, sta, yy - 12)
                                                                                                    syazi = sta + 15 + 5
                                                                                                    sta = sta + 15 + 2
                                                                                                    sgyou = 6
                                                                                                    hnum = 2
                                                                                                Else
                                                                                                    If roots.Substring(j, 1) = "Æ" Then
                                                                                                        g.DrawString("+", fonttype1, Brushes.Black, sta, yy - 14)
                                                                                                        g.DrawString("-", fonttype1, Brushes.Black, sta, yy - 4)
                                                                                                        sta = sta + 14
                                                                                                    Else
                                                                                                        If roots.Substring(j, 1) = "^" Then
                                                                                                            g.DrawString("2", fonttype2, Brushes.Black, sta + 4, yy - 12)
                                                                                                            sta = sta + 10
                                                                                                        Else
                                                                                                            If roots.Substring(j, 1) >= "a" And roots.Substring(j, 1) <= "z" Then
                                                                                                                ' Letters here go at yy-17, 2 px higher than the
                                                                                                                ' same letters in the shorter-numerator branch.
                                                                                                                g.DrawString(roots.Substring(j, 1), fonttype3, Brushes.Black, sta, yy - 12 - 5)
                                                                                                            Else
                                                                                                                g.DrawString(roots.Substring(j, 1), fonttype1, Brushes.Black, sta, yy - 12)
                                                                                                            End If
                                                                                                            sta = sta + 14
                                                                                                        End If
                                                                                                    End If
                                                                                                End If
                                                                                                If sgyou = 6 Then
                                                                                                    If roots.Substring(j, 1) = "+" Or roots.Substring(j, 1) = "-" Then
                                                                                                        pmark = sta + 5 - 14
                                                                                                    End If
                                                                                                End If
                                                                                            Next
                                                                                            ' Example: roots "√2+1" starting at sta = X gives
                                                                                            ' syazi = X+20, pmark = X+36 and lineend = X+64. The
                                                                                            ' overline covers X+20 to X+36, over the 2 only.
                                                                                            ' With no sign, pmark stays 0 and the line runs to
                                                                                            ' lineend.
                                                                                            If sgyou = 6 Then
                                                                                                lineend = sta + 5
                                                                                                ' Once set, pmark is always below lineend, since sta
                                                                                                ' only grows and pmark trails sta by 9 px at the
                                                                                                ' sign. So pmark > 0 is the test that decides: a
                                                                                                ' sign after the √ stops the line there, and
                                                                                                ' otherwise the line runs to lineend.
                                                                                                If lineend > pmark And pmark > 0 Then
                                                                                                    g.DrawLine(pen1b, syazi, yy - 11, pmark, yy - 11)
                                                                                                Else
                                                                                                    g.DrawLine(pen1b, syazi, yy - 11, lineend, yy - 11)
                                                                                                End If
                                                                                            End If
                                                                                            ' Denominator characters here start at
                                                                                            ' xx+sb+5+rplus+hnum, so a root in the numerator
                                                                                            ' shifts them 2 px further right.
                                                                                            For j As Integer = 0 To backs.Length - 1
                                                                                                If backs.Substring(j, 1) >= "a" And backs.Substring(j, 1) <= "z" Then
                                                                                                    g.DrawString(backs.Substring(j, 1), fonttype3, Brushes.Black, xx + sb + 5 + rplus + hnum + (15 * j), 23 + yy - 12 - 5 + 2)
                                                                                                Else
                                                                                                    If backs.Substring(j, 1) = "^" Then
                                                                                                        g.DrawString("2", fonttype2, Brushes.Black, xx + sb + 5 + rplus + hnum + (15 * j), 23 + yy - 12 + 2)
                                                                                                    Else
                                                                                                        ' The denominator's root sign and its 10 px or 25 px
                                                                                                        ' overline move with rplus and hnum like the other
                                                                                                        ' denominator characters. Each one also sets flg, as
                                                                                                        ' in the other branch.
                                                                                                        If backs.Substring(j, 1) = "ß" Then
                                                                                                            g.DrawString("√", fonttype1, Brushes.Black, xx + sb + 5 + rplus + hnum + (15 * j), 23 + yy - 8)
                                                                                                            flg = True
                                                                                                            g.DrawLine(pen1b, xx + sb + 15 + rplus + hnum + (15 * (j + 1)), 25 + yy - 9, xx + sb + 15 + rplus + hnum + (15 * (j + 1)) + 10, 25 + yy - 9)
                                                                                                        Else
                                                                                                            If backs.Substring(j, 1) = "á" Then
                                                                                                                g.DrawString("√", fonttype1, Brushes.Black, xx + sb + 5 + rplus + hnum + (15 * j), 23 + yy - 8)
                                                                                                                flg = True
                                                                                                                g.DrawLine(pen1b, xx + sb + 15 + rplus + hnum + (15 * (j + 1)), 25 + yy - 9, xx + sb + 15 + rplus + hnum + (15 * (j + 1)) + 25, 25 + yy - 9)
                                                                                                            Else
                                                                                                                If flg = False Then
                                                                                                                    g.DrawString(backs.Substring(j, 1), fonttype1, Brushes.Black, xx + sb + 5 + rplus + hnum + (15 * j), 23 + yy - 12)
                                                                                                                Else
                                                                                                                    g.DrawString(backs.Substring(j, 1), fonttype1, Brushes.Black, xx + sb + 5 + rplus + hnum + (15 * j), 23 + yy - 8)
                                                                                                                End If

                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                End If
                                                                                            Next
                                                                                            ' sgyou is 6 when the numerator holds a root, and it
                                                                                            ' widens both the bar and the advance by 6 px.
                                                                                            hlen = roots.ToString.Length * 14 + 5
                                                                                            ' Example: roots "√2+1" and backs "3". Then hlen = 4
                                                                                            ' × 14 + 5 = 61, the bar runs from xx+sb+5 to
                                                                                            ' xx+sb+74, and sb grows by 74.
                                                                                            g.DrawLine(pen1b, xx + sb + 5, 25 + yy - 12, xx + sb + hlen + 7 + sgyou, 25 + yy - 12)
                                                                                            sb = sb + hlen + 7 + 5 + sgyou - 5
                                                                                            ' The unit count is the numerator length plus one,
                                                                                            ' matching the other branch's count of the longer
                                                                                            ' part.
                                                                                            sum = sum + roots.ToString.Length + 1
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                            Else
                                                                                ' Any character without a marker meaning is drawn in
                                                                                ' fonttype1 on the text line, including the blanks
                                                                                ' added as padding.
                                                                                g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + sb, yy)
                                                                                ' LenB gives 1 for a half-width character and 2 for
                                                                                ' a full-width one. Half-width text advances 14 px
                                                                                ' and counts 1 unit; full-width text advances 28 px
                                                                                ' and counts 2. "°" takes two bytes in Shift_JIS, so
                                                                                ' it lands in the full-width branch, where it counts
                                                                                ' 2 units but advances only 12 px.
                                                                                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                                    sb = sb + 14
                                                                                    sum = sum + 1
                                                                                Else
                                                                                    If Strings.Left(st, 1) = "°" Then
                                                                                        sb = sb + 12
                                                                                    Else
                                                                                        sb = sb + 28
                                                                                    End If
                                                                                    sum = sum + 2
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
                    End If
                End If
            End If

            ' Wrap rule. sum counts half-width units, with a full-width character adding 2, and sb
            ' counts pixels. A line breaks after su*2 units or once sb passes 27*su. With su = 45
            ' that is 90 units or 1215 px; with su = 5 it is 10 units or 135 px. The check runs
            ' only after a whole token, so a root, run or fraction is never split across lines.
            If sum >= su * 2 Or sb > 27 * su Then
                ' Mid(st, 2, 1) is the character the next pass would draw. If it is a comma or
                ' full stop, it is drawn at the end of this line so it does not open the next one.
                ' Appending a space and removing the current character here, then the removal at
                ' 576, consumes both characters while keeping the string length.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    ' Mid is 1-based, so Mid(st, 2, 1) is the second character. The punctuation is
                    ' drawn at xx+sb, just past the line's end, so it can reach beyond the wrap
                    ' limit.
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + sb, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                ' lastsb keeps the finished line's width before sb resets.
                lastsb = sb
                sum = 0
                ' The next line starts 40 px lower, at the same xx.
                yy = yy + waru
                sb = 0
            End If
            ' Every pass ends by dropping the character it handled. The token branches have
            ' already moved st to their closing marker, which this removes.
            st = st.Remove(0, 1)
        Next
        ' Only the private scratch is disposed here. g, the page surface, stays open for later
        ' calls.
        g3.Dispose()
        img3.Dispose()
    End Sub
    ''' <summary>
    ''' Same markup and the same fixed-pass and wrap rules as gyou2, but drawn through the field g3
    ''' onto the 300×600 img3, not the page. There is no Þ/Ý handling, &amp;…&amp; roots use the
    ''' fixed fonts fntcc and fnt, and denominators handle only letters and plain characters.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        ' The layout variables match gyou2's. There is no flg, so nothing here lowers denominator
        ' characters.
        Dim si, sum, sb, waru, lastsb, rplus, hlen, sta, sgyou, syazi, lineend, pmark, hnum As Integer
        Dim str, strue, roots, backs, fuku As String
        Dim rsta, rlen As Integer
        ' kimg is the bracket scratch here because g3 is the output surface.
        Dim kimg As Bitmap = New Bitmap(50, 100)
        Dim kg As Graphics = Graphics.FromImage(kimg)

        waru = 40
        ' As in gyou2, text goes 12 px below the given y and lines are 40 px apart.
        yy = 12 + yy
        sb = 0
        sum = 0
        ' The pass count is fixed at st's starting length, and the token branches pad st exactly
        ' as gyou2 does, so the same rules about closing markers apply.
        For i As Integer = 1 To st.Length
            ' Characters from a to z take this branch, testing only the first character of st.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + sb, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    sb = sb + 22
                Else
                    sb = sb + 15
                End If
                sum = sum + 1
            Else
                If Strings.Left(st, 1) = "~" Then
                    g3.DrawString("3", fonttype2, Brushes.Black, xx + sb + 3, yy)
                    sb = sb + 12
                    sum = sum + 1
                Else
                    If Strings.Left(st, 1) = "¡" Then
                        g3.DrawString("4", fonttype2, Brushes.Black, xx + sb + 3, yy)
                        sb = sb + 12
                        sum = sum + 1
                    Else
                        If Strings.Left(st, 1) = "Í" Then
                            kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            kg.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                            ' The 50×200 stretched block is drawn onto img3, which is 300 wide and
                            ' 600 tall, so a bracket near its right or bottom edge is clipped to
                            ' the bitmap.
                            g3.DrawImage(kimg, xx + sb + 5, yy - 12, 50, 200)
                            sb = sb + 11
                            sum = sum + 1
                        Else
                            If Strings.Left(st, 1) = "Ì" Then
                                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                kg.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                                g3.DrawImage(kimg, xx + sb + 3, yy - 12, 50, 200)
                                sb = sb + 14 - 5 + 3
                                sum = sum + 1
                            Else
                                If Strings.Left(st, 1) = "Ú" Then
                                    kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    kg.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                                    g3.DrawImage(kimg, xx + sb + 5, yy - 12, 50, 200)
                                    sb = sb + 11
                                    sum = sum + 1
                                Else
                                    If Strings.Left(st, 1) = "Ù" Then
                                        kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        kg.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                                        g3.DrawImage(kimg, xx + sb + 3, yy - 12, 50, 200)
                                        sb = sb + 14 - 5 + 3
                                        sum = sum + 1
                                    Else
                                        If Strings.Left(st, 1) = "&" Then
                                            st = st.Remove(0, 1) + "   "
                                            si = st.IndexOf("&")
                                            str = Strings.Left(st, si)
                                            fuku = ""
                                            For kk = 1 To str.Length + 2
                                                fuku = fuku + " "
                                            Next
                                            st = st.Remove(0, si) + fuku
                                            ' The root sign uses fnt and the payload's letters use
                                            ' fntcc, so the bold choice in Form52_Load does not
                                            ' reach text inside a root here.
                                            g3.DrawString("√", fnt, Brushes.Black, xx + sb + 3, yy)

                                            sb = sb + 19
                                            sum = sum + 1
                                            strue = str
                                            For k As Integer = 1 To str.Length
                                                If Strings.Left(strue, 1) >= "a" And Strings.Left(strue, i) < "{" Then
                                                    g3.DrawString(Strings.Left(strue, 1), fntcc, Brushes.Black, xx + sb, yy - 6 + 3)
                                                    If Strings.Left(strue, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                                                        sb = sb + 18
                                                    Else
                                                        sb = sb + 18
                                                    End If
                                                    sum = sum + 1
                                                Else
                                                    If Strings.Left(strue, 1) = "^" Then
                                                        g3.DrawString("2", fntt, Brushes.Black, xx + sb, yy)
                                                        sb = sb + 10
                                                        sum = sum + 1
                                                    Else
                                                        If Strings.Left(strue, 1) >= "'" And Strings.Left(strue, 1) < ":" Then
                                                            ' Digits and the other payload characters use fnt as
                                                            ' well, drawn 1 px below plain text.
                                                            g3.DrawString(Strings.Left(strue, 1), fnt, Brushes.Black, xx + sb, yy - 6 + 7)
                                                            sb = sb + 15
                                                            sum = sum + 1
                                                        Else
                                                            g3.DrawString(Strings.Left(strue, 1), fnt, Brushes.Black, xx + sb, yy - 6 + 7)
                                                            sb = sb + 23
                                                            sum = sum + 1
                                                        End If
                                                    End If
                                                End If
                                                strue = strue.Remove(0, 1)
                                            Next
                                            ' The overline rule is the one gyou2 uses: from 16 px
                                            ' per payload character back from sb, plus 10, to 5 px
                                            ' past sb, at yy+1.
                                            g3.DrawLine(pen1b, xx + sb - str.Length * 16 + 10, yy + 1, xx + sb + 5, yy + 1)
                                        Else
                                            If Strings.Left(st, 1) = "@" Then
                                                st = st.Remove(0, 1) + "   "
                                                si = st.IndexOf("@")
                                                str = Strings.Left(st, si)
                                                fuku = ""
                                                For kk = 1 To str.Length + 2
                                                    fuku = fuku + " "
                                                Next
                                                st = st.Remove(0, si) + fuku
                                                ' The @ run goes onto img3 in fonttype1 and advances
                                                ' 16 px and one unit per character.
                                                g3.DrawString(str, fonttype1, Brushes.Black, xx + sb + 3, yy)
                                                sb = sb + (str.Length * 16)
                                                sum = sum + str.Length
                                            Else
                                                If Strings.Left(st, 1) = "¢" Then
                                                    st = st.Remove(0, 1) + "   "
                                                    si = st.IndexOf("¢")
                                                    str = Strings.Left(st, si)
                                                    fuku = ""
                                                    For kk = 1 To str.Length + 2
                                                        fuku = fuku + " "
                                                    Next
                                                    st = st.Remove(0, si) + fuku
                                                    g3.DrawString(str, fonttype1, Brushes.Black, xx + sb + 3, yy)
                                                    sb = sb + (str.Length * 16)
                                                    sum = sum + str.Length
                                                    g3.DrawArc(pen1b, sb - str.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                                Else
                                                    If Strings.Left(st, 1) = "Æ" Then
                                                        ' Æ stacks + and - 10 px apart, as in gyou2, and
                                                        ' takes 17 px.
                                                        g3.DrawString("+", fonttype1, Brushes.Black, xx + sb + 3, yy - 2)
                                                        g3.DrawString("-", fonttype1, Brushes.Black, xx + sb + 3, yy + 8)
                                                        sb = sb + 17
                                                        sum = sum + 1
                                                    Else
                                                        If Strings.Left(st, 1) = "^" Then
                                                            g3.DrawString("2", fonttype2, Brushes.Black, xx + sb + 3, yy)
                                                            sb = sb + 12
                                                            sum = sum + 1
                                                        Else
                                                            If Strings.Left(st, 1) = "Ò" Then
                                                                g3.DrawString("2", fonttype2, Brushes.Black, xx + sb + 3, yy - 12)
                                                                sb = sb + 12
                                                                sum = sum + 1
                                                            Else
                                                                If Strings.Left(st, 1) = "Ó" Then
                                                                    g3.DrawString("3", fonttype2, Brushes.Black, xx + sb + 3, yy - 12)
                                                                    sb = sb + 12
                                                                    sum = sum + 1
                                                                Else
                                                                    ' The fraction parsing matches gyou2: the opening #,
                                                                    ' the / and the closing # must all be present, and
                                                                    ' the same fixed blanks are appended.
                                                                    If Strings.Left(st, 1) = "#" Then
                                                                        st = st.Remove(0, 1) + "  "
                                                                        si = st.IndexOf("/")
                                                                        roots = Strings.Left(st, si)
                                                                        st = st.Remove(0, si + 1) + "                   　  "
                                                                        si = st.IndexOf("#")
                                                                        backs = Strings.Left(st, si)
                                                                        st = st.Remove(0, si) + "                    　 "
                                                                        sb = sb + 2
                                                                        If roots = "0" Then
                                                                            g3.DrawString("0", fonttype1, Brushes.Black, xx + sb, yy)
                                                                            sb = sb + 15
                                                                            sum = sum + 1
                                                                        Else
                                                                            If backs = "1" Then
                                                                                g3.DrawString(roots, fonttype1, Brushes.Black, xx + sb, yy)
                                                                                sb = sb + (roots.Length * 15)
                                                                                sum = sum + roots.ToString.Length
                                                                            Else
                                                                                If roots.ToString.Length < backs.ToString.Length Then
                                                                                    rplus = (backs.ToString.Length - roots.ToString.Length) * 7

                                                                                    sta = xx + sb + 5
                                                                                    sgyou = 0
                                                                                    syazi = 0
                                                                                    lineend = 0
                                                                                    hnum = 0
                                                                                    pmark = 0
                                                                                    ' The numerator layout in this branch matches
                                                                                    ' gyou2's, shifted right by rplus, with the same 17,
                                                                                    ' 14, 10 and 14 px advances.
                                                                                    For j As Integer = 0 To roots.Length - 1
                                                                                        If roots.Substring(j, 1) = "√" Then
                                                                                            g3.DrawString("√", fonttype1, Brushes.Black, sta + rplus, yy - 12)
                                                                                            syazi = sta + 15 + 5
                                                                                            sta = sta + 15 + 2
                                                                                            sgyou = 6
                                                                                            hnum = 2
                                                                                            rsta = sta
                                                                                            rlen = roots.Length - roots.IndexOf("√")
                                                                                        Else
                                                                                            If roots.Substring(j, 1) = "Æ" Then
                                                                                                g3.DrawString("+", fonttype1, Brushes.Black, sta + rplus, yy - 14)
                                                                                                g3.DrawString("-", fonttype1, Brushes.Black, sta + rplus, yy - 4)
                                                                                                sta = sta + 14
                                                                                            Else
                                                                                                If roots.Substring(j, 1) = "^" Then
                                                                                                    g3.DrawString("2", fonttype2, Brushes.Black, sta + rplus + 4, yy - 12)
                                                                                                    sta = sta + 10
                                                                                                Else
                                                                                                    If roots.Substring(j, 1) >= "a" And roots.Substring(j, 1) <= "z" Then
                                                                                                        g3.DrawString(roots.Substring(j, 1), fonttype3, Brushes.Black, sta + rplus, yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        g3.DrawString(roots.Substring(j, 1), fonttype1, Brushes.Black, sta + rplus, yy - 12)
                                                                                                    End If
                                                                                                    sta = sta + 14
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                        If sgyou = 6 Then
                                                                                            If roots.Substring(j, 1) = "+" Or roots.Substring(j, 1) = "-" Then
                                                                                                pmark = sta + 5 - 14
                                                                                            End If
                                                                                        End If
                                                                                    Next
                                                                                    If roots.IndexOf("√") >= 0 Then
                                                                                        ' The overline starts at rsta shifted by rplus and
                                                                                        ' spans 15 px per character from the √ on, less 7,
                                                                                        ' at yy-11.
                                                                                        g3.DrawLine(pen1b, rsta + rplus, yy - 11, rsta + rplus + 15 * rlen - 7, yy - 11)
                                                                                    End If

                                                                                    ' This denominator has two cases only: letters at
                                                                                    ' yy+8, and everything else, including ^, ß and á,
                                                                                    ' drawn as itself at yy+11.
                                                                                    For j As Integer = 0 To backs.Length - 1
                                                                                        If backs.Substring(j, 1) >= "a" And backs.Substring(j, 1) <= "z" Then
                                                                                            g3.DrawString(backs.Substring(j, 1), fonttype3, Brushes.Black, xx + sb + 5 + (15 * j), 23 + yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            g3.DrawString(backs.Substring(j, 1), fonttype1, Brushes.Black, xx + sb + 5 + (15 * j), 23 + yy - 12)
                                                                                        End If
                                                                                    Next
                                                                                    ' The bar and advance match gyou2: hlen is 13 px per
                                                                                    ' denominator character plus 5, the bar ends at
                                                                                    ' xx+sb+hlen+13, and sb grows by hlen + 12. Example:
                                                                                    ' a denominator of "12" gives hlen = 31 and an
                                                                                    ' advance of 43.
                                                                                    hlen = backs.ToString.Length * 13 + 5
                                                                                    g3.DrawLine(pen1b, xx + sb + 5, 25 + yy - 12, xx + sb + hlen + 13, 25 + yy - 12)
                                                                                    sb = sb + hlen + 7 + 5
                                                                                    sum = sum + backs.ToString.Length + 1
                                                                                Else
                                                                                    rplus = (roots.ToString.Length - backs.ToString.Length) * 7

                                                                                    sta = xx + sb + 5
                                                                                    sgyou = 0
                                                                                    syazi = 0
                                                                                    lineend = 0
                                                                                    hnum = 0
                                                                                    pmark = 0
                                                                                    For j As Integer = 0 To roots.Length - 1
                                                                                        If roots.Substring(j, 1) = "√" Then
                                                                                            g3.DrawString("√", fonttype1, Brushes.Black, sta, yy - 12)
                                                                                            syazi = sta + 15 + 5
                                                                                            sta = sta + 15 + 2
                                                                                            sgyou = 6
                                                                                            hnum = 2
                                                                                        Else
                                                                                            If roots.Substring(j, 1) = "Æ" Then
                                                                                                g3.DrawString("+", fonttype1, Brushes.Black, sta, yy - 14)
                                                                                                g3.DrawString("-", fonttype1, Brushes.Black, sta, yy - 4)
                                                                                                sta = sta + 14
                                                                                            Else
                                                                                                If roots.Substring(j, 1) = "^" Then
                                                                                                    g3.DrawString("2", fonttype2, Brushes.Black, sta + 4, yy - 12)
                                                                                                    sta = sta + 10
                                                                                                Else
                                                                                                    If roots.Substring(j, 1) >= "a" And roots.Substring(j, 1) <= "z" Then
                                                                                                        ' Numerator letters here go at yy-15, 2 px lower
                                                                                                        ' than in gyou2's matching branch.
                                                                                                        g3.DrawString(roots.Substring(j, 1), fonttype3, Brushes.Black, sta, yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        g3.DrawString(roots.Substring(j, 1), fonttype1, Brushes.Black, sta, yy - 12)
                                                                                                    End If
                                                                                                    sta = sta + 14
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                        If sgyou = 6 Then
                                                                                            If roots.Substring(j, 1) = "+" Or roots.Substring(j, 1) = "-" Then
                                                                                                pmark = sta + 5 - 14
                                                                                            End If
                                                                                        End If
                                                                                    Next
                                                                                    If sgyou = 6 Then
                                                                                        lineend = sta + 5
                                                                                        ' As in gyou2, the overline stops at pmark when a
                                                                                        ' sign follows the √ and otherwise runs to lineend,
                                                                                        ' 5 px past the last character's advance.
                                                                                        If lineend > pmark And pmark > 0 Then
                                                                                            g3.DrawLine(pen1b, syazi, yy - 11, pmark, yy - 11)
                                                                                        Else
                                                                                            g3.DrawLine(pen1b, syazi, yy - 11, lineend, yy - 11)
                                                                                        End If
                                                                                    End If
                                                                                    For j As Integer = 0 To backs.Length - 1
                                                                                        If backs.Substring(j, 1) >= "a" And backs.Substring(j, 1) <= "z" Then
                                                                                            g3.DrawString(backs.Substring(j, 1), fonttype3, Brushes.Black, xx + sb + 5 + rplus + hnum + (15 * j), 23 + yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            ' Plain denominator characters always go at yy+11
                                                                                            ' here, with no flg to lower them.
                                                                                            g3.DrawString(backs.Substring(j, 1), fonttype1, Brushes.Black, xx + sb + 5 + rplus + hnum + (15 * j), 23 + yy - 12)
                                                                                        End If
                                                                                    Next
                                                                                    hlen = roots.ToString.Length * 14 + 5
                                                                                    ' The bar and advance follow gyou2's
                                                                                    ' longer-numerator branch, widened by sgyou = 6 when
                                                                                    ' the numerator holds a root.
                                                                                    g3.DrawLine(pen1b, xx + sb + 5, 25 + yy - 12, xx + sb + hlen + 7 + sgyou, 25 + yy - 12)
                                                                                    sb = sb + hlen + 7 + 5 + sgyou - 5
                                                                                    sum = sum + roots.ToString.Length + 1
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    Else
                                                                        ' Plain characters follow the same LenB rule: 14 px
                                                                        ' and 1 unit for half-width, 28 px and 2 units for
                                                                        ' full-width, and 12 px and 2 units for °.
                                                                        g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + sb, yy)
                                                                        If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                            sb = sb + 14
                                                                            sum = sum + 1
                                                                        Else
                                                                            If Strings.Left(st, 1) = "°" Then
                                                                                sb = sb + 12
                                                                            Else
                                                                                sb = sb + 28
                                                                            End If
                                                                            sum = sum + 2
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
            End If

            ' img3 is 300 px wide, so with xx = 0 the pixel limit of 27 × su stays inside it only
            ' for su up to 11 (27 × 11 = 297). A token that finishes past the limit has already
            ' been drawn before this check runs.
            If sum >= su * 2 Or sb > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + sb, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                lastsb = sb
                sum = 0
                yy = yy + waru
                sb = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' Only the bracket scratch is disposed. g3 and img3 are fields and stay usable for later
        ' calls.
        kg.Dispose()
        kimg.Dispose()
    End Sub


    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        ' The question appears on every click of the picture box, and only Yes leads to a copy.
        Dim r As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", _
          "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If r = DialogResult.Yes Then
            With PictureBox1
                ' The check skips the copy when the picture box holds no image.
                If Not .Image Is Nothing Then
                    ' Passing True keeps the image on the clipboard after the application exits.
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Builds the page once, when the form loads, from Form51's radio buttons, arrays and g4can1 to
    ''' g4can3, so Form51 must be filled before this form is shown. Later changes on Form51 are not
    ''' redrawn.
    ''' </summary>
    Private Sub Form52_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' i is the copy index. The question loop uses k, and its inner loop uses kk.
        Dim i As Integer

        ' The fonts are chosen first because every gyou2 call draws with fonttype1 to fonttype3.
        If Form51.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        ' xx and yy are the current question's band origin, and every position read from moniti is
        ' added to them.
        Dim xx, yy As Integer
        ' Only indices 1 to 100 are copied. Each question uses a block of 20 slots starting at
        ' (k-1)*20, so three questions use slots 1 to 60.
        For i = 1 To 100
            ' The arrays are copied element by element, so assigning new elements on Form51 later
            ' does not change these copies.
            mondai(i) = Form51.mondai(i)
            moniti(i) = Form51.moniti(i)
            monstkota(i) = Form51.monstkota(i)
            monkotas(i) = Form51.monkotas(i)
        Next
        ' A new Bitmap starts transparent, so the page is filled white before anything is drawn;
        ' otherwise the printed and copied image would have no background.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        ' Each question is drawn fully, picture then number then text, before the next one. A
        ' later band's picture is drawn over any earlier text that spills into that band.
        For k = 1 To 3
            Select Case k
                Case 1
                    ' All three bands start at the left edge, and only yy differs between them.
                    xx = 0
                    yy = 0
                    ' pic is pointed at Form51's bitmap, not copied, so the page shows whatever
                    ' that bitmap holds when this runs.
                    pic = Form51.g4can1
                Case 2
                    xx = 0
                    ' Each question owns a 645 px band, and 3 × 645 = 1935, the page height.
                    yy = 645
                    pic = Form51.g4can2
                Case 3
                    xx = 0
                    ' Band 3 starts at 2 × 645 = 1290 and ends at the page's bottom edge, 1935.
                    yy = 1290
                    pic = Form51.g4can3
            End Select

            ' In each block, slots 18 and 19 of moniti give the picture's x and y within the band,
            ' and slot 17 its square side. The picture is drawn only when x or y is nonzero, so
            ' one at exactly (0, 0) is skipped, and a side of 0 draws it without scaling to a side
            ' length. Example for k = 2: x = moniti(38), y = moniti(39), side = moniti(37). It is
            ' drawn before the text so the text lands on top.
            If moniti(18 + (k - 1) * 20) <> 0 Or moniti(19 + (k - 1) * 20) <> 0 Then
                If moniti(17 + (k - 1) * 20) <> 0 Then
                    ' Example: with k = 1, moniti(18) = 700, moniti(19) = 100 and moniti(17) =
                    ' 400, the picture is scaled into a 400×400 square at (700, 100). With k = 3
                    ' and the same values in slots 57 to 59, it goes to (700, 1390).
                    g.DrawImage(pic, moniti(18 + (k - 1) * 20) + xx, moniti(19 + (k - 1) * 20) + yy, moniti(17 + (k - 1) * 20), moniti(17 + (k - 1) * 20))
                Else
                    ' Without a side length, DrawImage places the picture at its own size from the
                    ' given corner.
                    g.DrawImage(pic, moniti(18 + (k - 1) * 20) + xx, moniti(19 + (k - 1) * 20) + yy)
                End If
            End If

            ' The question number, such as "2.", goes at the left edge on the line moniti(1)
            ' gives, wrapping after 5 full-width units.
            gyou2(0 + xx, moniti(1 + (k - 1) * 20) + yy, k.ToString + ".", 5)
            ' When checked, mondai(1) goes at the band top, and mondai(2) to mondai(19) go at the
            ' y offsets in moniti(2) to moniti(19). Each wraps at moniti(20) full-width
            ' characters, or 45 when that is 0, and empty lines are skipped. Otherwise only
            ' mondai(20) is drawn, as one block from the band top.
            If Form51.RadioButton40.Checked = True Then
                ' This line and the one at 980 have no empty check, so these entries must not be
                ' Nothing.
                gyou2(20 + xx, 0 + yy, mondai(1 + (k - 1) * 20), 45)

                For kk = 2 To 19
                    ' In Visual Basic a Nothing string compares equal to "", so both empty and
                    ' never-set entries are skipped.
                    If mondai(kk + (k - 1) * 20) <> "" Then
                        If moniti(20 + (k - 1) * 20) <> 0 Then
                            ' Example: k = 2 and kk = 3 draw mondai(23) at y = moniti(23) + 645,
                            ' wrapping at moniti(40) full-width characters.
                            gyou2(20 + xx, moniti(kk + (k - 1) * 20) + yy, mondai(kk + (k - 1) * 20), moniti(20 + (k - 1) * 20))
                        Else
                            gyou2(20 + xx, moniti(kk + (k - 1) * 20) + yy, mondai(kk + (k - 1) * 20), 45)
                        End If
                    End If
                Next
            Else
                ' mondai(20), mondai(40) or mondai(60) is drawn as one block from the band top, 20
                ' px in. Its 17th line would start at 12 + 16 × 40 = 652 px, past the 645 px band,
                ' so longer blocks reach the next band.
                gyou2(20 + xx, 0 + yy, mondai(20 + (k - 1) * 20), 45)
            End If
        Next
        ' The picture box shows this same bitmap, and printing and the clipboard copy both read it
        ' through PictureBox1.Image.
        PictureBox1.Image = img
    End Sub
End Class
