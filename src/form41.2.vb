Partial Public Class form41
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws st onto g3 one character per pass, starting at (xx, yy). ss is the pixel offset within
    ''' the current row and cc counts width units in it. Both return to 0 when the row wraps, which
    ''' the su limit decides. Single-character markers draw small digits, stretched brackets or a ±
    ''' sign. The markers &amp;, @, ¢ and # open a segment that runs to a matching closing marker,
    ''' and that segment is drawn in one pass as a root, a plain run, an arced run or a fraction.
    ''' </summary>
    Public Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer) '標準1
        ' ss and cc track the row. jj, rr, aa, sss, oo, pp, commc and ww hold fraction layout: the
        ' centring shift, the numerator pen x, the root extras and the overline ends. gg holds a
        ' bar length, and kk holds the row step.
        Dim aa, ss, ii, sss, cc, ff, gg, ww, jj, kk, oo, pp, rr, commc As Integer
        Dim sst6, ss3, ss4, stcc1, stk6, stc1 As String

        Dim imgmond3 As Bitmap
        Dim gmond3 As Graphics
        ' Only the four bracket branches draw on this scratch image, and it is disposed when the
        ' loop ends.
        imgmond3 = New Bitmap(50, 100) '2行目の名称のbitmap
        gmond3 = Graphics.FromImage(imgmond3) '2行目の名称のg
        ' kk is the vertical step between wrapped rows.
        kk = 40
        ' yy is the baseline of a text row. Stacked numerators are drawn 12 pixels higher, which
        ' puts them at the caller's y.
        yy += 12
        ss = 0
        cc = 0
        ' The loop bound is fixed from the starting length, and each pass removes one character at
        ' the end. So every branch that consumes a segment pads st with spaces, so that Remove
        ' still has characters to drop until the loop ends.
        For ff = 1 To Len(st)

            ' Lowercase letters use fntcc and are drawn 4 pixels above the row (yy - 6 + 2). m and
            ' w advance 22 pixels and other letters 15, one width unit each.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, ff) < "{" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + ss, (yy - 6) + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    ss = ss + 22
                Else
                    ss = ss + 15
                End If
                cc = cc + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                ' The ~ marker draws a small 3 in fntt, and ¡ below draws a small 4. Each is drawn
                ' 3 pixels right of the offset and advances 12.
                g3.DrawString("3", fntt, Brushes.Black, xx + ss + 3, yy)
                ss = ss + 12
                cc = cc + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fntt, Brushes.Black, xx + ss + 3, yy)
                ss = ss + 12
                cc = cc + 1

            ElseIf Strings.Left(st, 1) = "Í" Then '(
                ' The scratch bitmap is reused for every bracket, so it is cleared to white first.
                ' Drawing it 200 high from a 100-high source stretches the bracket to double
                ' height so it spans stacked fractions.
                gmond3.FillRectangle(Brushes.White, 0, 0, 50, 100)
                ' The negative x offset pulls the glyph toward the left edge of the scratch image.
                ' The stretched copy is placed at yy - 12, the row's unshifted y, and the opening
                ' bracket advances 11 pixels.
                gmond3.DrawString("(", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(imgmond3, xx + ss + 5, yy - 12, 50, 200)
                ss = ss + 11
                cc = cc + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then ')
                gmond3.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gmond3.DrawString(")", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(imgmond3, xx + ss + 3, yy - 12, 50, 200)
                ' 14 - 5 + 3 is 12, so a closing bracket takes one pixel more than an opening one;
                ' the } branch below uses the same widths.
                ss = ss + 14 - 5 + 3
                cc = cc + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then '{
                gmond3.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gmond3.DrawString("{", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(imgmond3, xx + ss + 5, yy - 12, 50, 200)
                ss = ss + 11
                cc = cc + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then '}
                gmond3.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gmond3.DrawString("}", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(imgmond3, xx + ss + 3, yy - 12, 50, 200)
                ss = ss + 14 - 5 + 3
                cc = cc + 1
            ElseIf Strings.Left(st, 1) = "&" Then '下線付き平方根
                ' The text up to the closing & is drawn under a root sign. The closing & is left
                ' at the front of st, so the Remove at the end of this pass drops it.
                st = st.Remove(0, 1) + "   "
                ' The closing & must be present in st. With none, IndexOf returns -1 and
                ' Strings.Left raises an error for the negative length. The same holds for @, ¢,
                ' and the / and # of a fraction.
                ii = st.IndexOf("&")
                stcc1 = Strings.Left(st, ii)
                stk6 = ""
                ' Removing the segment's ii characters and appending Length + 2 spaces leaves st
                ' longer than before, so every remaining pass of the fixed-count loop finds a
                ' character to remove. For a two-character segment, st grows by 2 from the three
                ' spaces added after the opening & was dropped, then by 2 more here.
                For i = 1 To stcc1.Length + 2
                    stk6 = stk6 + " "
                Next
                st = st.Remove(0, ii) + stk6
                ' The root sign advances 19 pixels, and the segment's characters follow it.
                g3.DrawString("√", fnt, Brushes.Black, xx + ss + 3, yy)
                ss = ss + 19
                cc = cc + 1
                stc1 = stcc1
                For h = 1 To stcc1.Length
                    ' Inside the root, lowercase letters advance 18 pixels and ^ draws a small 2
                    ' and advances 10. Characters from ' up to 9, which include digits and signs
                    ' such as + - ( ), advance 15, and anything else advances 23. Each counts one
                    ' width unit.
                    If Strings.Left(stc1, 1) >= "a" And Strings.Left(stc1, ff) < "{" Then
                        g3.DrawString(Strings.Left(stc1, 1), fntcc, Brushes.Black, xx + ss, yy - 6 + 3)
                        If Strings.Left(stc1, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            ss = ss + 18
                        Else
                            ss = ss + 18

                        End If
                        cc = cc + 1

                    ElseIf Strings.Left(stc1, 1) = "^" Then
                        g3.DrawString("2", fntt, Brushes.Black, xx + ss, yy)
                        ss = ss + 10
                        cc = cc + 1
                    ElseIf Strings.Left(stc1, 1) >= "'" And Strings.Left(stc1, 1) < ":" Then
                        g3.DrawString(Strings.Left(stc1, 1), fnt, Brushes.Black, xx + ss, yy - 6 + 7)
                        ss = ss + 15
                        cc = cc + 1
                    Else
                        g3.DrawString(Strings.Left(stc1, 1), fnt, Brushes.Black, xx + ss, yy - 6 + 7)
                        ss = ss + 23

                        cc = cc + 1
                    End If
                    ' stc1 is consumed from the front, so its first character is always the one
                    ' being drawn.
                    stc1 = stc1.Remove(0, 1)
                Next

                ' The line's length depends on the character count alone. It starts 16 pixels per
                ' character, less 10, back from the final offset and ends 5 past it. For three
                ' characters it runs from ss - 38 to ss + 5 at yy + 1, 43 pixels long.
                g3.DrawLine(pen1b, xx + ss - (stcc1.Length * 16) + 10, yy + 1, xx + ss + 5, yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then '下線文字列
                ' The text up to the closing @ is drawn as one run, at 16 pixels per character.
                st = st.Remove(0, 1) + "   "
                ii = st.IndexOf("@")
                stcc1 = Strings.Left(st, ii)
                stk6 = ""
                For i = 1 To stcc1.Length + 2
                    stk6 = stk6 + " "
                Next
                st = st.Remove(0, ii) + stk6
                ' The whole run is drawn with one DrawString call. ss advances 16 pixels per
                ' character however wide the glyphs are, and cc grows by the character count.
                g3.DrawString(stcc1, fnt, Brushes.Black, xx + ss + 3, yy)
                ss = ss + (stcc1.Length * 16)
                cc = cc + stcc1.Length


            ElseIf Strings.Left(st, 1) = "¢" Then   '囲み
                ' This works the same as @, with an arc drawn over the run.
                st = st.Remove(0, 1) + "   "
                ii = st.IndexOf("¢")
                stcc1 = Strings.Left(st, ii)
                stk6 = ""
                For i = 1 To stcc1.Length + 2
                    stk6 = stk6 + " "
                Next
                st = st.Remove(0, ii) + stk6
                g3.DrawString(stcc1, fnt, Brushes.Black, xx + ss + 3, yy)
                ss = ss + (stcc1.Length * 16)
                cc = cc + stcc1.Length
                ' The arc is 24 pixels wide and 10 high and sweeps 170 degrees from 185, so it
                ' bows upward. Its left edge sits 8 pixels per character plus 8 back from the new
                ' offset; for a two-character run it spans from ss - 24 to ss.
                g3.DrawArc(pen1b, xx + ss - (stcc1.Length * 8) - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Strings.Left(st, 1) = "Æ" Then
                ' The ± sign is built from a + drawn 2 pixels high and a - drawn 8 pixels low at
                ' the same x, and it advances 17.
                g3.DrawString("+", fnt, Brushes.Black, xx + ss + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + ss + 3, yy + 8)
                ss = ss + 17
                cc = cc + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                ' ^ gives a small 2 on the row. Ò and Ó below give a small 2 and a small 3 raised
                ' 12 pixels, to the row's unshifted y.
                g3.DrawString("2", fntt, Brushes.Black, xx + ss + 3, yy)
                ss = ss + 12
                cc = cc + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + ss + 3, yy - 12)
                ss = ss + 12
                cc = cc + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + ss + 3, yy - 12)
                ss = ss + 12
                cc = cc + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' A fraction is written #numerator/denominator#. sst6 takes the text before the
                ' first /, ss3 takes the text up to the next #, and the closing # is left at the
                ' front of st for the end-of-pass Remove. The long space runs pad st as in the
                ' other segments. For #n+1/2#, sst6 is n+1 and ss3 is 2.
                st = st.Remove(0, 1) + "  "
                ii = st.IndexOf("/")
                sst6 = Strings.Left(st, ii)
                st = st.Remove(0, ii + 1) + "                                       　  "
                ii = st.IndexOf("#")
                ss3 = Strings.Left(st, ii)
                st = st.Remove(0, ii) + "                                    　 "
                ' Every fraction form starts 2 pixels right of the offset.
                ss = ss + 2
                ' The 0 test comes first, so #0/1# draws only 0 and advances 15.
                If sst6 = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + ss, yy)
                    ss = ss + 15
                    cc = cc + 1
                ElseIf ss3 = "1" Then
                    ' A denominator of 1 draws the numerator flat with no bar, at 15 pixels per
                    ' character: #n+1/1# advances 45 and counts 3 units.
                    g3.DrawString(sst6, fnt, Brushes.Black, xx + ss, yy)
                    ss = ss + (sst6.Length * 15)
                    cc = cc + sst6.ToString.Length
                ElseIf sst6.ToString.Length < ss3.ToString.Length Then
                    ' The shorter part is shifted right by 7 pixels per character of difference,
                    ' about half the 14-pixel step, to centre it. For "n+1" over "2" the shift is
                    ' (3-1)*7 = 14.
                    jj = (ss3.ToString.Length - sst6.ToString.Length) * 7
                    ' rr is the pen x for the numerator, which in this layout is shifted right by
                    ' jj on every draw. The flags and overline positions are reset for each
                    ' fraction.
                    rr = xx + ss + 5
                    aa = 0
                    commc = 0
                    oo = 0
                    sss = 0
                    pp = 0
                    For d = 0 To sst6.Length - 1
                        ' A root in the numerator records where its overline starts (oo) and sets
                        ' ww, the number of characters from the √ to the numerator's end; for √2,
                        ' ww is 2.
                        If sst6.Substring(d, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, rr + jj, yy - 12)
                            commc = rr + 15 + 5
                            rr = rr + 15 + 2
                            aa = 6
                            sss = 2
                            oo = rr
                            ww = sst6.Length - sst6.IndexOf("√")
                        ElseIf sst6.Substring(d, 1) = "Æ" Then
                            g3.DrawString("+", fnt, Brushes.Black, rr + jj, (yy - 12) - 2)
                            g3.DrawString("-", fnt, Brushes.Black, rr + jj, (yy - 12) + 8)
                            rr = rr + 14
                        ElseIf sst6.Substring(d, 1) = "^" Then
                            ' A ^ in the numerator draws a small 2, 4 pixels right and 2 down, and
                            ' advances 10 instead of 14.
                            g3.DrawString("2", fntt, Brushes.Black, rr + jj + 4, (yy - 12) + 2)
                            rr = rr + 10
                        ElseIf (sst6.Substring(d, 1) >= "a") And (sst6.Substring(d, 1) <= "z") Then
                            ' Letters use fntcc, 3 pixels higher than the numerator row (yy - 12 -
                            ' 5 + 2). Every other character advances 14.
                            g3.DrawString(sst6.Substring(d, 1), fntcc, Brushes.Black, rr + jj, (yy - 12 - 5) + 2)
                            rr = rr + 14
                        Else
                            g3.DrawString(sst6.Substring(d, 1), fnt, Brushes.Black, rr + jj, yy - 12)
                            rr = rr + 14
                        End If
                        ' After a root, pp is set to 5 pixels past the left edge of each later +
                        ' or -, because rr has already moved 14 past it. The last such sign sets
                        ' the final value.
                        If aa = 6 Then
                            If sst6.Substring(d, 1) = "+" Or sst6.Substring(d, 1) = "-" Then
                                pp = rr + 5 - 14
                            End If
                        End If
                    Next
                    If sst6.IndexOf("√") >= 0 Then
                        ' In this layout the overline length comes from ww alone: 15 pixels per
                        ' character, less 7. For √2 it runs 23 pixels from oo + jj, one pixel
                        ' below the numerator's y.
                        g3.DrawLine(pen1b, oo + jj, yy - 11, oo + jj + 15 * ww - 7, yy - 11)
                    End If
                    ' The denominator is the longer part here, so it starts unshifted at xx + ss +
                    ' 5 and steps a fixed 15 pixels per character, 23 pixels below the numerator.
                    ' Letters sit 3 pixels higher, and ^ gives a small 2 that sits 2 pixels lower.
                    For d = 0 To ss3.Length - 1
                        If (ss3.Substring(d, 1) >= "a") And (ss3.Substring(d, 1) <= "z") Then
                            g3.DrawString(ss3.Substring(d, 1), fntcc, Brushes.Black, xx + ss + 5 + (15 * d), (23 + yy - 12 - 5) + 2)
                        ElseIf ss3.Substring(d, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, xx + ss + 5 + (15 * d), (23 + yy - 12) + 2)
                        Else
                            g3.DrawString(ss3.Substring(d, 1), fnt, Brushes.Black, xx + ss + 5 + (15 * d), 23 + yy - 12)
                        End If
                    Next
                    ' When the denominator is longer, the bar follows its length at 13 pixels per
                    ' character.
                    gg = ((ss3.ToString.Length * 13) + 5)
                    ' The bar sits 25 pixels below the numerator's y and runs from offset 5 to gg
                    ' + 13. For a three-character denominator, gg is 44 and the bar is 52 pixels
                    ' long, and ss then grows by 56.
                    g3.DrawLine(pen1b, xx + ss + 5, 25 + yy - 12, xx + ss + gg + 13, 25 + yy - 12)
                    ss = ss + gg + 7 + 5
                    ' The fraction counts the length of its longer part plus one width unit.
                    cc = cc + ss3.ToString.Length + 1
                Else
                    ' Here the numerator is at least as long, so it is drawn unshifted from rr and
                    ' jj centres the denominator instead. Equal lengths give jj = 0.
                    jj = (sst6.ToString.Length - ss3.ToString.Length) * 7
                    rr = xx + ss + 5
                    aa = 0
                    commc = 0
                    oo = 0
                    sss = 0
                    pp = 0
                    For d = 0 To sst6.Length - 1
                        ' A root here also sets aa, which widens the bar by 6, and sss, which
                        ' moves the denominator 2 pixels right. commc is the overline start, 3
                        ' pixels past where the next character begins.
                        If sst6.Substring(d, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, rr, yy - 12)
                            commc = rr + 15 + 5
                            rr = rr + 15 + 2
                            aa = 6
                            sss = 2
                        ElseIf sst6.Substring(d, 1) = "Æ" Then
                            g3.DrawString("+", fnt, Brushes.Black, rr, (yy - 12) - 2)
                            g3.DrawString("-", fnt, Brushes.Black, rr, (yy - 12) + 8)
                            rr = rr + 14

                        ElseIf sst6.Substring(d, 1) = "^" Then
                            ' This ^ draws its small 2 level with the numerator row, instead of 2
                            ' pixels lower as in the other layout.
                            g3.DrawString("2", fntt, Brushes.Black, rr + 4, yy - 12)
                            rr = rr + 10
                        ElseIf (sst6.Substring(d, 1) >= "a") And (sst6.Substring(d, 1) <= "z") Then
                            g3.DrawString(sst6.Substring(d, 1), fntcc, Brushes.Black, rr, (yy - 12 - 5) + 2)
                            rr = rr + 14
                        Else
                            g3.DrawString(sst6.Substring(d, 1), fnt, Brushes.Black, rr, yy - 12)
                            rr = rr + 14

                        End If

                        If aa = 6 Then
                            If sst6.Substring(d, 1) = "+" Or sst6.Substring(d, 1) = "-" Then
                                pp = rr + 5 - 14
                            End If
                        End If
                    Next
                    ' After a root, the overline runs from just past the √ sign to the last + or -
                    ' met after it. When no sign follows, it runs to the end of the numerator.
                    If aa = 6 Then

                        oo = rr + 5

                        ' For a numerator √2+1, the √ sets commc 20 pixels past its x, the + sets
                        ' pp to 36 past it, and oo ends 64 past it, so the overline covers only
                        ' √2. pp stays 0 when no sign follows, which selects the full length.
                        If oo > pp And pp > 0 Then
                            g3.DrawLine(pen1b, commc, yy - 11, pp, yy - 11)
                        Else
                            g3.DrawLine(pen1b, commc, yy - 11, oo, yy - 11)
                        End If
                    End If
                    ' Each denominator character sits at a fixed 15-pixel step from xx + ss + 5,
                    ' shifted by jj and sss. For n+1 over 2, the 2 lands 19 pixels past ss.
                    For d = 0 To ss3.Length - 1
                        If (ss3.Substring(d, 1) >= "a") And (ss3.Substring(d, 1) <= "z") Then
                            g3.DrawString(ss3.Substring(d, 1), fntcc, Brushes.Black, xx + ss + 5 + jj + sss + (15 * d), (23 + yy - 12 - 5) + 2)
                        ElseIf ss3.Substring(d, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, xx + ss + 5 + jj + sss + (15 * d), (23 + yy - 12) + 2)
                        Else
                            g3.DrawString(ss3.Substring(d, 1), fnt, Brushes.Black, xx + ss + 5 + jj + sss + (15 * d), 23 + yy - 12)
                        End If
                    Next

                    ' The bar grows 14 pixels per numerator character plus 5, and aa adds 6 when
                    ' the numerator holds a root. For "n+1" the bar is 47 pixels, and ss then
                    ' moves on by 47+7.
                    gg = ((sst6.ToString.Length * 14) + 5)
                    g3.DrawLine(pen1b, xx + ss + 5, 25 + yy - 12, xx + ss + gg + 7 + aa, 25 + yy - 12)
                    ' ss moves to the bar's right end (gg + 7 + aa), so the next character starts
                    ' flush with it. cc counts the numerator length plus one.
                    ss = ss + gg + 7 + 5 + aa - 5
                    cc = cc + sst6.ToString.Length + 1
                End If
            Else
                ' Any other character is drawn in fnt on the row itself.
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + ss, yy)
                ' A character whose LenB equals its length advances 14 pixels and counts one unit.
                ' Any other character advances 28 pixels and counts two units, except ° at 12
                ' pixels.
                If LenB(Strings.Left(st, 1)) = Strings.Left(st, 1).Length Then
                    ss = ss + 14
                    cc = cc + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        ss = ss + 12
                    Else
                        ss = ss + 28
                    End If
                    cc = cc + 2
                End If
            End If

            ' A row wraps when the width units reach su*2 or the pixel offset passes 27*su. With
            ' su = 35 that is 70 units or 945 pixels. Each new row is kk (40) pixels lower.
            If cc >= su * 2 Or ss > 27 * su Then
                ' A comma or full stop that would open the next row is drawn at the end of this
                ' one instead. The added space keeps the length while that character is skipped.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + ss, yy)
                    st = (st + " ")
                    st = st.Remove(0, 1)
                End If
                gg = ss
                cc = 0
                ' The wrap test runs after a character or a whole segment is drawn, so a fraction
                ' or run can extend past the limit before the row breaks. gg keeps the width of
                ' the closed row.
                yy = yy + kk
                ss = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' Both scratch objects are released once per call, while the shared g3 surface stays in
        ' use.
        gmond3.Dispose()
        imgmond3.Dispose()
    End Sub
    ''' <summary>
    ''' Resets the drawing surfaces and the shared problem arrays before a problem is loaded.
    ''' Problems fill different numbers of entries: mon8 goes up to index 10, and mon1 also sets
    ''' miti 18 to 20. Clearing all of 1 to 20 keeps values from one problem out of the next.
    ''' </summary>
    Public Sub syoki()
        ' Each mon routine shows its own hint button after this, so only that one stays visible.
        Button9.Hide()
        Button17.Hide()
        Button18.Hide()
        Button19.Hide()
        ' Both boxes are painted white over their full size and given their bitmaps again, so the
        ' old problem's drawing is gone before anything new is drawn.
        g.FillRectangle(Brushes.White, 0, 0, PictureBox1.Width, PictureBox1.Height)
        PictureBox1.Image = img
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        ' Indices 1 to 20 are written, so these arrays must already hold at least 21 elements.
        For ii = 1 To 20
            monst(ii) = ""

        Next
        For ii = 1 To 20
            mkota(ii) = ""
            stkota(ii) = ""
        Next
        For ii = 1 To 20
            itist(ii) = 0
            miti(ii) = 0
        Next

    End Sub


    ''' <summary>
    ''' Loads the first calendar problem: the full proof, its blanked form, the answers, a number
    ''' for each blank and each row's y. It then draws the figure and the rows. Mon is local, so
    ''' only its copy in monst outlives the call.
    ''' </summary>
    Public Sub mon1() '問題表示
        ' syoki clears the answer arrays, so it must run before they are filled below.
        syoki()
        Button9.Show()
        Dim Mon(0 To 20) As String
        ' stkota holds the complete proof, and Mon holds the same lines with numbered blanks.
        ' Mon(20) is the plain problem without blanks.
        stkota(1) = "　図はある月のカレンダーである。カレンダーの中の4つの数を図のように囲んだとき，どこを囲んでも右上の数と左下の数の積と左上の数と右下の数の積の差は7になることを次のように証明した。(1)～(7)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "証明"
        stkota(3) = "　左上の数をnとすると，右上はn+1，左下はn+7，右下はn+8と表すことができる。"
        stkota(4) = "　　右上の数と左下の数の積と左上の数と右下の数の積の差は"
        stkota(5) = "　　　(n+1)(n+7)-n(n+8)=(n^+8n+7)-(n^+8n)"
        stkota(6) = "　                     =7"
        stkota(7) = "　したがって，4つの数を図のように囲んだとき，右上の数と左下の数の積と左上の数と右下の数の積の差は7になる。"
        Mon(20) = "　図はある月のカレンダーである。カレンダーの中の4つの数を図のように囲んだとき，どこを囲んでも右上の数と左下の数の積と左上の数と右下の数の積の差は7になることを証明しなさい。"
        Mon(1) = "　図はある月のカレンダーである。カレンダーの中の4つの数を図のように囲んだとき，どこを囲んでも右上の数と左下の数の積と左上の数と右下の数の積の差は7になることを次のように証明した。(1)～(7)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        Mon(2) = "証明"
        Mon(3) = "　左上の数をnとすると,右上は( (1) ),左下は( (2) ),右下は( (3) )と表すことができる。"
        Mon(4) = "　　右上の数と左下の数の積と左上の数と右下の数の積の差は"
        Mon(5) = "　　　(        (4)        )=((    (5)    ))-((    (6)    ))"
        Mon(6) = "　                     =(  (7)  )"
        Mon(7) = "　したがって，4つの数を図のように囲んだとき，右上の数と左下の数の積と左上の数と右下の数の積の差は(  (7)  )になる。"

        ' mkota(k) is the answer to blank (k). The ^ is the same marker the text uses for a small
        ' 2. Blank (7) appears twice in Mon and shares this one answer.
        mkota(1) = "n+1"
        mkota(2) = "n+7"
        mkota(3) = "n+8"
        mkota(4) = "(n+1)(n+7)-n(n+8)"
        mkota(5) = "n^+8n+7"
        mkota(6) = "n^+8n"
        mkota(7) = "7"
        ' itist(k) pairs a number with blank (k), and the numbers rise with k: 0, 350, 700, up to
        ' 2000 here.
        itist(1) = 0
        itist(2) = 350
        itist(3) = 700
        itist(4) = 1000
        itist(5) = 1350
        itist(6) = 1700
        itist(7) = 2000


        ' Mon(0) is not copied, and indices left unset (8 to 19 here) copy as Nothing over the
        ' empty strings syoki wrote.
        For i = 1 To 20
            monst(i) = Mon(i)
        Next

        pg.FillRectangle(Brushes.White, 0, 0, pic.Width, pic.Height)

        ' pic and pg must exist, and PictureBox2 must hold an image, before this runs. The figure
        ' is copied into pic and then placed at (1020, 200).
        pg.DrawImage(PictureBox2.Image, 0, 0)
        g.DrawImage(pic, 1020, 200)

        ' The label is drawn alone at the origin with width 5, and the statement starts 20 pixels
        ' to its right.
        gyou2(0, 0, "問", 5)

        ' The long statement gets width 45 and 120 pixels of height. Later rows sit 40 apart,
        ' except for the 80-pixel gap after Mon(3).
        gyou2(20, 0, Mon(1), 45)
        gyou2(20, 120, Mon(2), 44)
        gyou2(20, 160, Mon(3), 35)
        gyou2(20, 200 + 40, Mon(4), 35)
        gyou2(20, 240 + 40, Mon(5), 35)
        gyou2(20, 280 + 40, Mon(6), 35)
        gyou2(20, 320 + 40, Mon(7), 35)


        ' miti(k) repeats the y passed to gyou2 for Mon(k), so moving a line means changing both
        ' values.
        miti(1) = 0
        miti(2) = 160 - 40
        miti(3) = 200 - 40
        miti(4) = 200 + 40
        miti(5) = 240 + 40
        miti(6) = 280 + 40
        miti(7) = 320 + 40

        ' These hold the figure position and the row length 35, matching the DrawImage and gyou2
        ' calls above.
        miti(18) = 1020
        miti(19) = 200
        miti(20) = 35
        ' PictureBox1 is given img again as the last step, as every mon routine does.
        PictureBox1.Image = img
    End Sub

    ''' <summary>
    ''' Loads the second calendar problem the same way as mon1, but without the figure and with
    ''' width 44 on every row after the first. miti(18) to miti(20) keep the 0 that syoki left.
    ''' </summary>
    Public Sub mon2() '問題表示
        syoki()
        Button9.Show()
        Dim Mon(0 To 20) As String
        stkota(1) = "　カレンダーの中で縦に並んだ3つの数について，上の数と下の数の積に49を加えると，真ん中の数の2乗になることを次のように証明した。(1)～(6)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "証明"
        stkota(3) = "　真ん中の数をnとすると，上の数はn-7，下の数はn+7と表すことができる。"
        stkota(4) = "　　上の数と下の数の積に49を加えると"
        stkota(5) = "　　　(n-7)(n+7)+49=n^-49+49"
        stkota(6) = "　                 =n^"
        stkota(7) = "　したがって，縦に並んだ3つの数の上の数と下の数の積に49を加えると，真ん中の数の2乗になる。"
        Mon(20) = "　カレンダーの中で縦に並んだ3つの数について，上の数と下の数の積に49を加えると，真ん中の数の2乗になることを証明しなさい。"
        Mon(1) = "　カレンダーの中で縦に並んだ3つの数について，上の数と下の数の積に49を加えると，真ん中の数の2乗になることを次のように証明した。(1)～(6)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        Mon(2) = "証明"
        Mon(3) = "　真ん中の数をnとすると，上の数は( (1) )，下の数は( (2) )と表すことができる。"
        Mon(4) = "　　上の数と下の数の積に49を加えると"
        Mon(5) = "　　　(      (3)      )=(    (4)    )"
        ' Blank (5) is the final form n^, which uses the ^ marker for the small 2.
        Mon(6) = "　                     =( (5) )"
        Mon(7) = "　したがって，縦に並んだ3つの数の上の数と下の数の積に49を加えると，(     (6)     )になる。"

        ' The last answer, like the last one in each later problem, is a phrase rather than an
        ' expression.
        mkota(1) = "n-7"
        mkota(2) = "n+7"
        mkota(3) = "(n-7)(n+7)+49"
        mkota(4) = "n^-49+49"
        mkota(5) = "n^"
        mkota(6) = "真ん中の数の2乗"
        itist(1) = 0
        itist(2) = 200
        itist(3) = 400
        itist(4) = 1000
        itist(5) = 1300
        itist(6) = 1500

        For i = 1 To 20
            monst(i) = Mon(i)
        Next

        gyou2(0, 0, "問", 5)

        gyou2(20, 0, Mon(1), 45)
        gyou2(20, 120, Mon(2), 44)
        gyou2(20, 160, Mon(3), 44)
        gyou2(20, 200, Mon(4), 44)
        gyou2(20, 240, Mon(5), 44)
        gyou2(20, 280, Mon(6), 44)
        gyou2(20, 320, Mon(7), 44)

        ' Each miti entry repeats the y given to gyou2 above, with rows 40 apart from 120.
        miti(1) = 0
        miti(2) = 120
        miti(3) = 160
        miti(4) = 200
        miti(5) = 240
        miti(6) = 280
        miti(7) = 320
        PictureBox1.Image = img
    End Sub

    ''' <summary>
    ''' Loads the third calendar problem. Its proof has eight lines, so Mon(8) and stkota(8) are
    ''' used and an eighth row is drawn at 360.
    ''' </summary>
    Public Sub mon3() '問題表示
        syoki()
        Button9.Show()
        Dim Mon(0 To 20) As String
        stkota(1) = "　カレンダーの中で左上から右下へ斜めに並んだ2つの数について，大きい数の2乗から小さい数の2乗をひいた差は，2つの数の和の8倍になることを次のように証明した。(1)～(6)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "証明"
        stkota(3) = "　左上の数をnとすると，右下の数はn+8と表すことができる。"
        stkota(4) = "　　(n+8)^-n^=n^+16n+64-n^"
        stkota(5) = "　           =16n+64"
        stkota(6) = "　           =8{n+(n+8)}"
        stkota(7) = "　n+(n+8)は2つの数の和だから，8{n+(n+8)}は2つの数の和の8倍である。"
        stkota(8) = "　したがって，斜めに並んだ2つの数の大きい数の2乗から小さい数の2乗をひいた差は，2つの数の和の8倍になる。"
        Mon(20) = "　カレンダーの中で左上から右下へ斜めに並んだ2つの数について，大きい数の2乗から小さい数の2乗をひいた差は，2つの数の和の8倍になることを証明しなさい。"
        Mon(1) = "　カレンダーの中で左上から右下へ斜めに並んだ2つの数について，大きい数の2乗から小さい数の2乗をひいた差は，2つの数の和の8倍になることを次のように証明した。(1)～(6)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        Mon(2) = "証明"
        Mon(3) = "　左上の数をnとすると，右下の数は( (1) )と表すことができる。"
        Mon(4) = "　　(   (2)   )=(     (3)     )"
        Mon(5) = "　             =(  (4)  )"
        ' Blank (5) appears three times across Mon(6) and Mon(7), and all three share mkota(5).
        Mon(6) = "　             =8{(   (5)   )}"
        Mon(7) = "　(   (5)   )は2つの数の和だから，8{(   (5)   )}は(       (6)       )である。"
        Mon(8) = "　したがって，斜めに並んだ2つの数の大きい数の2乗から小さい数の2乗をひいた差は，2つの数の和の8倍になる。"

        mkota(1) = "n+8"
        mkota(2) = "(n+8)^-n^"
        mkota(3) = "n^+16n+64-n^"
        mkota(4) = "16n+64"
        mkota(5) = "n+(n+8)"
        mkota(6) = "2つの数の和の8倍"
        itist(1) = 0
        itist(2) = 200
        itist(3) = 500
        itist(4) = 1000
        itist(5) = 1300
        itist(6) = 1600

        For i = 1 To 20
            monst(i) = Mon(i)
        Next

        gyou2(0, 0, "問", 5)

        gyou2(20, 0, Mon(1), 45)
        gyou2(20, 120, Mon(2), 44)
        gyou2(20, 160, Mon(3), 44)
        gyou2(20, 200, Mon(4), 44)
        gyou2(20, 240, Mon(5), 44)
        gyou2(20, 280, Mon(6), 44)
        gyou2(20, 320, Mon(7), 44)
        gyou2(20, 360, Mon(8), 44)

        miti(1) = 0
        miti(2) = 120
        miti(3) = 160
        miti(4) = 200
        miti(5) = 240
        miti(6) = 280
        miti(7) = 320
        miti(8) = 360
        PictureBox1.Image = img
    End Sub

    ''' <summary>
    ''' Loads the consecutive-integers problem. From here on, Button17 is the button shown instead
    ''' of Button9.
    ''' </summary>
    Public Sub mon4() '問題表示
        syoki()
        Button17.Show()
        Dim Mon(0 To 20) As String
        stkota(1) = "　連続する2つの整数で，大きい数の2乗から小さい数の2乗をひいた差は，2つの数の和に等しいことを次のように証明した。(1)～(6)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "証明"
        stkota(3) = "　nを整数とすると，連続する2つの整数は，n，n+1と表すことができる。"
        stkota(4) = "　　(n+1)^-n^=n^+2n+1-n^"
        stkota(5) = "　           =2n+1"
        stkota(6) = "　           =n+(n+1)"
        stkota(7) = "　したがって，連続する2つの整数で，大きい数の2乗から小さい数の2乗をひいた差は，2つの数の和に等しい。"
        Mon(20) = "　連続する2つの整数で，大きい数の2乗から小さい数の2乗をひいた差は，2つの数の和に等しいことを証明しなさい。"
        Mon(1) = "　連続する2つの整数で，大きい数の2乗から小さい数の2乗をひいた差は，2つの数の和に等しいことを次のように証明した。(1)～(6)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        Mon(2) = "証明"
        ' The first integer n is written out, so only the second one is blank (1).
        Mon(3) = "　nを整数とすると，連続する2つの整数は，n，( (1) )と表すことができる。"
        Mon(4) = "　　(   (2)   )=(    (3)    )"
        Mon(5) = "　             =( (4) )"
        Mon(6) = "　             =(  (5)  )"
        Mon(7) = "　したがって，連続する2つの整数で，大きい数の2乗から小さい数の2乗をひいた差は，(    (6)    )に等しい。"

        mkota(1) = "n+1"
        mkota(2) = "(n+1)^-n^"
        mkota(3) = "n^+2n+1-n^"
        mkota(4) = "2n+1"
        mkota(5) = "n+(n+1)"
        mkota(6) = "2つの数の和"
        itist(1) = 0
        itist(2) = 200
        itist(3) = 500
        itist(4) = 800
        itist(5) = 1000
        itist(6) = 1300

        For i = 1 To 20
            monst(i) = Mon(i)
        Next

        gyou2(0, 0, "問", 5)

        gyou2(20, 0, Mon(1), 45)
        gyou2(20, 120, Mon(2), 44)
        gyou2(20, 160, Mon(3), 44)
        gyou2(20, 200, Mon(4), 44)
        gyou2(20, 240, Mon(5), 44)
        gyou2(20, 280, Mon(6), 44)
        gyou2(20, 320, Mon(7), 44)

        miti(1) = 0
        miti(2) = 120
        miti(3) = 160
        miti(4) = 200
        miti(5) = 240
        miti(6) = 280
        miti(7) = 320
        PictureBox1.Image = img
    End Sub

    ''' <summary>
    ''' Loads the consecutive-odd-numbers problem. Its shorter statement puts row 2 at 80 instead of
    ''' 120, and nine proof lines fill Mon(1) to Mon(9).
    ''' </summary>
    Public Sub mon5() '問題表示
        syoki()
        Button17.Show()
        Dim Mon(0 To 20) As String
        stkota(1) = "　連続する2つの奇数の積に1を加えると，偶数の2乗になることを次のように証明した。(1)～(7)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "証明"
        stkota(3) = "　nを整数とすると，連続する2つの奇数は，2n+1，2n+3と表すことができる。"
        stkota(4) = "　　(2n+1)(2n+3)+1=4n^+8n+3+1"
        stkota(5) = "　                =4n^+8n+4"
        stkota(6) = "　                =4(n+1)^"
        stkota(7) = "　                ={2(n+1)}^"
        stkota(8) = "　n+1は整数だから，2(n+1)は偶数である。"
        stkota(9) = "　したがって，連続する2つの奇数の積に1を加えると，偶数の2乗になる。"
        Mon(20) = "　連続する2つの奇数の積に1を加えると，偶数の2乗になることを証明しなさい。"
        Mon(1) = "　連続する2つの奇数の積に1を加えると，偶数の2乗になることを次のように証明した。(1)～(7)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        Mon(2) = "証明"
        Mon(3) = "　nを整数とすると，連続する2つの奇数は，2n+1，( (1) )と表すことができる。"
        Mon(4) = "　　(2n+1)(2n+3)+1=(     (2)     )"
        Mon(5) = "　                =(    (3)    )"
        Mon(6) = "　                =(   (4)   )"
        Mon(7) = "　                =(   (5)   )"
        Mon(8) = "　n+1は整数だから，(  (6)  )は( (7) )である。"
        Mon(9) = "　したがって，連続する2つの奇数の積に1を加えると，偶数の2乗になる。"

        ' Blanks (2) to (5) are successive forms of the same value, from the expanded product to
        ' the square of 2(n+1), written with the braces and ^ markers as they appear.
        mkota(1) = "2n+3"
        mkota(2) = "4n^+8n+3+1"
        mkota(3) = "4n^+8n+4"
        mkota(4) = "4(n+1)^"
        mkota(5) = "{2(n+1)}^"
        mkota(6) = "2(n+1)"
        mkota(7) = "偶数"
        itist(1) = 0
        itist(2) = 200
        itist(3) = 500
        itist(4) = 800
        itist(5) = 1000
        itist(6) = 1250
        itist(7) = 1500

        For i = 1 To 20
            monst(i) = Mon(i)
        Next

        gyou2(0, 0, "問", 5)

        gyou2(20, 0, Mon(1), 45)
        gyou2(20, 80, Mon(2), 44)
        gyou2(20, 120, Mon(3), 44)
        gyou2(20, 160, Mon(4), 44)
        gyou2(20, 200, Mon(5), 44)
        gyou2(20, 240, Mon(6), 44)
        gyou2(20, 280, Mon(7), 44)
        gyou2(20, 320, Mon(8), 44)
        gyou2(20, 360, Mon(9), 44)

        miti(1) = 0
        miti(2) = 80
        miti(3) = 120
        miti(4) = 160
        miti(5) = 200
        miti(6) = 240
        miti(7) = 280
        miti(8) = 320
        miti(9) = 360
        PictureBox1.Image = img
    End Sub

    ''' <summary>
    ''' Loads the consecutive-even-numbers problem, seven lines laid out from 80 like mon5.
    ''' </summary>
    Public Sub mon6() '問題表示
        syoki()
        Button17.Show()
        Dim Mon(0 To 20) As String
        stkota(1) = "　連続する2つの偶数の積に1を加えると，奇数の2乗になることを次のように証明した。(1)～(6)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "証明"
        stkota(3) = "　nを整数とすると，連続する2つの偶数は，2n，2n+2と表すことができる。"
        stkota(4) = "　　2n(2n+2)+1=4n^+4n+1"
        stkota(5) = "　            =(2n+1)^"
        stkota(6) = "　nは整数だから，2n+1は奇数である。"
        stkota(7) = "　したがって，連続する2つの偶数の積に1を加えると，奇数の2乗になる。"
        Mon(20) = "　連続する2つの偶数の積に1を加えると，奇数の2乗になることを証明しなさい。"
        Mon(1) = "　連続する2つの偶数の積に1を加えると，奇数の2乗になることを次のように証明した。(1)～(6)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        Mon(2) = "証明"
        Mon(3) = "　nを整数とすると，連続する2つの偶数は，2n，( (1) )と表すことができる。"
        ' Blank (2) stands for the whole left side of the equation here, where mon5 prints it out.
        Mon(4) = "　　(    (2)    )=(    (3)    )"
        Mon(5) = "　               =(   (4)   )"
        Mon(6) = "　nは整数だから，(  (5)  )は( (6) )である。"
        Mon(7) = "　したがって，連続する2つの偶数の積に1を加えると，奇数の2乗になる。"

        mkota(1) = "2n+2"
        mkota(2) = "2n(2n+2)+1"
        mkota(3) = "4n^+4n+1"
        mkota(4) = "(2n+1)^"
        mkota(5) = "2n+1"
        mkota(6) = "奇数"
        itist(1) = 0
        itist(2) = 200
        itist(3) = 500
        itist(4) = 800
        itist(5) = 1000
        itist(6) = 1200

        For i = 1 To 20
            monst(i) = Mon(i)
        Next

        gyou2(0, 0, "問", 5)

        gyou2(20, 0, Mon(1), 45)
        gyou2(20, 80, Mon(2), 44)
        gyou2(20, 120, Mon(3), 44)
        gyou2(20, 160, Mon(4), 44)
        gyou2(20, 200, Mon(5), 44)
        gyou2(20, 240, Mon(6), 44)
        gyou2(20, 280, Mon(7), 44)

        miti(1) = 0
        miti(2) = 80
        miti(3) = 120
        miti(4) = 160
        miti(5) = 200
        miti(6) = 240
        miti(7) = 280
        PictureBox1.Image = img
    End Sub

    ''' <summary>
    ''' Loads the two-digit number problem. Mon(3) is long, so row 4 drops to 240, the later rows
    ''' follow 40 apart, and miti matches.
    ''' </summary>
    Public Sub mon7() '問題表示
        syoki()
        Button17.Show()
        Dim Mon(0 To 20) As String
        stkota(1) = "　2桁の自然数の2乗から，その数の十の位の数と一の位の数を入れかえた数の2乗をひいた差は，99の倍数になることを次のように証明した。(1)～(7)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "証明"
        stkota(3) = "　十の位の数をa，一の位の数をbとすると，2桁の自然数は10a+b，入れかえた数は10b+aと表すことができる。"
        stkota(4) = "　　(10a+b)^-(10b+a)^=100a^+20ab+b^-(100b^+20ab+a^)"
        stkota(5) = "　                   =99a^-99b^"
        stkota(6) = "　                   =99(a^-b^)"
        stkota(7) = "　a^-b^は整数だから，99(a^-b^)は99の倍数である。"
        stkota(8) = "　したがって，2桁の自然数の2乗から，十の位の数と一の位の数を入れかえた数の2乗をひいた差は，99の倍数になる。"
        Mon(20) = "　2桁の自然数の2乗から，その数の十の位の数と一の位の数を入れかえた数の2乗をひいた差は，99の倍数になることを証明しなさい。"
        Mon(1) = "　2桁の自然数の2乗から，その数の十の位の数と一の位の数を入れかえた数の2乗をひいた差は，99の倍数になることを次のように証明した。(1)～(7)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        Mon(2) = "証明"
        Mon(3) = "　十の位の数をa，一の位の数をbとすると，2桁の自然数は( (1) )，入れかえた数は( (2) )と表すことができる。"
        ' Mon(4) pads blank (3) with the most spaces, matching the longest answer in mkota(3).
        Mon(4) = "　　(10a+b)^-(10b+a)^=(              (3)              )"
        Mon(5) = "　                   =(    (4)    )"
        Mon(6) = "　                   =(    (5)    )"
        ' Blank (5) recurs here with the same answer as in Mon(6).
        Mon(7) = "　(  (6)  )は整数だから，(    (5)    )は( (7) )である。"
        Mon(8) = "　したがって，2桁の自然数の2乗から，十の位の数と一の位の数を入れかえた数の2乗をひいた差は，99の倍数になる。"

        mkota(1) = "10a+b"
        mkota(2) = "10b+a"
        mkota(3) = "100a^+20ab+b^-(100b^+20ab+a^)"
        mkota(4) = "99a^-99b^"
        mkota(5) = "99(a^-b^)"
        mkota(6) = "a^-b^"
        mkota(7) = "99の倍数"
        itist(1) = 0
        itist(2) = 200
        itist(3) = 400
        itist(4) = 1000
        itist(5) = 1250
        itist(6) = 1500
        itist(7) = 1700

        For i = 1 To 20
            monst(i) = Mon(i)
        Next

        gyou2(0, 0, "問", 5)

        gyou2(20, 0, Mon(1), 45)
        gyou2(20, 120, Mon(2), 44)
        gyou2(20, 160, Mon(3), 44)
        gyou2(20, 240, Mon(4), 44)
        gyou2(20, 280, Mon(5), 44)
        gyou2(20, 320, Mon(6), 44)
        gyou2(20, 360, Mon(7), 44)
        gyou2(20, 400, Mon(8), 44)

        miti(1) = 0
        miti(2) = 120
        miti(3) = 160
        miti(4) = 240
        miti(5) = 280
        miti(6) = 320
        miti(7) = 360
        miti(8) = 400
        PictureBox1.Image = img
    End Sub

    ''' <summary>
    ''' Loads the odd-square problem, the longest here: ten lines in Mon(1) to Mon(10), rows from 80
    ''' to 400, and seven blanks, with (1) and (6) each used twice.
    ''' </summary>
    Public Sub mon8() '問題表示
        syoki()
        Button17.Show()
        Dim Mon(0 To 20) As String
        stkota(1) = "　奇数の2乗から1をひいた数は，8の倍数になることを次のように証明した。(1)～(7)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "証明"
        stkota(3) = "　nを整数とすると，奇数は2n+1と表すことができる。"
        stkota(4) = "　　(2n+1)^-1=4n^+4n+1-1"
        stkota(5) = "　           =4n^+4n"
        stkota(6) = "　           =4n(n+1)"
        stkota(7) = "　n(n+1)は連続する2つの整数の積だから，偶数であり，mを整数として2mと表せる。"
        stkota(8) = "　　4n(n+1)=4×2m=8m"
        stkota(9) = "　mは整数だから，8mは8の倍数である。"
        stkota(10) = "　したがって，奇数の2乗から1をひいた数は，8の倍数になる。"
        Mon(20) = "　奇数の2乗から1をひいた数は，8の倍数になることを証明しなさい。"
        Mon(1) = "　奇数の2乗から1をひいた数は，8の倍数になることを次のように証明した。(1)～(7)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        Mon(2) = "証明"
        Mon(3) = "　nを整数とすると，奇数は( (1) )と表すことができる。"
        ' Blank (1) is reused inside the equation, so its answer 2n+1 fills both places.
        Mon(4) = "　　( (1) )^-1=(    (2)    )"
        Mon(5) = "　            =(   (3)   )"
        Mon(6) = "　            =(   (4)   )"
        Mon(7) = "　n(n+1)は連続する2つの整数の積だから，( (5) )であり，mを整数として2mと表せる。"
        Mon(8) = "　　4n(n+1)=4×2m=( (6) )"
        Mon(9) = "　mは整数だから，( (6) )は(  (7)  )である。"
        Mon(10) = "　したがって，奇数の2乗から1をひいた数は，8の倍数になる。"

        mkota(1) = "2n+1"
        mkota(2) = "4n^+4n+1-1"
        mkota(3) = "4n^+4n"
        mkota(4) = "4n(n+1)"
        mkota(5) = "偶数"
        mkota(6) = "8m"
        mkota(7) = "8の倍数"
        itist(1) = 0
        itist(2) = 200
        itist(3) = 500
        itist(4) = 800
        itist(5) = 1000
        itist(6) = 1200
        itist(7) = 1400

        For i = 1 To 20
            monst(i) = Mon(i)
        Next

        gyou2(0, 0, "問", 5)

        gyou2(20, 0, Mon(1), 45)
        gyou2(20, 80, Mon(2), 44)
        gyou2(20, 120, Mon(3), 44)
        gyou2(20, 160, Mon(4), 44)
        gyou2(20, 200, Mon(5), 44)
        gyou2(20, 240, Mon(6), 44)
        gyou2(20, 280, Mon(7), 44)
        gyou2(20, 320, Mon(8), 44)
        gyou2(20, 360, Mon(9), 44)
        ' The tenth row, at 400, is the last one drawn, and miti(10) records it.
        gyou2(20, 400, Mon(10), 44)

        miti(1) = 0
        miti(2) = 80
        miti(3) = 120
        miti(4) = 160
        miti(5) = 200
        miti(6) = 240
        miti(7) = 280
        miti(8) = 320
        miti(9) = 360
        miti(10) = 400
        PictureBox1.Image = img
    End Sub

End Class
