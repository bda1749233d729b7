''' <summary>
''' Lays out six numbered problems on a 1300x1935 white bitmap in two columns of three, shows a
''' scaled copy in PictureBox1, prints the full bitmap from Button1 and copies the shown image to
''' the clipboard on a click. Form63_Load copies the question, sub-line, offset and answer arrays
''' from Form61, picks the three fonts the renderer uses, then calls gyou2 once per text run. gyou2
''' reads a string one character at a time, drawing glyphs at a growing x offset and treating marker
''' characters as roots, fractions, brackets, raised digits and framed runs, wrapping at a width
''' limit. gyou23 runs the same interpreter on img3. The fonttype fields are only set in
''' Form63_Load, so neither renderer may run before it.
''' </summary>
Public Class Form65
    ''' <summary>
    ''' Counts bytes under Shift_JIS, where a half-width character takes one byte and a full-width
    ''' one takes two; gyou2 compares this count with the string length to tell the two widths
    ''' apart, e.g. "A" gives 1 against length 1, while "あ" gives 2 against length 1.
    ''' </summary>
    Shared Function LenB(ByVal stTarget As String) As Integer
        '引数　：stTarget チェック対象文字列
        '戻り値：バイト数

        '備考　：一文字を１バイトで数える（半角１バイト、全角２バイト）。
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength is larger than its
    ''' length; a negative iLength makes Substring throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        'パラメータ  stTarget ・・・ 対象となる文字列
        '            iLength  ・・・ 長さ
        '戻り値        Right文字列（対象文字列より長い場合は、stTargetをそのまま返す）

        If iLength > stTarget.Length Then
            Return stTarget
        Else
            ' The start index is Length - iLength, e.g. "abcde" with 2 starts at 3 and gives "de";
            ' iLength equal to the length starts at 0 and gives the whole string.
            Return stTarget.Substring(stTarget.Length - iLength)
        End If
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength is larger than its
    ''' length; iLength 0 gives an empty string.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        'パラメータ  stTarget ・・・ 対象となる文字列
        '            iLength  ・・・ 長さ
        '戻り値        Left文字列（対象文字列より長い場合は、stTargetをそのまま返す）

        If iLength > stTarget.Length Then
            Return stTarget
        Else
            ' Takes characters 0 to iLength - 1, e.g. "abcde" with 2 gives "ab".
            Return stTarget.Substring(0, iLength)
        End If
    End Function
    Dim memoryImage As Bitmap
    ''' <summary>
    ''' Display bitmap; Form63_Load shrinks img into it at about 0.47 on both axes (610/1300 and
    ''' 908/1935), so the page keeps nearly the same proportions on screen.
    ''' </summary>
    Public canvas As Bitmap = New Bitmap(610, 908)
    ''' <summary>
    ''' Drawing surface bound to canvas, used only for the single scale-down step in Form63_Load.
    ''' </summary>
    Public gc As Graphics = Graphics.FromImage(canvas)

    ''' <summary>
    ''' Full-size page; gyou2, gkakko and the column divider draw on it through g, and pd_PrintPage
    ''' prints it whole.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)                 'img作成
    Dim g As Graphics = Graphics.FromImage(img)       'gをimgに関連ずける

    Dim img2 As New Bitmap(600, 600)                 'img2作成
    Dim g2 As Graphics = Graphics.FromImage(img2)    'g2をimg2に関連ずける

    ''' <summary>
    ''' kakko and gyou23 draw on this 300x600 surface through g3, so anything placed past x 300 or y
    ''' 600 is clipped.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)                 'img3作成
    Dim g3 As Graphics = Graphics.FromImage(img3)    'g3をimg3に関連ずける

    ''' <summary>
    ''' kakko and gkakko declare their own local img4 and g4, which hide these two fields inside
    ''' those methods.
    ''' </summary>
    Dim img4 As New Bitmap(600, 600)                 'img4作成
    Dim g4 As Graphics = Graphics.FromImage(img4)    'g4をimg4に関連ずける

    Dim pic As New Bitmap(600, 600)                 'pic作成
    Dim pg As Graphics = Graphics.FromImage(pic)    'pgをpicに関連ずける

    ''' <summary>
    ''' A pool of fonts; Form63_Load picks three of them as fonttype1 for ordinary glyphs, fonttype2
    ''' for the small raised digits and fonttype3 for the single letters the interpreter draws.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23)  'フォント設定
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)         'フォント設定

    Dim fnt As New Font("ＭＳ 明朝", 20)           'フォント設定
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)    'フォント設定
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)    'フォント設定

    Dim fntc As New Font("Times New Roman", 26)   'フォント設定
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)     'フォント設定
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)     'フォント設定

    Dim fntgb As New Font("ＭＳ 明朝", 16, FontStyle.Bold)    'フォント設定
    Dim fntgeb As New Font("Times New Roman", 16, FontStyle.Bold Or FontStyle.Italic)     'フォント設定

    Dim fnttb As New Font("ＭＳ Ｐゴシック", 9, FontStyle.Bold)  'フォント設定

    Dim fntg As New Font("ＭＳ 明朝", 16)           'フォント設定
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)     'フォント設定
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)   'フォント設定


    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)  'フォント設定

    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)  'フォント設定
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)   'フォント設定
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)  'フォント設定

    ''' <summary>
    ''' pen1b draws every root bar, fraction bar, arc and the column divider; the other pens are not
    ''' used by the methods shown here.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)      '黒１の線　作成
    Dim pen2b As New Pen(Color.Black, 2)      '黒２の線　作成
    Dim pen3b As New Pen(Color.Black, 3)      '黒３の線　作成
    Dim pen4b As New Pen(Color.Black, 4)      '黒４の線　作成
    Dim hpen As New Pen(Color.Black, 1)      '黒１の線　作成
    Dim npen As New Pen(Color.Black, 1)      '黒１の線　作成
    Dim pen1r As New Pen(Color.Red, 1)      '赤1の線　作成

    Private rnd As New Random       'ランダム作成

    ''' <summary>
    ''' Vertical offset of each sub-line, added to the problem's PntY in Form63_Load; only indices 1
    ''' to 100 are filled.
    ''' </summary>
    Public moniti(100) As Integer
    ''' <summary>
    ''' Answer text for each problem; Form63_Load reads indices 1 to 6 and puts "答え  " in front of
    ''' it.
    ''' </summary>
    Public monkotas(100) As String
    ''' <summary>
    ''' Sub-line text keyed by problem number plus ten times (row - 1), so index 23 is row 3 of
    ''' problem 3; empty entries are skipped.
    ''' </summary>
    Public monstkota(100) As String
    ''' <summary>
    ''' Has room for indices 0 to 121, but Form63_Load copies only 1 to 100 and draws only 1 to 6.
    ''' </summary>
    Public mondai(121) As String      '問題文
    Public monnum As Integer          '問題数
    ''' <summary>
    ''' Assigned in Form63_Load from the RadioButton1 choice; the two interpreters use it for
    ''' ordinary glyphs and brackets.
    ''' </summary>
    Private fonttype1 As Font        'ビットフォント位置
    ''' <summary>
    ''' Small font for the raised or lowered digits the markers produce.
    ''' </summary>
    Private fonttype2 As Font        'ビットフォント位置
    ''' <summary>
    ''' Italic font for the single letters the interpreters draw.
    ''' </summary>
    Private fonttype3 As Font        'ビットフォント位置

    ''' <summary>
    ''' Builds a PrintDocument whose PrintPage handler draws img, then shows the print dialog and
    ''' the page setup dialog in turn; printing only starts when both return OK, so cancelling
    ''' either one prints nothing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim pd As New System.Drawing.Printing.PrintDocument()

        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        Dim dg As New System.Windows.Forms.PrintDialog()
        dg.Document = pd
        Dim ps As New System.Windows.Forms.PageSetupDialog()
        ps.Document = pd
        ' Page margins are in hundredths of an inch, so 150 on every side gives a 1.5 inch border;
        ' setting them before ShowDialog makes them the values the page setup dialog opens with.
        ps.PageSettings.Margins.Top = 150 '上マージン
        ps.PageSettings.Margins.Bottom = 150 '下マージン
        ps.PageSettings.Margins.Right = 150 '右マージン
        ps.PageSettings.Margins.Left = 150 '左マージン

        ' Page setup is offered only after a printer is chosen, and it is applied to the same
        ' document that Print then uses.
        If dg.ShowDialog() = DialogResult.OK Then
            If ps.ShowDialog() = DialogResult.OK Then
                pd.Print()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stretches the whole img into the margin rectangle, so the drawing takes that rectangle's
    ''' proportions rather than its own 1300x1935 shape.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        '余白を考慮した印刷可能範囲
        Dim rect As Rectangle = e.MarginBounds

        '１行目に上で準備した画像を印刷
        e.Graphics.DrawImage(img, rect)

        ' Everything fits in one image, so the job always stops after a single page.
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Draws a "{" in fntc on a white 30x60 scratch bitmap, then stretches it into g3 as a box 30
    ''' wide and bai tall, placed 10 px left of and 13 px above (xx, yy); because the scratch is
    ''' filled white, the whole box covers what lies under it.
    ''' </summary>
    Public Sub kakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        Dim img4 As New Bitmap(30, 60)
        Dim g4 As Graphics = Graphics.FromImage(img4)

        g4.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g4.DrawString("{", fntc, Brushes.Black, 0, 0)

        ' bai sets only the height, so a larger bai makes the brace taller without making it
        ' wider; e.g. 120 stretches the 60 px scratch to twice its height.
        g3.DrawImage(img4, xx - 10, yy - 13, 30, bai) '中心座標指定
        ' The scratch bitmap and its Graphics are made on each call, so both are disposed here
        ' before returning.
        g4.Dispose()
        img4.Dispose()

    End Sub
    ''' <summary>
    ''' Same brace drawing as kakko, but onto the page bitmap through g, with the same -10/-13
    ''' offset and height bai.
    ''' </summary>
    Public Sub gkakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        Dim img4 As New Bitmap(30, 60)
        Dim g4 As Graphics = Graphics.FromImage(img4)
        g4.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g4.DrawString("{", fntc, Brushes.Black, 0, 0)

        g.DrawImage(img4, xx - 10, yy - 13, 30, bai) '中心座標指定
        g4.Dispose()
        img4.Dispose()

    End Sub
    ''' <summary>
    ''' Draws st as one or more lines on g from (xx, yy). Each pass handles the leading character
    ''' and removes it at the end; markers that take several characters cut the rest off early and
    ''' append spaces, so st still has text for every pass of a loop whose count was fixed at the
    ''' start. su sets the wrap width: a line ends once cnt1 reaches 2*su half-width units or xp
    ''' passes 27*su pixels, e.g. su 21 wraps at 42 units or 567 px.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)  '数字等の縦書き表記   6:標識用
        Dim xp As Integer   'x方向にずらす
        Dim cnt1 As Integer     '全角カウント
        Dim cnt2 As Integer     '区切りの位置
        Dim yas As Integer    'y間隔
        Dim lx1 As Integer    '上下の段のずれ
        Dim kx1 As Integer    '上の段の位置
        Dim htop As Integer   '根号上と下の上
        Dim hd As Integer     '根号の印
        Dim hk As Integer     '下棒の長さ
        Dim hx23 As Integer   '＋ーの位置
        Dim hxs As Integer    '上棒の始まり
        Dim hxl As Integer    '行末の位置
        Dim hS As Integer     '根号のずらし
        Dim Hx1 As Integer
        Dim Hx2 As Integer
        Dim skk As String     '上
        Dim sks As String
        Dim skj As String     '添え字
        Dim hz As String      '上の段
        Dim hy As String      '下の段
        ' Scratch bitmap for brackets and the tall root; each use fills it white first, and it is
        ' disposed when the method ends.
        Dim app4 As New Bitmap(50, 100)
        Dim gpp4 As Graphics = Graphics.FromImage(app4)
        ' kbar is set by the Þ and ß/á markers and cleared by Ý; it only lowers plain characters
        ' in fraction bottoms, and it stays set across later fractions in the same call.
        Dim kbar As Boolean = False     '上棒のフラグ
        Dim hbar As Boolean = False     '根号のフラグ
        Dim hxx As Integer

        ' Wrapped lines sit 40 px apart.
        yas = 40    '行間設定
        ' Moving the baseline 12 px down places the items drawn at yy - 12 (fraction tops, upper
        ' raised digits, root bars) at the caller's y.
        yy = 12 + yy

        xp = 0   'x方向にずらす
        cnt1 = 0       'カウンターの初期化

        ' The upper bound is read once from the original length, so later edits to st do not
        ' change how many passes run.
        For i = 1 To st.Length        'データーの数分繰り返す
            '&&&&&&&&&&チェックをして&&&&&&&&&&&
            If Strings.Left(st, 1) = "Þ" Then
                kbar = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                kbar = False
            ElseIf (Strings.Left(st, 1) >= "a") And (Strings.Left(st, i) < "{") Then
                '/以外なら、Ｇ関数で表示させる
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + xp, yy - 6 + 2)   '書き込み

                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    xp = xp + 22

                Else
                    xp = xp + 15
                End If
                cnt1 = cnt1 + 1
            Else
                ' ~ and ¡ draw the small digits "3" and "4" on the baseline, 3 px to the right,
                ' and move xp by 12.
                If Strings.Left(st, 1) = "~" Then
                    g.DrawString("3", fonttype2, Brushes.Black, (xx + xp) + 3, yy)   '書き込み
                    xp = xp + 12
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "¡" Then
                    g.DrawString("4", fonttype2, Brushes.Black, (xx + xp) + 3, yy)   '書き込み
                    xp = xp + 12
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "Í" Then    'かっこ
                    '(書き込み
                    gpp4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                    ' The white fill wipes the previous glyph from the scratch bitmap; drawing at
                    ' x -7 pulls "(" to its left edge.
                    gpp4.DrawString("(", fonttype1, Brushes.Black, -7, 0)   '書き込み
                    ' Stretching the 50x100 scratch to 50x200 doubles the bracket's height so it
                    ' spans a fraction's two rows, with its top 12 px above the baseline.
                    g.DrawImage(app4, xx + xp + 5, yy - 12, 50, 200)   '書き込み
                    xp = xp + 11
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "Ì" Then    'かっこ
                    '(書き込み
                    gpp4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                    gpp4.DrawString(")", fonttype1, Brushes.Black, -4, 0)   '書き込み
                    g.DrawImage(app4, xx + xp + 3, yy - 12, 50, 200)   '書き込み
                    ' The closing bracket moves xp by 14 - 5 + 3 = 12, one more than the 11 of the
                    ' opening one.
                    xp = xp + 14 - 5 + 3
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "Ú" Then    'かっこ
                    '(書き込み
                    gpp4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                    ' Ú and Ù repeat the bracket steps with "{" and "}", using the same offsets
                    ' and the same doubled height.
                    gpp4.DrawString("{", fonttype1, Brushes.Black, -7, 0)   '書き込み
                    g.DrawImage(app4, xx + xp + 5, yy - 12, 50, 200)   '書き込み
                    xp = xp + 11
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "Ù" Then    'かっこ
                    '(書き込み
                    gpp4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                    gpp4.DrawString("}", fonttype1, Brushes.Black, -4, 0)   '書き込み
                    g.DrawImage(app4, xx + xp + 3, yy - 12, 50, 200)   '書き込み
                    xp = xp + 14 - 5 + 3
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "&" Then    '&&&&&&&&&&根号 &123&456&&&&&&&&&&&&
                    ' The three spaces appended here, plus the run length + 2 added below, make up
                    ' for the run taken out in this one pass, so st keeps enough text for the
                    ' fixed loop count.
                    st = st.Remove(0, 1) & "   "
                    cnt2 = st.IndexOf("&")     '添え字の終わり

                    ' For "&12&+3", st is "12&+3   " at this point, cnt2 is 2 and skk is "12";
                    ' once the run is removed, st starts with the closing "&", which is dropped by
                    ' the Remove at the end of this pass.
                    skk = Strings.Left(st, cnt2)
                    skj = ""
                    For i2 = 1 To skk.Length + 2
                        skj = skj & " "
                    Next
                    st = st.Remove(0, cnt2) & skj
                    ' The sign sits 3 px right of the current x, and the radicand starts 19 px
                    ' after it.
                    g.DrawString("√", fonttype1, Brushes.Black, xx + xp + 3, yy)   '書き込み
                    xp = xp + 19
                    cnt1 = cnt1 + 1
                    sks = skk
                    ' Radicand characters are placed one at a time: the letter branch moves 18 px,
                    ' "^" draws a small "2" and moves 10, digits and other characters comparing
                    ' from "'" up to ":" move 15, and any other character moves 23.
                    For i1 = 1 To skk.Length
                        If (Strings.Left(sks, 1) >= "a") And (Strings.Left(sks, i) < "{") Then
                            '/以外なら、Ｇ関数で表示させる
                            g.DrawString(Strings.Left(sks, 1), fonttype3, Brushes.Black, xx + xp, yy - 6 + 3)   '書き込み

                            If Strings.Left(sks, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                                xp = xp + 18

                            Else
                                xp = xp + 18
                            End If
                            cnt1 = cnt1 + 1
                        ElseIf Strings.Left(sks, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, (xx + xp), yy)   '書き込み
                            xp = xp + 10
                            cnt1 = cnt1 + 1
                        ElseIf (Strings.Left(sks, 1) >= "'") And (Strings.Left(sks, 1) < ":") Then
                            g.DrawString(Strings.Left(sks, 1), fonttype1, Brushes.Black, xx + xp, yy - 6 + 7)
                            xp = xp + 15
                            cnt1 = cnt1 + 1

                        Else
                            g.DrawString(Strings.Left(sks, 1), fonttype1, Brushes.Black, xx + xp, yy - 6 + 7)
                            xp = xp + 23
                            cnt1 = cnt1 + 1
                        End If
                        sks = sks.Remove(0, 1)

                    Next i1
                    ' The bar length assumes 16 px per radicand character, whatever the real
                    ' advances were. For "12" starting at xp 0, xp ends at 19 + 15 + 15 = 49, so
                    ' the bar runs from xx + 49 - 32 + 10 = xx + 27 to xx + 54, 1 px below the
                    ' baseline.
                    g.DrawLine(pen1b, (xx + xp) - (skk.Length * 16) + 10, yy + 1, (xx + xp) + 5, yy + 1)
                ElseIf Strings.Left(st, 1) = "@" Then    'アンダーライン 文字@123@456```````
                    st = st.Remove(0, 1) & "   "
                    cnt2 = st.IndexOf("@")     '@の終わり

                    skk = Strings.Left(st, cnt2)
                    skj = ""
                    For i2 = 1 To skk.Length + 2
                        skj = skj & " "
                    Next
                    st = st.Remove(0, cnt2) & skj
                    g.DrawString(skk, fonttype1, Brushes.Black, xx + xp + 3, yy)   '書き込み
                    xp = xp + skk.Length * 16
                    cnt1 = cnt1 + skk.Length
                ElseIf Strings.Left(st, 1) = "¢" Then    'アンダーライン 文字¢123¢456```````
                    st = st.Remove(0, 1) & "   "
                    cnt2 = st.IndexOf("¢")     '¢の終わり

                    skk = Strings.Left(st, cnt2)
                    skj = ""
                    For i2 = 1 To skk.Length + 2
                        skj = skj & " "
                    Next
                    st = st.Remove(0, cnt2) & skj
                    g.DrawString(skk, fonttype1, Brushes.Black, xx + xp + 3, yy)   '書き込み
                    xp = xp + skk.Length * 16
                    cnt1 = cnt1 + skk.Length
                    ' The arc sweeps 170 degrees from 185, which is the upper half of a 24x10 box.
                    ' For "AB", xp moves 32, so the box starts at the run's x + 32 - 16 - 8 = x +
                    ' 8 and its centre, x + 20, lies near the middle of the text.
                    g.DrawArc(pen1b, xx + xp - skk.Length * 8 - 8, yy - 2, 24, 10, 185, 170)    '＼書き込み
                ElseIf Strings.Left(st, 1) = "Æ" Then    '＋ー
                    g.DrawString("+", fonttype1, Brushes.Black, (xx + xp + 3), yy - 2)   '書き込み
                    g.DrawString("-", fonttype1, Brushes.Black, (xx + xp + 3), yy + 8)   '書き込み
                    xp = xp + 17
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "^" Then    '添え字の指示
                    g.DrawString("2", fonttype2, Brushes.Black, (xx + xp) + 3, yy)   '書き込み
                    xp = xp + 12
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "Ò" Then    '上の添え字の指示
                    g.DrawString("2", fonttype2, Brushes.Black, (xx + xp) + 3, yy - 12)   '書き込み
                    xp = xp + 12
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "Ó" Then    '上の添え字の指示
                    g.DrawString("3", fonttype2, Brushes.Black, (xx + xp) + 3, yy - 12)   '書き込み
                    xp = xp + 12
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "¶" Then
                    gpp4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                    gpp4.DrawString("√", fonttype1, Brushes.Black, -7, 0)   '書き込み
                    g.DrawImage(app4, xx + xp + 5, yy - 12, 50, 180)   '書き込み
                    g.FillRectangle(Brushes.White, xx + xp + 17, yy - 12, 8, 12)
                    xp = xp + 13
                    cnt1 = cnt1 + 1
                    ' hbar and hxx hold an open bar; it is drawn after the next item handled by
                    ' the fraction or plain branch, from hxx to the end of that item.
                    hbar = True      '.根号が始まる印

                    hxx = (xx + xp) + 3
                Else
                    ' Fraction written as #top/bottom#: the text before "/" goes in hz and is
                    ' drawn above the bar, the text up to the closing "#" goes in hy and is drawn
                    ' below it. For "#1/2#x", hz is "1", hy is "2", and st is left starting with
                    ' "#x" so the pass drops the "#".
                    If Strings.Left(st, 1) = "#" Then    '分数の指示　（分母／分子#)
                        st = st.Remove(0, 1) & "  "
                        cnt2 = st.IndexOf("/")     '添え字の終わり

                        hz = Strings.Left(st, cnt2)
                        ' The padding appended at both cuts keeps st longer than the passes still
                        ' to run, since each cut takes away more than one character.
                        st = st.Remove(0, cnt2 + 1) & "                   　  " '全角4 + 17
                        cnt2 = st.IndexOf("#")     '添え字の分数の終わり
                        hy = Strings.Left(st, cnt2)
                        st = st.Remove(0, cnt2) & "                    　 " '全角4 + 17
                        xp = xp + 2
                        ' A top of "0" is drawn as a plain 0 with no bar; a bottom of "1" draws
                        ' the top inline at 15 px per character, so "#3/1#" shows only "3".
                        If hz = "0" Then
                            g.DrawString("0", fonttype1, Brushes.Black, (xx + xp), yy)   'つ
                            xp = xp + 15
                            cnt1 = cnt1 + 1
                        ElseIf hy = "1" Then
                            g.DrawString(hz, fonttype1, Brushes.Black, (xx + xp), yy)   'つ
                            xp = xp + hz.Length * 15
                            cnt1 = cnt1 + hz.ToString.Length
                        Else
                            ' A top shorter than the bottom is centred by moving it right 7 px,
                            ' half a 14 px cell, per missing character; e.g. top "1" over bottom
                            ' "12" gives lx1 7.
                            If hz.ToString.Length < hy.ToString.Length Then
                                lx1 = (hy.ToString.Length - hz.ToString.Length) * 7
                                kx1 = xx + xp + 5
                                hd = 0
                                hxs = 0
                                htop = 0
                                hS = 0
                                hx23 = 0
                                ' Top characters advance 14 px except after a root sign (17) and
                                ' "^" (10). On a root, Hx1 keeps the x after the sign and Hx2 the
                                ' number of characters from the sign to the end.
                                For ie = 0 To hz.Length - 1        'データーの数分繰り返す
                                    If hz.Substring(ie, 1) = "√" Then
                                        g.DrawString("√", fonttype1, Brushes.Black, kx1 + lx1, yy - 12)   'つ
                                        hxs = kx1 + 15 + 5
                                        kx1 = kx1 + 15 + 2
                                        hd = 6
                                        hS = 2
                                        Hx1 = kx1
                                        Hx2 = hz.Length - hz.IndexOf("√")
                                    ElseIf hz.Substring(ie, 1) = "Æ" Then
                                        g.DrawString("+", fonttype1, Brushes.Black, kx1 + lx1, yy - 14)   '書き込み
                                        g.DrawString("-", fonttype1, Brushes.Black, kx1 + lx1, yy - 4)   '書き込み
                                        kx1 = kx1 + 14
                                    ElseIf hz.Substring(ie, 1) = "^" Then
                                        g.DrawString("2", fonttype2, Brushes.Black, kx1 + lx1 + 4, yy - 12)   '書き込み
                                        kx1 = kx1 + 10
                                        '/以外なら、Ｇ関数で表示させる
                                    ElseIf (hz.Substring(ie, 1) >= "a") And (hz.Substring(ie, 1) <= "z") Then
                                        g.DrawString(hz.Substring(ie, 1), fonttype3, Brushes.Black, kx1 + lx1, yy - 12 - 5 + 2)   '書き込み
                                        kx1 = kx1 + 14
                                    Else
                                        g.DrawString(hz.Substring(ie, 1), fonttype1, Brushes.Black, kx1 + lx1, yy - 12)   '書き込み
                                        kx1 = kx1 + 14
                                    End If
                                    If hd = 6 Then
                                        If hz.Substring(ie, 1) = "+" Or hz.Substring(ie, 1) = "-" Then
                                            hx23 = kx1 + 5 - 14
                                        End If
                                    End If
                                Next ie
                                ' Here a root anywhere in the top row gets an overbar; IndexOf
                                ' returns -1 when there is no √.
                                If hz.IndexOf("√") >= 0 Then
                                    ' The bar runs 15 px per character counted in Hx2, less 7; for
                                    ' a top of "√3", Hx2 is 2 and the bar is 23 px long, starting
                                    ' at Hx1 + lx1.
                                    g.DrawLine(pen1b, Hx1 + lx1, yy - 11, Hx1 + lx1 + (15 * Hx2) - 7, yy - 11) '上棒
                                End If
                                ' Bottom characters sit on a fixed 15 px grid, 11 px below the
                                ' baseline, starting at xx + xp + 5.
                                For ie = 0 To hy.Length - 1       'データーの数分繰り返す
                                    If hy.Substring(ie, 1) >= "a" And hy.Substring(ie, 1) <= "z" Then
                                        g.DrawString(hy.Substring(ie, 1), fonttype3, Brushes.Black, xx + xp + 5 + (15 * ie), 23 + yy - 12 - 5 + 2)
                                    ElseIf hy.Substring(ie, 1) = "^" Then
                                        g.DrawString("2", fonttype2, Brushes.Black, xx + xp + 5 + (15 * ie), 23 + yy - 12 + 2)
                                    ElseIf hy.Substring(ie, 1) = "ß" Then
                                        g.DrawString("√", fonttype1, Brushes.Black, xx + xp + 5 + (15 * ie), 23 + yy - 8)
                                        kbar = True
                                        g.DrawLine(pen1b, xx + xp + 15 + 15 * (ie + 1), 25 + yy - 9, (xx + xp + 15 + 15 * (ie + 1)) + 10, 25 + yy - 9)
                                    ElseIf hy.Substring(ie, 1) = "á" Then
                                        g.DrawString("√", fonttype1, Brushes.Black, xx + xp + 5 + (15 * ie), 23 + yy - 8)
                                        kbar = True
                                        g.DrawLine(pen1b, xx + xp + 15 + 15 * (ie + 1), 25 + yy - 9, (xx + xp + 15 + 15 * (ie + 1)) + 25, 25 + yy - 9)
                                    Else
                                        ' Once kbar is set, plain bottom characters are drawn 4 px
                                        ' lower (23 + yy - 8) so they sit under the root bar.
                                        If kbar = False Then
                                            g.DrawString(hy.Substring(ie, 1), fonttype1, Brushes.Black, xx + xp + 5 + (15 * ie), 23 + yy - 12)
                                            g.DrawString(hy.Substring(ie, 1), fonttype1, Brushes.Black, xx + xp + 5 + (15 * ie), 23 + yy - 12)
                                        Else
                                            g.DrawString(hy.Substring(ie, 1), fonttype1, Brushes.Black, xx + xp + 5 + ((15) * ie), 23 + yy - 8)
                                        End If
                                    End If
                                Next ie
                                ' Bar length is 5 + 13 px per bottom character, e.g. bottom "12"
                                ' gives 31, a bar from xx + xp + 5 to + 44, then xp moves 43 and
                                ' cnt1 three units.
                                hk = 5 + hy.ToString.Length * 13
                                g.DrawLine(pen1b, xx + xp + 5, 25 + yy - 12, (xx + xp) + hk + 13, 25 + yy - 12) '下棒
                                xp = xp + hk + 7 + 5
                                cnt1 = cnt1 + hy.ToString.Length + 1
                            Else
                                ' When the top is at least as long as the bottom, lx1 moves the
                                ' bottom right instead; e.g. top "123" over bottom "4" gives 14.
                                lx1 = (hz.ToString.Length - hy.ToString.Length) * 7

                                kx1 = xx + xp + 5
                                hd = 0
                                hxs = 0
                                htop = 0
                                hS = 0
                                hx23 = 0
                                ' The top is drawn from kx1 with no shift. hxs marks the x just
                                ' past a root sign, and hx23 keeps the x of the last + or - seen
                                ' after that sign.
                                For ie = 0 To hz.Length - 1        'データーの数分繰り返す

                                    If hz.Substring(ie, 1) = "√" Then
                                        g.DrawString("√", fonttype1, Brushes.Black, kx1, yy - 12)   'つ
                                        hxs = kx1 + 15 + 5
                                        kx1 = kx1 + 15 + 2
                                        hd = 6
                                        hS = 2
                                    ElseIf hz.Substring(ie, 1) = "Æ" Then
                                        g.DrawString("+", fonttype1, Brushes.Black, kx1, yy - 14)   '書き込み
                                        g.DrawString("-", fonttype1, Brushes.Black, kx1, yy - 4)   '書き込み
                                        kx1 = kx1 + 14
                                    ElseIf hz.Substring(ie, 1) = "^" Then
                                        g.DrawString("2", fonttype2, Brushes.Black, (kx1 + 4), yy - 12)   '書き込み
                                        kx1 = kx1 + 10
                                        '/以外なら、Ｇ関数で表示させる
                                    ElseIf (hz.Substring(ie, 1) >= "a") And (hz.Substring(ie, 1) <= "z") Then

                                        g.DrawString(hz.Substring(ie, 1), fonttype3, Brushes.Black, kx1, yy - 12 - 5)   '書き込み
                                        kx1 = kx1 + 14
                                    Else
                                        g.DrawString(hz.Substring(ie, 1), fonttype1, Brushes.Black, kx1, yy - 12)   '書き込み
                                        kx1 = kx1 + 14
                                    End If

                                    If hd = 6 Then
                                        If hz.Substring(ie, 1) = "+" Or hz.Substring(ie, 1) = "-" Then
                                            hx23 = kx1 + 5 - 14
                                        End If
                                    End If
                                Next ie
                                ' With a root in the top, the bar stops at a later + or - when
                                ' there is one, otherwise 5 px past the top. For "√3+1", the sign
                                ' moves kx1 to k + 17, "3" to k + 31, "+" to k + 45 (setting hx23
                                ' to k + 36), so the bar runs from k + 20 to k + 36.
                                If hd = 6 Then
                                    htop = kx1 + 5
                                    If htop > hx23 And hx23 > 0 Then
                                        g.DrawLine(pen1b, hxs, yy - 11, hx23, yy - 11)   'ハイフン
                                    Else
                                        g.DrawLine(pen1b, hxs, yy - 11, htop, yy - 11)   'ハイフン
                                    End If
                                End If
                                ' hS adds 2 px to the bottom's shift when the top holds a root, on
                                ' top of lx1.
                                For ie = 0 To hy.Length - 1       'データーの数分繰り返す
                                    If hy.Substring(ie, 1) >= "a" And hy.Substring(ie, 1) <= "z" Then
                                        g.DrawString(hy.Substring(ie, 1), fonttype3, Brushes.Black, (xx + xp + 5 + lx1 + hS + (15 * ie)), 23 + yy - 12 - 5 + 0)
                                    ElseIf hy.Substring(ie, 1) = "^" Then
                                        g.DrawString("2", fonttype2, Brushes.Black, (xx + xp + 5 + lx1 + hS + (15 * ie)), 23 + yy - 12 + 2)
                                    ElseIf hy.Substring(ie, 1) = "ß" Then

                                        g.DrawString("√", fonttype1, Brushes.Black, xx + xp + 5 + lx1 + hS + (15 * ie), 23 + yy - 8)
                                        kbar = True
                                        g.DrawLine(pen1b, xx + xp + 15 + lx1 + hS + 15 * (ie + 1), 25 + yy - 9, (xx + xp + 15 + lx1 + hS + 15 * (ie + 1)) + 10, 25 + yy - 9)
                                    ElseIf hy.Substring(ie, 1) = "á" Then
                                        g.DrawString("√", fonttype1, Brushes.Black, xx + xp + 5 + lx1 + hS + (15 * ie), 23 + yy - 8)
                                        kbar = True
                                        g.DrawLine(pen1b, xx + xp + 15 + lx1 + hS + 15 * (ie + 1), 25 + yy - 9, (xx + xp + 15 + lx1 + hS + 15 * (ie + 1)) + 25, 25 + yy - 9)
                                    Else
                                        If kbar = False Then
                                            g.DrawString(hy.Substring(ie, 1), fonttype1, Brushes.Black, (xx + xp + 5 + lx1 + hS + (15 * ie)), 23 + yy - 12)
                                        Else
                                            g.DrawString(hy.Substring(ie, 1), fonttype1, Brushes.Black, xx + xp + 5 + lx1 + hS + (15 * ie), 23 + yy - 8)
                                        End If
                                    End If
                                Next ie
                                ' Bar length is 5 + 14 px per top character, plus 6 when there is
                                ' a root; top "123" with no root gives a bar from xx + xp + 5 to +
                                ' 54, xp moves 54 and cnt1 four units.
                                hk = 5 + hz.ToString.Length * 14
                                g.DrawLine(pen1b, xx + xp + 5, 25 + yy - 12, (xx + xp) + hk + 7 + hd, 25 + yy - 12) '下棒
                                xp = xp + hk + 7 + 5 + hd - 5
                                cnt1 = cnt1 + hz.ToString.Length + 1
                            End If
                        End If
                    Else
                        ' Plain character: when its Shift_JIS byte count equals its length it
                        ' counts as half-width, moves xp 14 and takes one unit; otherwise it moves
                        ' 28 and takes two units, except "°", which moves only 12 but still takes
                        ' two.
                        g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + xp, yy)   '書き込み
                        If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then  '全角か半角かのチェックをする
                            xp = xp + 14
                            cnt1 = cnt1 + 1
                        Else
                            If Strings.Left(st, 1) = "°" Then
                                xp = xp + 12
                            Else
                                xp = xp + 28
                            End If
                            cnt1 = cnt1 + 2
                        End If

                    End If
                    ' Closes a bar opened by ¶, running 12 px above the baseline from just after
                    ' the sign to the end of the item just drawn.
                    If hbar = True Then
                        g.DrawLine(pen1b, hxx, yy - 12, xp + xx, yy - 12) '上棒
                        hbar = False     '根号が始まる印
                    End If
                End If
            End If
            ' With su 5, as used for the number label, a line wraps at 10 units or past 135 px.
            If cnt1 >= su * 2 Or xp > 27 * su Then
                ' The head character has not been removed yet, so position 2 is the next one; a
                ' period or comma there is drawn at the end of this line, and st is moved on one
                ' extra place with a space added to keep its length, so the mark does not begin
                ' the next line.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, (xx + xp), yy)   '書き込み
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                hxl = xp    'x方向にずらす
                cnt1 = 0       'カウンターの初期化
                ' The next line starts 40 px lower, at x offset 0, with the unit count reset.
                yy = yy + yas    'y座標の位置づけ
                xp = 0    'x方向にずらす
            End If
            ' Dropping the head at the end of every pass is why the multi-character markers leave
            ' their closing marker first in st.
            st = st.Remove(0, 1)
        Next i
        ' The scratch bitmap is made on each call, so it is disposed once the loop ends.
        gpp4.Dispose()
        app4.Dispose()
    End Sub
    ''' <summary>
    ''' The same character interpreter as gyou2, with the same markers, widths, wrap rule and
    ''' padding, but it draws through g3 onto img3; a change to one method's layout must be made in
    ''' the other to keep them alike.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)  '数字等の縦書き表記   6:標識用
        Dim xp As Integer   'x方向にずらす
        Dim cnt1 As Integer     '全角カウント
        Dim cnt2 As Integer     '区切りの位置
        Dim yas As Integer    'y間隔
        Dim lx1 As Integer    '上下の段のずれ
        Dim kx1 As Integer    '上の段の位置
        Dim htop As Integer   '根号上と下の上
        Dim hd As Integer     '根号の印
        Dim hk As Integer     '下棒の長さ
        Dim hx23 As Integer   '＋ーの位置
        Dim hxs As Integer    '上棒の始まり
        Dim hxl As Integer    '行末の位置
        Dim hS As Integer     '根号のずらし
        Dim Hx1 As Integer
        Dim Hx2 As Integer
        Dim skk As String     '上
        Dim sks As String
        Dim skj As String     '添え字
        Dim hz As String      '上の段
        Dim hy As String      '下の段
        Dim app4 As New Bitmap(50, 100)
        Dim gpp4 As Graphics = Graphics.FromImage(app4)
        Dim kbar As Boolean = False     '上棒のフラグ
        Dim hbar As Boolean = False     '根号のフラグ
        Dim hxx As Integer

        yas = 40    '行間設定
        yy = 12 + yy

        xp = 0   'x方向にずらす
        cnt1 = 0       'カウンターの初期化

        ' As in gyou2, the pass count is fixed from the starting length, and each pass removes the
        ' head of st.
        For i = 1 To st.Length        'データーの数分繰り返す
            '&&&&&&&&&&チェックをして&&&&&&&&&&&
            If Strings.Left(st, 1) = "Þ" Then
                kbar = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                kbar = False
            ElseIf (Strings.Left(st, 1) >= "a") And (Strings.Left(st, i) < "{") Then
                '/以外なら、Ｇ関数で表示させる
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + xp, yy - 6 + 2)   '書き込み

                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    xp = xp + 22

                Else
                    xp = xp + 15
                End If
                cnt1 = cnt1 + 1
            Else
                If Strings.Left(st, 1) = "~" Then
                    g3.DrawString("3", fonttype2, Brushes.Black, (xx + xp) + 3, yy)   '書き込み
                    xp = xp + 12
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "¡" Then
                    g3.DrawString("4", fonttype2, Brushes.Black, (xx + xp) + 3, yy)   '書き込み
                    xp = xp + 12
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "Í" Then    'かっこ
                    '(書き込み
                    gpp4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                    gpp4.DrawString("(", fonttype1, Brushes.Black, -7, 0)   '書き込み
                    g3.DrawImage(app4, xx + xp + 5, yy - 12, 50, 200)   '書き込み
                    xp = xp + 11
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "Ì" Then    'かっこ
                    '(書き込み
                    gpp4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                    gpp4.DrawString(")", fonttype1, Brushes.Black, -4, 0)   '書き込み
                    g3.DrawImage(app4, xx + xp + 3, yy - 12, 50, 200)   '書き込み
                    xp = xp + 14 - 5 + 3
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "Ú" Then    'かっこ
                    '(書き込み
                    gpp4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                    gpp4.DrawString("{", fonttype1, Brushes.Black, -7, 0)   '書き込み
                    g3.DrawImage(app4, xx + xp + 5, yy - 12, 50, 200)   '書き込み
                    xp = xp + 11
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "Ù" Then    'かっこ
                    '(書き込み
                    gpp4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                    gpp4.DrawString("}", fonttype1, Brushes.Black, -4, 0)   '書き込み
                    g3.DrawImage(app4, xx + xp + 3, yy - 12, 50, 200)   '書き込み
                    xp = xp + 14 - 5 + 3
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "&" Then    '&&&&&&&&&&根号 &123&456&&&&&&&&&&&&
                    st = st.Remove(0, 1) & "   "
                    cnt2 = st.IndexOf("&")     '添え字の終わり

                    skk = Strings.Left(st, cnt2)
                    skj = ""
                    For i2 = 1 To skk.Length + 2
                        skj = skj & " "
                    Next
                    st = st.Remove(0, cnt2) & skj
                    g3.DrawString("√", fonttype1, Brushes.Black, xx + xp + 3, yy)   '書き込み
                    xp = xp + 19
                    cnt1 = cnt1 + 1
                    sks = skk
                    For i1 = 1 To skk.Length
                        If (Strings.Left(sks, 1) >= "a") And (Strings.Left(sks, i) < "{") Then
                            '/以外なら、Ｇ関数で表示させる
                            g3.DrawString(Strings.Left(sks, 1), fonttype3, Brushes.Black, xx + xp, yy - 6 + 3)   '書き込み

                            If Strings.Left(sks, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                                xp = xp + 18

                            Else
                                xp = xp + 18
                            End If
                            cnt1 = cnt1 + 1
                        ElseIf Strings.Left(sks, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, (xx + xp), yy)   '書き込み
                            xp = xp + 10
                            cnt1 = cnt1 + 1
                        ElseIf (Strings.Left(sks, 1) >= "'") And (Strings.Left(sks, 1) < ":") Then
                            g3.DrawString(Strings.Left(sks, 1), fonttype1, Brushes.Black, xx + xp, yy - 6 + 7)
                            xp = xp + 15
                            cnt1 = cnt1 + 1

                        Else
                            g3.DrawString(Strings.Left(sks, 1), fonttype1, Brushes.Black, xx + xp, yy - 6 + 7)
                            xp = xp + 23
                            cnt1 = cnt1 + 1
                        End If
                        sks = sks.Remove(0, 1)

                    Next i1
                    g3.DrawLine(pen1b, (xx + xp) - (skk.Length * 16) + 10, yy + 1, (xx + xp) + 5, yy + 1)
                ElseIf Strings.Left(st, 1) = "@" Then    'アンダーライン 文字@123@456```````
                    st = st.Remove(0, 1) & "   "
                    cnt2 = st.IndexOf("@")     '@の終わり

                    skk = Strings.Left(st, cnt2)
                    skj = ""
                    For i2 = 1 To skk.Length + 2
                        skj = skj & " "
                    Next
                    st = st.Remove(0, cnt2) & skj
                    g3.DrawString(skk, fonttype1, Brushes.Black, xx + xp + 3, yy)   '書き込み
                    xp = xp + skk.Length * 16
                    cnt1 = cnt1 + skk.Length
                ElseIf Strings.Left(st, 1) = "¢" Then    'アンダーライン 文字¢123¢456```````
                    st = st.Remove(0, 1) & "   "
                    cnt2 = st.IndexOf("¢")     '¢の終わり

                    skk = Strings.Left(st, cnt2)
                    skj = ""
                    For i2 = 1 To skk.Length + 2
                        skj = skj & " "
                    Next
                    st = st.Remove(0, cnt2) & skj
                    g3.DrawString(skk, fonttype1, Brushes.Black, xx + xp + 3, yy)   '書き込み
                    xp = xp + skk.Length * 16
                    cnt1 = cnt1 + skk.Length
                    g3.DrawArc(pen1b, xx + xp - skk.Length * 8 - 8, yy - 2, 24, 10, 185, 170)    '＼書き込み
                ElseIf Strings.Left(st, 1) = "Æ" Then    '＋ー
                    g3.DrawString("+", fonttype1, Brushes.Black, (xx + xp + 3), yy - 2)   '書き込み
                    g3.DrawString("-", fonttype1, Brushes.Black, (xx + xp + 3), yy + 8)   '書き込み
                    xp = xp + 17
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "^" Then    '添え字の指示
                    g3.DrawString("2", fonttype2, Brushes.Black, (xx + xp) + 3, yy)   '書き込み
                    xp = xp + 12
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "Ò" Then    '上の添え字の指示
                    g3.DrawString("2", fonttype2, Brushes.Black, (xx + xp) + 3, yy - 12)   '書き込み
                    xp = xp + 12
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "Ó" Then    '上の添え字の指示
                    g3.DrawString("3", fonttype2, Brushes.Black, (xx + xp) + 3, yy - 12)   '書き込み
                    xp = xp + 12
                    cnt1 = cnt1 + 1
                ElseIf Strings.Left(st, 1) = "¶" Then
                    gpp4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                    gpp4.DrawString("√", fonttype1, Brushes.Black, -7, 0)   '書き込み
                    g3.DrawImage(app4, xx + xp + 5, yy - 12, 50, 180)   '書き込み
                    g3.FillRectangle(Brushes.White, xx + xp + 17, yy - 12, 8, 12)
                    xp = xp + 13
                    cnt1 = cnt1 + 1
                    hbar = True      '.根号が始まる印

                    hxx = (xx + xp) + 3
                Else
                    If Strings.Left(st, 1) = "#" Then    '分数の指示　（分母／分子#)
                        st = st.Remove(0, 1) & "  "
                        cnt2 = st.IndexOf("/")     '添え字の終わり

                        hz = Strings.Left(st, cnt2)
                        st = st.Remove(0, cnt2 + 1) & "                   　  " '全角4 + 17
                        cnt2 = st.IndexOf("#")     '添え字の分数の終わり
                        hy = Strings.Left(st, cnt2)
                        st = st.Remove(0, cnt2) & "                    　 " '全角4 + 17
                        xp = xp + 2
                        If hz = "0" Then
                            g3.DrawString("0", fonttype1, Brushes.Black, (xx + xp), yy)   'つ
                            xp = xp + 15
                            cnt1 = cnt1 + 1
                        ElseIf hy = "1" Then
                            g3.DrawString(hz, fonttype1, Brushes.Black, (xx + xp), yy)   'つ
                            xp = xp + hz.Length * 15
                            cnt1 = cnt1 + hz.ToString.Length
                        Else
                            If hz.ToString.Length < hy.ToString.Length Then
                                lx1 = (hy.ToString.Length - hz.ToString.Length) * 7
                                kx1 = xx + xp + 5
                                hd = 0
                                hxs = 0
                                htop = 0
                                hS = 0
                                hx23 = 0
                                For ie = 0 To hz.Length - 1        'データーの数分繰り返す
                                    If hz.Substring(ie, 1) = "√" Then
                                        g3.DrawString("√", fonttype1, Brushes.Black, kx1 + lx1, yy - 12)   'つ
                                        hxs = kx1 + 15 + 5
                                        kx1 = kx1 + 15 + 2
                                        hd = 6
                                        hS = 2
                                        Hx1 = kx1
                                        Hx2 = hz.Length - hz.IndexOf("√")
                                    ElseIf hz.Substring(ie, 1) = "Æ" Then
                                        g3.DrawString("+", fonttype1, Brushes.Black, kx1 + lx1, yy - 14)   '書き込み
                                        g3.DrawString("-", fonttype1, Brushes.Black, kx1 + lx1, yy - 4)   '書き込み
                                        kx1 = kx1 + 14
                                    ElseIf hz.Substring(ie, 1) = "^" Then
                                        g3.DrawString("2", fonttype2, Brushes.Black, kx1 + lx1 + 4, yy - 12)   '書き込み
                                        kx1 = kx1 + 10
                                        '/以外なら、Ｇ関数で表示させる
                                    ElseIf (hz.Substring(ie, 1) >= "a") And (hz.Substring(ie, 1) <= "z") Then
                                        g3.DrawString(hz.Substring(ie, 1), fonttype3, Brushes.Black, kx1 + lx1, yy - 12 - 5 + 2)   '書き込み
                                        kx1 = kx1 + 14
                                    Else
                                        g3.DrawString(hz.Substring(ie, 1), fonttype1, Brushes.Black, kx1 + lx1, yy - 12)   '書き込み
                                        kx1 = kx1 + 14
                                    End If
                                    If hd = 6 Then
                                        If hz.Substring(ie, 1) = "+" Or hz.Substring(ie, 1) = "-" Then
                                            hx23 = kx1 + 5 - 14
                                        End If
                                    End If
                                Next ie
                                If hz.IndexOf("√") >= 0 Then
                                    g3.DrawLine(pen1b, Hx1 + lx1, yy - 11, Hx1 + lx1 + (15 * Hx2) - 7, yy - 11) '上棒
                                End If
                                For ie = 0 To hy.Length - 1       'データーの数分繰り返す
                                    If hy.Substring(ie, 1) >= "a" And hy.Substring(ie, 1) <= "z" Then
                                        g3.DrawString(hy.Substring(ie, 1), fonttype3, Brushes.Black, xx + xp + 5 + (15 * ie), 23 + yy - 12 - 5 + 2)
                                    ElseIf hy.Substring(ie, 1) = "^" Then
                                        g3.DrawString("2", fonttype2, Brushes.Black, xx + xp + 5 + (15 * ie), 23 + yy - 12 + 2)
                                    ElseIf hy.Substring(ie, 1) = "ß" Then
                                        g3.DrawString("√", fonttype1, Brushes.Black, xx + xp + 5 + (15 * ie), 23 + yy - 8)
                                        kbar = True
                                        g3.DrawLine(pen1b, xx + xp + 15 + 15 * (ie + 1), 25 + yy - 9, (xx + xp + 15 + 15 * (ie + 1)) + 10, 25 + yy - 9)
                                    ElseIf hy.Substring(ie, 1) = "á" Then
                                        g3.DrawString("√", fonttype1, Brushes.Black, xx + xp + 5 + (15 * ie), 23 + yy - 8)
                                        kbar = True
                                        g3.DrawLine(pen1b, xx + xp + 15 + 15 * (ie + 1), 25 + yy - 9, (xx + xp + 15 + 15 * (ie + 1)) + 25, 25 + yy - 9)
                                    Else
                                        If kbar = False Then
                                            g3.DrawString(hy.Substring(ie, 1), fonttype1, Brushes.Black, xx + xp + 5 + (15 * ie), 23 + yy - 12)
                                            g3.DrawString(hy.Substring(ie, 1), fonttype1, Brushes.Black, xx + xp + 5 + (15 * ie), 23 + yy - 12)
                                        Else
                                            g3.DrawString(hy.Substring(ie, 1), fonttype1, Brushes.Black, xx + xp + 5 + ((15) * ie), 23 + yy - 8)
                                        End If
                                    End If
                                Next ie
                                hk = 5 + hy.ToString.Length * 13
                                g3.DrawLine(pen1b, xx + xp + 5, 25 + yy - 12, (xx + xp) + hk + 13, 25 + yy - 12) '下棒
                                xp = xp + hk + 7 + 5
                                cnt1 = cnt1 + hy.ToString.Length + 1
                            Else
                                lx1 = (hz.ToString.Length - hy.ToString.Length) * 7

                                kx1 = xx + xp + 5
                                hd = 0
                                hxs = 0
                                htop = 0
                                hS = 0
                                hx23 = 0
                                For ie = 0 To hz.Length - 1        'データーの数分繰り返す

                                    If hz.Substring(ie, 1) = "√" Then
                                        g3.DrawString("√", fonttype1, Brushes.Black, kx1, yy - 12)   'つ
                                        hxs = kx1 + 15 + 5
                                        kx1 = kx1 + 15 + 2
                                        hd = 6
                                        hS = 2
                                    ElseIf hz.Substring(ie, 1) = "Æ" Then
                                        g3.DrawString("+", fonttype1, Brushes.Black, kx1, yy - 14)   '書き込み
                                        g3.DrawString("-", fonttype1, Brushes.Black, kx1, yy - 4)   '書き込み
                                        kx1 = kx1 + 14
                                    ElseIf hz.Substring(ie, 1) = "^" Then
                                        g3.DrawString("2", fonttype2, Brushes.Black, (kx1 + 4), yy - 12)   '書き込み
                                        kx1 = kx1 + 10
                                        '/以外なら、Ｇ関数で表示させる
                                    ElseIf (hz.Substring(ie, 1) >= "a") And (hz.Substring(ie, 1) <= "z") Then
                                        g3.DrawString(hz.Substring(ie, 1), fonttype3, Brushes.Black, kx1, yy - 12 - 5)   '書き込み

                                        kx1 = kx1 + 14
                                    Else
                                        g3.DrawString(hz.Substring(ie, 1), fonttype1, Brushes.Black, kx1, yy - 12)   '書き込み
                                        kx1 = kx1 + 14
                                    End If

                                    If hd = 6 Then
                                        If hz.Substring(ie, 1) = "+" Or hz.Substring(ie, 1) = "-" Then
                                            hx23 = kx1 + 5 - 14
                                        End If
                                    End If
                                Next ie
                                If hd = 6 Then
                                    htop = kx1 + 5
                                    If htop > hx23 And hx23 > 0 Then
                                        g3.DrawLine(pen1b, hxs, yy - 11, hx23, yy - 11)   'ハイフン
                                    Else
                                        g3.DrawLine(pen1b, hxs, yy - 11, htop, yy - 11)   'ハイフン
                                    End If
                                End If
                                For ie = 0 To hy.Length - 1       'データーの数分繰り返す
                                    If hy.Substring(ie, 1) >= "a" And hy.Substring(ie, 1) <= "z" Then
                                        g3.DrawString(hy.Substring(ie, 1), fonttype3, Brushes.Black, (xx + xp + 5 + lx1 + hS + (15 * ie)), 23 + yy - 12 - 5 + 0)
                                    ElseIf hy.Substring(ie, 1) = "^" Then
                                        g3.DrawString("2", fonttype2, Brushes.Black, (xx + xp + 5 + lx1 + hS + (15 * ie)), 23 + yy - 12 + 2)
                                    ElseIf hy.Substring(ie, 1) = "ß" Then

                                        g3.DrawString("√", fonttype1, Brushes.Black, xx + xp + 5 + lx1 + hS + (15 * ie), 23 + yy - 8)
                                        kbar = True
                                        g3.DrawLine(pen1b, xx + xp + 15 + lx1 + hS + 15 * (ie + 1), 25 + yy - 9, (xx + xp + 15 + lx1 + hS + 15 * (ie + 1)) + 10, 25 + yy - 9)
                                    ElseIf hy.Substring(ie, 1) = "á" Then
                                        g3.DrawString("√", fonttype1, Brushes.Black, xx + xp + 5 + lx1 + hS + (15 * ie), 23 + yy - 8)
                                        kbar = True
                                        g3.DrawLine(pen1b, xx + xp + 15 + lx1 + hS + 15 * (ie + 1), 25 + yy - 9, (xx + xp + 15 + lx1 + hS + 15 * (ie + 1)) + 25, 25 + yy - 9)
                                    Else
                                        If kbar = False Then
                                            g3.DrawString(hy.Substring(ie, 1), fonttype1, Brushes.Black, (xx + xp + 5 + lx1 + hS + (15 * ie)), 23 + yy - 12)
                                        Else
                                            g3.DrawString(hy.Substring(ie, 1), fonttype1, Brushes.Black, xx + xp + 5 + lx1 + hS + (15 * ie), 23 + yy - 8)
                                        End If
                                    End If
                                Next ie
                                hk = 5 + hz.ToString.Length * 14
                                g3.DrawLine(pen1b, xx + xp + 5, 25 + yy - 12, (xx + xp) + hk + 7 + hd, 25 + yy - 12) '下棒
                                xp = xp + hk + 7 + 5 + hd - 5
                                cnt1 = cnt1 + hz.ToString.Length + 1
                            End If
                        End If
                    Else
                        g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + xp, yy)   '書き込み
                        If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then  '全角か半角かのチェックをする
                            xp = xp + 14
                            cnt1 = cnt1 + 1
                        Else
                            If Strings.Left(st, 1) = "°" Then
                                xp = xp + 12
                            Else
                                xp = xp + 28
                            End If
                            cnt1 = cnt1 + 2
                        End If

                    End If
                    If hbar = True Then
                        g3.DrawLine(pen1b, hxx, yy - 12, xp + xx, yy - 12) '上棒
                        hbar = False     '根号が始まる印
                    End If
                End If
            End If
            ' img3 is only 300 px wide, so a call that should stay visible needs xx + 27 * su near
            ' 300 or less; e.g. xx 0 with su 11 wraps once xp passes 297.
            If cnt1 >= su * 2 Or xp > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, (xx + xp), yy)   '書き込み
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                hxl = xp    'x方向にずらす
                cnt1 = 0       'カウンターの初期化
                yy = yy + yas    'y座標の位置づけ
                xp = 0    'x方向にずらす
            End If
            st = st.Remove(0, 1)
        Next i
        gpp4.Dispose()
        app4.Dispose()
    End Sub

    ''' <summary>
    ''' Asks before copying; on Yes, the shown image (the scaled canvas, not the full print bitmap)
    ''' is put on the clipboard, and the True argument keeps it there after the program exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult
        result = MessageBox.Show("クリックボードにコピーしますか？",
                                 "",
                                 MessageBoxButtons.YesNo,
                                 MessageBoxIcon.Information)

        ' 矢取られたボタンを確認する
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
    ''' Builds the whole page at load time, so it must finish before Button1 prints img. A checked
    ''' RadioButton1 on Form61 picks the bold set (MS Mincho bold, bold gothic, bold italic Times)
    ''' and otherwise the regular set.
    ''' </summary>
    Private Sub Form63_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Form61.RadioButton1.Checked Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If

        Dim PntX As Integer
        Dim PntY As Integer

        ' The page starts white because the bitmap is otherwise transparent, and the brackets and
        ' root patches are drawn as white boxes that rely on a white background.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)

        ' Copies indices 1 to 100 from Form61, leaving index 0 and mondai 101 to 121 unset.
        For i = 1 To 100
            mondai(i) = Form61.mondai(i)
            moniti(i) = Form61.moniti(i)
            monstkota(i) = Form61.monstkota(i)
            monkotas(i) = Form61.monkotas(i)

        Next

        ' Six slots in two columns at x 0 and 655 and three rows at y 10, 655 and 1300, e.g.
        ' problem 5 goes at (655, 655).
        For i = 1 To 6  '1:答・2会話文
            Select Case i
                Case 1
                    PntX = 0
                    PntY = 10
                Case 2
                    PntX = 0
                    PntY = 655
                Case 3
                    PntX = 0
                    PntY = 1300
                Case 4
                    PntX = 655
                    PntY = 10
                Case 5
                    PntX = 655
                    PntY = 655
                Case 6
                    PntX = 655
                    PntY = 1300
            End Select
            ' The number and a period, such as "3.", are drawn with su 5 at the slot's corner.
            gyou2(0 + PntX, 0 + PntY, i.ToString & ".", 5)
            ' mondai(i) must be set, since gyou2 reads its length; the question starts 20 px right
            ' of the number and wraps at su 21.
            gyou2(20 + PntX, 0 + PntY, mondai(i), 21)

            ' Rows 2 to 9 use index i + 10 * (row - 1), so problem 3 reads 13, 23 and on up to 83;
            ' in Visual Basic, Nothing compares equal to "", so entries never set are skipped as
            ' well.
            For i2 = 2 To 9
                If monstkota(i + (i2 - 1) * 10) <> "" Then
                    ' Each sub-line starts 100 px in, at the slot's y plus its moniti offset.
                    gyou2(100 + PntX, moniti(i + (i2 - 1) * 10) + PntY, monstkota(i + (i2 - 1) * 10), 21)
                End If
            Next

            ' The answer line is always drawn 500 px below the slot's top, whatever the sub-lines
            ' hold.
            gyou2(100 + PntX, 500 + PntY, "答え  " + monkotas(i), 21)
        Next
        ' The divider at x 650 falls in the 5 px gap before the second column at 655.
        g.DrawLine(pen1b, 650, 0, 650, 1910) 'もぼい線引44

        ' Shrinks the page into canvas, so x 655 becomes about 307 and the 1910 px divider about
        ' 896 px.
        gc.DrawImage(img, 0, 0, 610, 908)
        ' The picture box shows canvas, the scaled copy that the click handler copies; printing
        ' still uses the full-size img.
        PictureBox1.Image = canvas
    End Sub
End Class
