' Builds a printable sheet of up to three numbered problem sections from text copied out of
' Form21, then shows, prints or copies it. Form23_Load picks three fonts, whitens the large page
' bitmap, copies the problem arrays and passes each entry to gyou2. gyou2 walks a string
' containing marker characters and draws fractions, roots, raised digits, stretched brackets and
' wrapped text onto that page through the shared Graphics g. The finished page is scaled into
' canvas for PictureBox1, and Button1 prints the same page stretched into the margins. fonttype1
' to fonttype3 stay Nothing until Load runs, so gyou2 and gyou23 rely on Load having run first,
' while gyou23 and kakko draw onto the smaller img3 surface instead.
Imports System.Drawing.Printing

Public Class Form23

    Private memoryImage As Bitmap
    ''' <summary>
    ''' Preview surface: Load scales the 1300 by 1935 page into this 610 by 908 bitmap and hands it
    ''' to PictureBox1. The two sizes keep nearly the same shape, since 1300/1935 and 610/908 are
    ''' both about 0.672.
    ''' </summary>
    Public canvas As New Bitmap(610, 908)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Full-resolution page that Load, gyou2 and gkakko draw on through g, and that pd_PrintPage
    ''' stretches into the printable area. Load splits its 1935 px height into three bands of 645 px
    ''' each.
    ''' </summary>
    Private img As Bitmap = New Bitmap(1300, 1935)
    Private g As Graphics = Graphics.FromImage(img)
    Private img2 As Bitmap = New Bitmap(600, 600)
    Private g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Separate 300 by 600 surface that gyou23 and kakko draw on through g3, kept apart from the
    ''' page that is previewed and printed.
    ''' </summary>
    Private img3 As Bitmap = New Bitmap(300, 600)
    Private g3 As Graphics = Graphics.FromImage(img3)
    Private img4 As Bitmap = New Bitmap(600, 600)
    Private g4 As Graphics = Graphics.FromImage(img4)
    Private pic As Bitmap = New Bitmap(600, 600)
    Private pg As Graphics = Graphics.FromImage(pic)
    ''' <summary>
    ''' Pool of fonts: Load copies three of them into fonttype1 to fonttype3, choosing either the
    ''' bold set or the regular set, while kakko and gkakko use fntc directly for the brace glyph.
    ''' </summary>
    Private fntcm As New Font("Times New Roman", 23)
    Private fnts As New Font("ＭＳ Ｐ明朝", 16)
    Private fnt As New Font("ＭＳ 明朝", 20)
    Private fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Private fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Private fntc As New Font("Times New Roman", 26)
    Private fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Private fntccb As New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)
    Private fntgb As Font = New Font("ＭＳ 明朝", 16, FontStyle.Bold)
    Private fntgeb As Font = New Font("Times New Roman", 16, FontStyle.Bold Or FontStyle.Italic)
    Private fnttb As New Font("ＭＳ Ｐゴシック", 9, FontStyle.Bold)
    Private fntg As New Font("ＭＳ 明朝", 16)
    Private fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Private fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Private fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Private fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Private fntt As New Font("ＭＳ Ｐゴシック", 12)
    Private fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' pen1b draws every fraction bar, root overline, vinculum and arc in gyou2 and gyou23.
    ''' </summary>
    Private pen1b As New Pen(Color.Black, 1)
    Private pen2b As New Pen(Color.Black, 2)
    Private pen3b As New Pen(Color.Black, 3)
    Private pen4b As New Pen(Color.Black, 4)
    Private hpen As New Pen(Color.Black, 1)
    Private npen As New Pen(Color.Black, 1)
    Private pen1r As New Pen(Color.Red, 1)
    Private rnd As New Random()
    ''' <summary>
    ''' moniti, monkotas and monstkota hold indexes 0 to 100, and mondai holds 0 to 121. Load fills
    ''' only slots 1 to 100, and each section of 20 slots starts at (section-1)*20+1, so section 3
    ''' uses 41 to 60. moniti gives the y position of each entry within its section band.
    ''' </summary>
    Public moniti As Integer() = New Integer(100) {}
    Public monkotas As String() = New String(100) {}
    Public monstkota As String() = New String(100) {}
    Public mondai As String() = New String(121) {}
    Public monnum As Integer
    ''' <summary>
    ''' fonttype1 draws ordinary glyphs, brackets and root signs, fonttype2 the small 2 and 3, and
    ''' fonttype3 the italic lowercase letters. All three are Nothing until Form23_Load assigns
    ''' them.
    ''' </summary>
    Private fonttype1 As Font
    Private fonttype2 As Font
    Private fonttype3 As Font
    ''' <summary>
    ''' Counts the bytes the text needs in Shift_JIS, so a half-width character gives 1 and a
    ''' full-width one gives 2. gyou2 and gyou23 compare this with the character count to choose a
    ''' 14 px or 28 px advance: "A" gives 1, equal to its Length, while "あ" gives 2, which is not.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length.
    ''' For example, sRight("abcde", 2) gives "de" and sRight("ab", 5) gives "ab".
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, iLength As Integer) As String
        If iLength > stTarget.Length Then
            Return stTarget
        Else
            Return stTarget.Substring(stTarget.Length - iLength)
        End If
    End Function
    ''' <summary>
    ''' Takes characters from the start instead of the end: sLeft("abcde", 2) gives "ab",
    ''' sLeft("ab", 5) gives "ab", and an iLength of zero gives an empty string.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, iLength As Integer) As String
        If iLength > stTarget.Length Then
            Return stTarget
        Else
            Return stTarget.Substring(0, iLength)
        End If
    End Function

    ''' <summary>
    ''' Printing goes through two dialogs on the same PrintDocument: the print dialog picks the
    ''' printer, then the page setup dialog adjusts the page. Cancelling either one prints nothing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        '10.印刷指示があったときの処理
        Dim pd As New PrintDocument()
        Dim pdi As New PrintDialog() With {.Document = pd}
        Dim psd As New PageSetupDialog() With {.Document = pd}
        ' Margins are in hundredths of an inch, so 150 leaves 1.5 inches on each side. They are
        ' set before the page setup dialog opens, so it starts from these values.
        psd.PageSettings.Margins.Top = 150
        psd.PageSettings.Margins.Bottom = 150
        psd.PageSettings.Margins.Right = 150
        psd.PageSettings.Margins.Left = 150

        ' The handler has to be attached before Print, because Print raises PrintPage for each
        ' page it produces.
        AddHandler pd.PrintPage, AddressOf Me.pd_PrintPage
        'PrintDialogを表示する
        If pdi.ShowDialog() = DialogResult.OK Then
            If psd.ShowDialog() = DialogResult.OK Then
                pd.Print()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stretches the whole page bitmap into the margin rectangle, so its proportions follow the
    ''' paper and margins rather than the 1300 by 1935 source. Setting HasMorePages to False ends
    ''' the job after this single page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim rect As Rectangle = e.MarginBounds
        e.Graphics.DrawImage(img, rect)
        e.HasMorePages = False
    End Sub
    ''' <summary>
    ''' Draws a "{" on a 30 by 60 white scratch bitmap, then stretches it to width 30 and height bai
    ''' at (xx-10, yy-13) on the img3 surface; bai = 120 doubles the glyph's height. The local img3
    ''' and g3 hide the fields of the same name, which is why the final draw goes through Me.g3.
    ''' </summary>
    Public Sub kakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        Dim img3 As Bitmap = New Bitmap(30, 60)
        Dim g3 As Graphics = Graphics.FromImage(img3)
        g3.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g3.DrawString("{", fntc, Brushes.Black, 0, 0)
        Me.g3.DrawImage(img3, xx - 10, yy - 13, 30, bai)
        g3.Dispose()
        img3.Dispose()
    End Sub
    ''' <summary>
    ''' Draws the same stretched brace as kakko, but the copy lands on the page through g, so it
    ''' shows in the preview and the printout. The local g3 here refers only to the scratch bitmap.
    ''' </summary>
    Public Sub gkakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        Dim img3 As Bitmap = New Bitmap(30, 60)
        Dim g3 As Graphics = Graphics.FromImage(img3)
        g3.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g3.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(img3, xx - 10, yy - 13, 30, bai)
        g3.Dispose()
        img3.Dispose()
    End Sub
    ''' <summary>
    ''' Draws st starting at (xx, yy), looking at its first character on each pass and removing one
    ''' character from the front at the end of the pass. ab is the x offset in pixels and ac the
    ''' used width in half-width columns, where a full-width character counts 2. The loop runs once
    ''' per character of the original string, so tokens that consume several characters in one pass
    ''' append spaces to st, which are later drawn as blanks. Lines wrap after su full-width
    ''' characters, 40 px apart.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim qp As Integer
        Dim ap As Integer
        Dim ap2 As Integer
        Dim ar As Integer
        Dim ab As Integer
        Dim ac As Integer
        Dim as1 As Integer
        Dim ad As Integer
        Dim as2 As Integer
        Dim as6 As Integer
        Dim as5 As Integer
        Dim as7 As Integer
        Dim as8 As Integer
        Dim at As String
        Dim at2 As String
        Dim as9 As Integer
        Dim ca As String
        Dim u As String
        ' aa decides where a fraction's denominator characters sit: False keeps them at the normal
        ' height and True moves them 4 px lower. The Þ and Ý markers and the ß and á root markers
        ' set it, and it keeps its value for the rest of the call.
        Dim aa As Boolean
        Dim hf As Integer
        ' Scratch bitmap for bracket glyphs: each bracket is drawn on white here and then copied
        ' to the page at double height (50 by 200), so one bracket can span two text rows, such as
        ' a fraction's numerator and denominator.
        Dim kimg As Bitmap = New Bitmap(50, 100)
        Dim kg As Graphics = Graphics.FromImage(kimg)
        aa = False
        ' ad is the line pitch, so each wrap moves yy down 40 px.
        ad = 40
        ' yy is shifted down 12 px so that a fraction's numerator, drawn 12 px above yy, starts at
        ' the y the caller passed.
        yy = 12 + yy
        ab = 0
        ac = 0
        Dim stl As Integer = st.Length
        For ia = 1 To stl
            If Strings.Left(st, 1) = "Þ" Then
                aa = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                aa = False
            ElseIf (Strings.Left(st, 1) >= "a" And Strings.Left(st, ia) < "{") Then
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + ab, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    ab = ab + 22
                Else
                    ab = ab + 15
                End If
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + ab + 3, yy)
                ab = ab + 12
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(kimg, xx + ab + 5, yy - 12, 50, 200)
                ab = ab + 11
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(kimg, xx + ab + 3, yy - 12, 50, 200)
                ab = ab + 14 - 5 + 3
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(kimg, xx + ab + 5, yy - 12, 50, 200)
                ab = ab + 11
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(kimg, xx + ab + 3, yy - 12, 50, 200)
                ab = ab + 14 - 5 + 3
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) & "   "
                as1 = st.IndexOf("&")
                ca = Strings.Left(st, as1)
                u = ""
                For tu As Integer = 1 To ca.Length + 2
                    u = u & " "
                Next
                ' The body is removed but the closing marker stays, so the Remove at the end of
                ' the pass consumes it. The ca.Length+2 appended spaces keep enough characters for
                ' the passes this token used up.
                st = st.Remove(0, as1) & u
                g.DrawString("√", fonttype1, Brushes.Black, xx + ab + 3, yy)
                g.DrawString(ca, fonttype1, Brushes.Black, xx + ab + 3 + 19, yy)
                ab = ab + ca.Length * 16 + 24
                ac = ac + ca.Length + 1
                g.DrawLine(pen1b, xx + ab - ca.Length * 16, yy + 1, xx + ab, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                as1 = st.IndexOf("@")
                ca = Strings.Left(st, as1)
                u = ""
                For tu As Integer = 1 To ca.Length + 2
                    u = u & " "
                Next
                st = st.Remove(0, as1) & u
                g.DrawString(ca, fonttype1, Brushes.Black, xx + ab + 3, yy)
                ab = ab + ca.Length * 16
                ac = ac + ca.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                as1 = st.IndexOf("¢")
                ca = Strings.Left(st, as1)
                u = ""
                For tu As Integer = 1 To ca.Length + 2
                    u = u & " "
                Next
                st = st.Remove(0, as1) & u
                g.DrawString(ca, fonttype1, Brushes.Black, xx + ab + 3, yy)
                ab = ab + ca.Length * 16
                ac = ac + ca.Length
                g.DrawArc(pen1b, xx + ab - ca.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g.DrawString("+", fonttype1, Brushes.Black, xx + ab + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + ab + 3, yy + 8)
                ab = ab + 17
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + ab + 3, yy)
                ab = ab + 12
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + ab + 3, yy - 12)
                ab = ab + 12
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + ab + 3, yy - 12)
                ab = ab + 12
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) & "  "
                as1 = st.IndexOf("/")
                at = Strings.Left(st, as1)
                st = st.Remove(0, as1 + 1) & "                   　  "
                as1 = st.IndexOf("#")
                at2 = Strings.Left(st, as1)
                st = st.Remove(0, as1) & "                    　 "
                ab = ab + 2
                ' A numerator of "0" draws just 0, and a denominator of "1" draws just the
                ' numerator inline, so neither shows a bar. Every other case stacks the numerator
                ' at yy-12 and the denominator at yy+11, with the bar at yy+13.
                If at = "0" Then
                    g.DrawString("0", fonttype1, Brushes.Black, xx + ab, yy)
                    ab = ab + 15
                    ac = ac + 1
                ElseIf at2 = "1" Then
                    g.DrawString(at, fonttype1, Brushes.Black, xx + ab, yy)
                    ab = ab + (at).Length * 15
                    ac = ac + (at).ToString.Length
                ElseIf at.ToString.Length < at2.ToString.Length Then
                    qp = (at2.ToString.Length - at.ToString.Length) * 7
                    as2 = xx + ab + 5
                    ap = 0
                    ap2 = 0
                    ar = 0
                    as6 = 0
                    as5 = 0
                    For po As Integer = 0 To at.Length - 1
                        ' A root sign inside the numerator takes 17 px and sets ap = 6, which
                        ' widens the bar. as8 records where the root's overline starts, and as9
                        ' records how many characters from the sign to the end of the numerator it
                        ' covers.
                        If at.Substring(po, 1) = "√" Then g.DrawString("√", fonttype1, Brushes.Black, as2 + qp, yy - 12) : ap2 = as2 + 15 + 5 : as2 = as2 + 15 + 2 : ap = 6 : as6 = 2 : as8 = as2 : as9 = at.Length - at.IndexOf("√") : Continue For
                        If at.Substring(po, 1) = "Æ" Then g.DrawString("+", fonttype1, Brushes.Black, as2 + qp, yy - 14) : g.DrawString("-", fonttype1, Brushes.Black, as2 + qp, yy - 4) : as2 = as2 + 14 : Continue For
                        If at.Substring(po, 1) = "^" Then g.DrawString("2", fonttype2, Brushes.Black, as2 + qp + 4, yy - 12) : as2 = as2 + 10 : Continue For

                        If at.Substring(po, 1) >= "a" And at.Substring(po, 1) <= "z" Then
                            g.DrawString(at.Substring(po, 1), fonttype3, Brushes.Black, as2 + qp, yy - 12 - 5 + 2)
                        Else
                            g.DrawString(at.Substring(po, 1), fonttype1, Brushes.Black, as2 + qp, yy - 12)
                        End If
                        as2 = as2 + 14
                        ' After a root, as5 tracks the x just past the most recent + or -. Only
                        ' the other fraction branch uses it to end the overline there.
                        If ap = 6 Then
                            If at.Substring(po, 1) = "+" Or at.Substring(po, 1) = "-" Then
                                as5 = as2 + 5 - 14
                            End If
                        End If
                        Continue For
                    Next
                    ' The overline's length follows the covered character count: with as9 = 2 (the
                    ' sign and one digit) it runs 15*2-7 = 23 px from as8+qp.
                    If at.IndexOf("√") >= 0 Then g.DrawLine(pen1b, as8 + qp, yy - 11, as8 + qp + 15 * as9 - 7, yy - 11)

                    ' Denominator characters sit 15 px apart, starting at xx+ab+5. ß and á draw a
                    ' root with a 10 px or 25 px overline and set aa, which lowers every later
                    ' denominator character by 4 px.
                    For i As Integer = 0 To at2.Length - 1
                        If at2.Substring(i, 1) >= "a" And at2.Substring(i, 1) <= "z" Then g.DrawString(at2.Substring(i, 1), fonttype3, Brushes.Black, xx + ab + 5 + 15 * i, 23 + yy - 12 - 5 + 2) : Continue For
                        If at2.Substring(i, 1) = "^" Then g.DrawString("2", fonttype2, Brushes.Black, xx + ab + 5 + 15 * i, 23 + yy - 12 + 2) : Continue For
                        If at2.Substring(i, 1) = "ß" Then g.DrawString("√", fonttype1, Brushes.Black, xx + ab + 5 + 15 * i, 23 + yy - 8) : aa = True : g.DrawLine(pen1b, xx + ab + 15 + 15 * (i + 1), 25 + yy - 9, xx + ab + 15 + 15 * (i + 1) + 10, 25 + yy - 9) : Continue For
                        If at2.Substring(i, 1) = "á" Then g.DrawString("√", fonttype1, Brushes.Black, xx + ab + 5 + 15 * i, 23 + yy - 8) : aa = True : g.DrawLine(pen1b, xx + ab + 15 + 15 * (i + 1), 25 + yy - 9, xx + ab + 15 + 15 * (i + 1) + 25, 25 + yy - 9) : Continue For
                        If aa = False Then
                            g.DrawString(at2.Substring(i, 1), fonttype1, Brushes.Black, xx + ab + 5 + 15 * i, 23 + yy - 12)
                            g.DrawString(at2.Substring(i, 1), fonttype1, Brushes.Black, xx + ab + 5 + 15 * i, 23 + yy - 12) : Continue For
                        Else
                            g.DrawString(at2.Substring(i, 1), fonttype1, Brushes.Black, xx + ab + 5 + 15 * i, 23 + yy - 8) : Continue For
                        End If
                    Next

                    ' The bar length is set by the denominator. For at2 = "12", as7 = 2*13+5 = 31,
                    ' the bar runs from xx+ab+5 to xx+ab+44, and ab then advances by 31+12 = 43.
                    as7 = at2.ToString.Length * 13 + 5
                    g.DrawLine(pen1b, xx + ab + 5, 25 + yy - 12, xx + ab + as7 + 13, 25 + yy - 12)

                    ab = ab + as7 + 7 + 5
                    ac = ac + at2.ToString.Length + 1
                Else
                    ' When the numerator is at least as long, qp shifts the denominator instead,
                    ' by 7 px per extra numerator character. as6 adds 2 px more when the numerator
                    ' holds a root.
                    qp = (at.ToString.Length - at2.ToString.Length) * 7
                    as2 = xx + ab + 5
                    ap = 0
                    ap2 = 0
                    ar = 0
                    as6 = 0
                    as5 = 0
                    For po As Integer = 0 To at.Length - 1
                        If at.Substring(po, 1) = "√" Then g.DrawString("√", fonttype1, Brushes.Black, as2, yy - 12) : ap2 = as2 + 15 + 5 : as2 = as2 + 15 + 2 : ap = 6 : as6 = 2 : Continue For
                        If at.Substring(po, 1) = "Æ" Then g.DrawString("+", fonttype1, Brushes.Black, as2, yy - 14) : g.DrawString("-", fonttype1, Brushes.Black, as2, yy - 4) : as2 = as2 + 14 : Continue For
                        If at.Substring(po, 1) = "^" Then g.DrawString("2", fonttype2, Brushes.Black, as2 + 4, yy - 12) : as2 = as2 + 10 : Continue For
                        If at.Substring(po, 1) >= "a" And at.Substring(po, 1) <= "z" Then
                            g.DrawString(at.Substring(po, 1), fonttype3, Brushes.Black, as2, yy - 12 - 5)
                        Else
                            g.DrawString(at.Substring(po, 1), fonttype1, Brushes.Black, as2, yy - 12)
                        End If
                        as2 = as2 + 14
                        If ap = 6 Then
                            If at.Substring(po, 1) = "+" Or at.Substring(po, 1) = "-" Then
                                as5 = as2 + 5 - 14
                            End If
                        End If

                        Continue For
                    Next

                    ' When the numerator holds a root, its overline runs from just after the sign
                    ' (ap2) to the numerator's end plus 5 px. If a + or - follows the root, the
                    ' line stops at as5 instead, which leaves the trailing term outside it.
                    If ap = 6 Then
                        ar = as2 + 5
                        If ar > as5 And as5 > 0 Then
                            g.DrawLine(pen1b, ap2, yy - 11, as5, yy - 11)
                        Else
                            g.DrawLine(pen1b, ap2, yy - 11, ar, yy - 11)
                        End If
                    End If
                    ' Denominator characters shift right by qp plus as6, and lowercase letters
                    ' again use fonttype3.
                    For i As Integer = 0 To at2.Length - 1
                        If at2.Substring(i, 1) >= "a" And at2.Substring(i, 1) <= "z" Then
                            g.DrawString(at2.Substring(i, 1), fonttype3, Brushes.Black, xx + ab + 5 + qp + as6 + 15 * i, 23 + yy - 12 - 5 + 2)
                        Else
                            If at2.Substring(i, 1) = "^" Then g.DrawString("2", fonttype2, Brushes.Black, xx + ab + 5 + qp + as6 + 15 * i, 23 + yy - 12 + 2) : Continue For
                            If at2.Substring(i, 1) = "ß" Then g.DrawString("√", fonttype1, Brushes.Black, xx + ab + 5 + qp + as6 + 15 * i, 23 + yy - 8) : aa = True : g.DrawLine(pen1b, xx + ab + 15 + qp + as6 + 15 * (i + 1), 25 + yy - 9, xx + ab + 15 + qp + as6 + 15 * (i + 1) + 10, 25 + yy - 9) : Continue For
                            If at2.Substring(i, 1) = "á" Then g.DrawString("√", fonttype1, Brushes.Black, xx + ab + 5 + qp + as6 + 15 * i, 23 + yy - 8) : aa = True : g.DrawLine(pen1b, xx + ab + 15 + qp + as6 + 15 * (i + 1), 25 + yy - 9, xx + ab + 15 + qp + as6 + 15 * (i + 1) + 25, 25 + yy - 9) : Continue For
                            If aa = False Then
                                g.DrawString(at2.Substring(i, 1), fonttype1, Brushes.Black, xx + ab + 5 + qp + as6 + 15 * i, 23 + yy - 12)
                            Else
                                g.DrawString(at2.Substring(i, 1), fonttype1, Brushes.Black, xx + ab + 5 + qp + as6 + 15 * i, 23 + yy - 8)
                            End If
                        End If
                    Next
                    ' The bar is sized by the numerator at 14 px per character plus 5, lengthened
                    ' by ap (6) when a root is present. For at = "12" without a root, as7 = 33,
                    ' the bar ends at xx+ab+40, and ab grows by 33+7+5-5 = 40.
                    as7 = at.ToString.Length * 14 + 5
                    g.DrawLine(pen1b, xx + ab + 5, 25 + yy - 12, xx + ab + as7 + 7 + ap, 25 + yy - 12)
                    ab = ab + as7 + 7 + 5 + ap - 5
                    ac = ac + at.ToString.Length + 1
                End If
            Else
                ' Any other character is drawn in fonttype1. If its Shift_JIS byte count equals
                ' its length, it advances 14 px and one column. Otherwise it advances 28 px and
                ' two columns, except that a wide "°" advances only 12 px.
                g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + ab, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    ab = ab + 14
                    ac = ac + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        ab = ab + 12
                    Else
                        ab = ab + 28
                    End If
                    ac = ac + 2
                End If
            End If
            ' A line wraps when ac reaches su*2 columns or ab passes 27 px per allowed character;
            ' with su = 45 that means 90 columns or 1215 px. A following 。，, or ｡ is first drawn
            ' at the end of the current line so it cannot open the next one. The extra Remove and
            ' the appended space then consume it without changing the pass count.
            If ac >= su * 2 Or ab > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + ab, yy) : st = st & " " & String.Empty : st = st.Remove(0, 1)
                hf = ab
                ac = 0
                yy = yy + ad
                ab = 0
            End If
            ' This Remove runs on every pass. The padding added by multi-character tokens keeps it
            ' from reaching an empty string, where Remove(0, 1) would throw.
            st = st.Remove(0, 1)
        Next
        kg.Dispose() : kimg.Dispose()
    End Sub

    ''' <summary>
    ''' Runs the same markup interpreter as gyou2, but everything lands on the img3 surface through
    ''' g3. This method has no Þ, Ý, ß or á handling and no aa state, so denominators always sit at
    ''' the normal height.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim qp As Integer
        Dim ap As Integer
        Dim ap2 As Integer
        Dim ar As Integer
        Dim ab As Integer
        Dim ac As Integer
        Dim as1 As Integer
        Dim ad As Integer
        Dim as2 As Integer
        Dim as6 As Integer
        Dim as5 As Integer
        Dim as7 As Integer
        Dim as8 As Integer
        Dim as9 As Integer
        Dim at As String
        Dim at2 As String
        Dim ca As String
        Dim u As String
        Dim hf As Integer
        ' These locals share their names with the page fields, so inside this method img and g
        ' mean this 50 by 100 bracket scratch, and the page is never touched.
        Dim img As Bitmap = New Bitmap(50, 100)
        Dim g As Graphics = Graphics.FromImage(img)
        ad = 40
        yy = 12 + yy
        ab = 0
        ac = 0
        Dim stl As Integer = st.Length
        For ia = 1 To stl
            ' Single letters a to z use the italic fonttype3, drawn 4 px higher. "m" and "w"
            ' advance 22 px and other letters 15 px.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + ab, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    ab = ab + 22
                Else
                    ab = ab + 15
                End If
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + ab + 3, yy)
                ab = ab + 12
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                g.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(img, xx + ab + 5, yy - 12, 50, 200)
                ab = ab + 11
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                g.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(img, xx + ab + 3, yy - 12, 50, 200)
                ab = ab + 14 - 5 + 3
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                g.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(img, xx + ab + 5, yy - 12, 50, 200)
                ab = ab + 11
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                g.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(img, xx + ab + 3, yy - 12, 50, 200)
                ab = ab + 14 - 5 + 3
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) & "   "
                as1 = st.IndexOf("&")
                ca = Strings.Left(st, as1)
                u = ""
                For tu As Integer = 1 To ca.Length + 2
                    u = u & " "
                Next
                st = st.Remove(0, as1) & u
                g3.DrawString("√", fonttype1, Brushes.Black, xx + ab + 3, yy)
                g3.DrawString(ca, fonttype1, Brushes.Black, xx + ab + 3 + 19, yy)
                ab = ab + ca.Length * 16 + 24
                ac = ac + ca.Length + 1
                g3.DrawLine(pen1b, xx + ab - ca.Length * 16, yy + 1, xx + ab, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                as1 = st.IndexOf("@")
                ca = Strings.Left(st, as1)
                u = ""
                For tu As Integer = 1 To ca.Length + 2
                    u = u & " "
                Next
                st = st.Remove(0, as1) & u
                g3.DrawString(ca, fonttype1, Brushes.Black, xx + ab + 3, yy)
                ab = ab + ca.Length * 16
                ac = ac + ca.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                as1 = st.IndexOf("¢")
                ca = Strings.Left(st, as1)
                u = ""
                For tu As Integer = 1 To ca.Length + 2
                    u = u & " "
                Next
                st = st.Remove(0, as1) & u
                g3.DrawString(ca, fonttype1, Brushes.Black, xx + ab + 3, yy)
                ab = ab + ca.Length * 16
                ac = ac + ca.Length
                g3.DrawArc(pen1b, xx + ab - ca.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, xx + ab + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + ab + 3, yy + 8)
                ab = ab + 17
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + ab + 3, yy)
                ab = ab + 12
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + ab + 3, yy - 12)
                ab = ab + 12
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + ab + 3, yy - 12)
                ab = ab + 12
                ac = ac + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) & "  "
                as1 = st.IndexOf("/")
                at = Strings.Left(st, as1)
                st = st.Remove(0, as1 + 1) & "                   　  "
                as1 = st.IndexOf("#")
                at2 = Strings.Left(st, as1)
                st = st.Remove(0, as1) & "                    　 "
                ab = ab + 2
                If at = "0" Then
                    g3.DrawString("0", fonttype1, Brushes.Black, xx + ab, yy)
                    ab = ab + 15
                    ac = ac + 1
                ElseIf at2 = "1" Then
                    g3.DrawString(at, fonttype1, Brushes.Black, xx + ab, yy)
                    ab = ab + (at).Length * 15
                    ac = ac + (at).ToString.Length
                ElseIf at.ToString.Length < at2.ToString.Length Then
                    'at2が長い場合
                    qp = (at2.ToString.Length - at.ToString.Length) * 7
                    ' The numerator is centred by qp, exactly as in gyou2. A root's overline
                    ' starts at as8+qp and runs 15 px per covered character minus 7.
                    as2 = xx + ab + 5
                    ap = 0
                    ap2 = 0
                    ar = 0
                    as6 = 0
                    as5 = 0
                    For po As Integer = 0 To at.Length - 1
                        If at.Substring(po, 1) = "√" Then g3.DrawString("√", fonttype1, Brushes.Black, as2 + qp, yy - 12) : ap2 = as2 + 15 + 5 : as2 = as2 + 15 + 2 : ap = 6 : as6 = 2 : as8 = as2 : as9 = at.Length - at.IndexOf("√") : Continue For
                        If at.Substring(po, 1) = "Æ" Then g3.DrawString("+", fonttype1, Brushes.Black, as2 + qp, yy - 14) : g3.DrawString("-", fonttype1, Brushes.Black, as2 + qp, yy - 4) : as2 = as2 + 14 : Continue For
                        If at.Substring(po, 1) = "^" Then g3.DrawString("2", fonttype2, Brushes.Black, as2 + qp + 4, yy - 12) : as2 = as2 + 10 : Continue For

                        If at.Substring(po, 1) >= "a" And at.Substring(po, 1) <= "z" Then
                            g3.DrawString(at.Substring(po, 1), fonttype3, Brushes.Black, as2 + qp, yy - 12 - 5 + 2)
                        Else
                            g3.DrawString(at.Substring(po, 1), fonttype1, Brushes.Black, as2 + qp, yy - 12)
                        End If
                        as2 = as2 + 14
                        If ap = 6 Then
                            If at.Substring(po, 1) = "+" Or at.Substring(po, 1) = "-" Then
                                as5 = as2 + 5 - 14
                            End If
                        End If

                        Continue For
                    Next
                    If at.IndexOf("√") >= 0 Then g3.DrawLine(pen1b, as8 + qp, yy - 11, as8 + qp + 15 * as9 - 7, yy - 11)

                    For i As Integer = 0 To at2.Length - 1
                        If at2.Substring(i, 1) >= "a" And at2.Substring(i, 1) <= "z" Then
                            g3.DrawString(at2.Substring(i, 1), fonttype3, Brushes.Black, xx + ab + 5 + 15 * i, 23 + yy - 12 - 5 + 2)
                        Else
                            If at2.Substring(i, 1) = "^" Then g3.DrawString("2", fonttype2, Brushes.Black, xx + ab + 5 + 15 * i, 23 + yy - 12 + 2) : Continue For
                            g3.DrawString(at2.Substring(i, 1), fonttype1, Brushes.Black, xx + ab + 5 + 15 * i, 23 + yy - 12)
                        End If
                    Next

                    ' The bar spans the denominator: at2.Length*13+5 px plus 8, starting 5 px
                    ' after the fraction's left edge.
                    as7 = at2.ToString.Length * 13 + 5
                    g3.DrawLine(pen1b, xx + ab + 5, 25 + yy - 12, xx + ab + as7 + 13, 25 + yy - 12)

                    ab = ab + as7 + 7 + 5
                    ac = ac + at2.ToString.Length + 1
                Else
                    'at1が長いか等しい場合
                    qp = (at.ToString.Length - at2.ToString.Length) * 7
                    as2 = xx + ab + 5
                    ap = 0
                    ap2 = 0
                    ar = 0
                    as6 = 0
                    as5 = 0
                    For po As Integer = 0 To at.Length - 1
                        If at.Substring(po, 1) = "√" Then g3.DrawString("√", fonttype1, Brushes.Black, as2, yy - 12) : ap2 = as2 + 15 + 5 : as2 = as2 + 15 + 2 : ap = 6 : as6 = 2 : Continue For
                        If at.Substring(po, 1) = "Æ" Then g3.DrawString("+", fonttype1, Brushes.Black, as2, yy - 14) : g3.DrawString("-", fonttype1, Brushes.Black, as2, yy - 4) : as2 = as2 + 14 : Continue For
                        If at.Substring(po, 1) = "^" Then g3.DrawString("2", fonttype2, Brushes.Black, as2 + 4, yy - 12) : as2 = as2 + 10 : Continue For

                        If at.Substring(po, 1) >= "a" And at.Substring(po, 1) <= "z" Then
                            g3.DrawString(at.Substring(po, 1), fonttype3, Brushes.Black, as2, yy - 12 - 5 + 2)
                        Else
                            g3.DrawString(at.Substring(po, 1), fonttype1, Brushes.Black, as2, yy - 12)
                        End If
                        as2 = as2 + 14
                        If ap = 6 Then
                            If at.Substring(po, 1) = "+" Or at.Substring(po, 1) = "-" Then
                                as5 = as2 + 5 - 14
                            End If
                        End If
                        Continue For
                    Next

                    ' The root overline ends at the last + or - after the sign when there is one;
                    ' otherwise it ends 5 px past the numerator.
                    If ap = 6 Then
                        ar = as2 + 5
                        If ar > as5 And as5 > 0 Then
                            g3.DrawLine(pen1b, ap2, yy - 11, as5, yy - 11)
                        Else
                            g3.DrawLine(pen1b, ap2, yy - 11, ar, yy - 11)
                        End If
                    End If
                    For i As Integer = 0 To at2.Length - 1
                        If at2.Substring(i, 1) >= "a" And at2.Substring(i, 1) <= "z" Then
                            g3.DrawString(at2.Substring(i, 1), fonttype3, Brushes.Black, xx + ab + 5 + qp + as6 + 15 * i, 23 + yy - 12 - 5 + 2)
                        Else
                            If at2.Substring(i, 1) = "^" Then g3.DrawString("2", fonttype2, Brushes.Black, xx + ab + 5 + qp + as6 + 15 * i, 23 + yy - 12 + 2) : Continue For
                            g3.DrawString(at2.Substring(i, 1), fonttype1, Brushes.Black, xx + ab + 5 + qp + as6 + 15 * i, 23 + yy - 12)
                        End If
                    Next

                    ' The bar width follows the numerator, and the ap term adds 6 px when a root
                    ' is present. ab advances by as7+7+ap.
                    as7 = at.ToString.Length * 14 + 5
                    g3.DrawLine(pen1b, xx + ab + 5, 25 + yy - 12, xx + ab + as7 + 7 + ap, 25 + yy - 12)
                    ab = ab + as7 + 7 + 5 + ap - 5
                    ac = ac + at.ToString.Length + 1
                End If

            Else
                g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + ab, yy)

                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    ab = ab + 14
                    ac = ac + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        ab = ab + 12
                    Else
                        ab = ab + 28
                    End If
                    ac = ac + 2
                End If
            End If

            ' Uses gyou2's wrap rule: 2*su columns or 27*su px, with 40 px between lines, and a
            ' trailing punctuation mark is pulled onto the current line.
            If ac >= su * 2 Or ab > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + ab, yy) : st = st & " " & String.Empty : st = st.Remove(0, 1)
                hf = ab
                ac = 0
                yy = yy + ad
                ab = 0
            End If
            st = st.Remove(0, 1)
        Next
        g.Dispose()
        img.Dispose()

    End Sub

    ''' <summary>
    ''' Offers to copy the preview to the clipboard. Passing True asks the clipboard to keep the
    ''' image after the program exits. The image copied is the scaled 610 by 908 canvas, not the
    ''' full page.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If result = DialogResult.Yes Then
            With PictureBox1
                If Not .Image Is Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Before anything is drawn, the page is filled white, because a new Bitmap starts fully
    ''' transparent and would otherwise print and copy without a white ground. Slots 1 to 100 of the
    ''' four arrays are then copied from Form21; slot 0 is never set.
    ''' </summary>
    Private Sub Form23_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Form21's RadioButton1 selects the bold set (fntb, fnttb, fntccb); otherwise the regular
        ' set (fnt, fntt, fntcc) is used. These must be assigned before any gyou2 call below.
        If Form21.RadioButton1.Checked Then
            fonttype1 = fntb '小中学生
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        '背景を白にする
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        Dim dpx As Integer
        Dim dpy As Integer
        For seto As Integer = 1 To 100
            mondai(seto) = Form21.mondai(seto)
            moniti(seto) = Form21.moniti(seto)
            monstkota(seto) = Form21.monstkota(seto)
            monkotas(seto) = Form21.monkotas(seto)
        Next
        ' Three bands are stacked at y 0, 645 and 1290, each a third of 1935. Band bunh reads
        ' slots (bunh-1)*20+1 to (bunh-1)*20+20, so band 2 uses slots 21 to 40 at a y offset of
        ' 645.
        For bunh As Integer = 1 To 3
            Select Case bunh
                Case 1
                    dpx = 0
                    dpy = 0
                Case 2
                    dpx = 0
                    dpy = 645
                Case 3
                    dpx = 0
                    dpy = 1290
            End Select


            ' The section heading "1.", "2." or "3." is drawn at x 0 and at the y of the band's
            ' first slot, with a wrap width of 5.
            gyou2(0 + dpx, moniti(1 + (bunh - 1) * 20) + dpy, bunh.ToString + ".", 5)
            ' When RadioButton40 is checked, slots 1 to 19 of the band are drawn from monstkota.
            ' Entries equal to "" are skipped, and since VB string comparison treats Nothing as
            ' "", unset slots are skipped too.
            If Form21.RadioButton40.Checked Then
                For bunb As Integer = 1 To 19
                    '問題
                    If monstkota(bunb + (bunh - 1) * 20) <> "" Then gyou2(20 + dpx, moniti(bunb + (bunh - 1) * 20) + dpy, monstkota(bunb + (bunh - 1) * 20), 45)
                Next
            Else
                ' Otherwise mondai's slot 20 is drawn first, at the y of slot 20. It has no empty
                ' check, so it must hold a string. Slots 2 to 19 then follow from monstkota, and
                ' slot 1 is left out.
                gyou2(20 + dpx, moniti(20 + (bunh - 1) * 20) + dpy, mondai(20 + (bunh - 1) * 20), 45)
                For bunb As Integer = 2 To 19
                    If monstkota(bunb + (bunh - 1) * 20) <> "" Then gyou2(20 + dpx, moniti(bunb + (bunh - 1) * 20) + dpy, monstkota(bunb + (bunh - 1) * 20), 45)
                Next
            End If
        Next

        ' Scales the finished page into the preview canvas and shows it, while printing still uses
        ' the full-size img.
        gc.DrawImage(img, 0, 0, 610, 908)
        PictureBox1.Image = canvas
    End Sub


End Class
