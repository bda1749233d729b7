' Builds guided fill-in-the-blank problems about when expressions built around n give whole
' numbers, and puts three chosen problems together into a set. Each problem method (mon9 to mon12
' here, mon1 to mon8 called the same way) fills the shared 20-slot working arrays. These hold the
' blanked sentences, the full worked solution, the answer for each blank, a packed answer position
' and the y value of each sentence, and the method passes the sentences to gyou2. Button7 places
' the current answers through gyou23 into PictureBox3. Button8 runs three chosen problems in
' order, copying each problem's arrays into its own 20-slot block of the 100-slot arrays and
' taking a snapshot of the pic canvas into g4can1 to g4can3. It then reopens form42 and form43.
Partial Public Class form41
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared 600 by 600 canvas with its Graphics pg; Button8 copies it into one of the g4can
    ''' bitmaps after each selected problem runs, then paints it white for the next one.
    ''' </summary>
    Public pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    ''' <summary>
    ''' Three snapshot canvases, one per slot of the three-problem set, written only by Button8 in
    ''' this file: g4can1 gets the first selection, g4can2 the second and g4can3 the third.
    ''' </summary>
    Public g4can1 As New Bitmap(600, 600)
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)
    Public g4can2 As New Bitmap(600, 600)
    Dim g4c2 As Graphics = Graphics.FromImage(g4can2)
    Public g4can3 As New Bitmap(600, 600)
    Dim g4c3 As Graphics = Graphics.FromImage(g4can3)
    ''' <summary>
    ''' Set-wide stores laid out in 20-slot blocks: slots 1-20 hold the first selected problem,
    ''' 21-40 the second and 41-60 the third, while slot 0 and slots 61-100 are never written here.
    ''' moniti copies miti, monkotas copies mkota, mondai copies monst and monstkota copies stkota.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(100) As String
    Public monstkota(100) As String
    ''' <summary>
    ''' Per-problem working arrays that each mon method overwrites and Button7 and Button8 read;
    ''' index 0 is unused by the shown problems. mkota(j) is the answer to blank j.
    ''' </summary>
    Public mkota(20) As String
    ''' <summary>
    ''' Receives the blanked sentences, including at index 20 the short direct form of the question.
    ''' </summary>
    Public monst(20) As String
    ''' <summary>
    ''' Full worked solution, one sentence per index, with every blank filled in.
    ''' </summary>
    Public stkota(20) As String
    ''' <summary>
    ''' Packed placement of answer j: the thousands part picks the row (0, 1 or 2) and the remainder
    ''' is the horizontal offset, unpacked in Button7.
    ''' </summary>
    Public itist(20) As Integer
    ''' <summary>
    ''' For each sentence index, the same y value that was passed to gyou2 for that sentence.
    ''' </summary>
    Public miti(20) As Integer


    ''' <summary>
    ''' Solution factors 135 as (k+n)(k-n) and uses the odd factor pairs 1 and 135, 3 and 45, 5 and
    ''' 27, 9 and 15. Solving k+n=135, k-n=1 gives k=68, n=67, and the other pairs give n=21, 11 and
    ''' 3. Calls syoki first and shows Button18, which opens Form45.
    ''' </summary>
    Public Sub mon9()
        syoki()
        Button18.Show()
        ' Entries left unassigned stay Nothing and are still copied into monst, so values left
        ' from a previously loaded problem at those indexes are overwritten.
        Dim bun(20) As String
        stkota(1) = "　&135+n^&が自然数になるための自然数nを次の考えで求めた。1～11に当てはまることばや式を答えなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "求め方"
        stkota(3) = "　kが自然数で&135+n^&=kとおけ，両辺を2乗すると"
        stkota(4) = "　　135+n^=k^となる。"
        stkota(5) = "　　移項すると　135=k^-n^"
        stkota(6) = "　　　　　　　　135=(k+n)(k-n)"
        stkota(7) = "  k，nは自然数だから，k+nとk-nは整数であり，135の約数の組である。"
        stkota(8) = "  また，k,nが自然数のとき，和が偶数なら差も偶数，和が奇数なら差も奇数である。"
        stkota(9) = "  135を素因数分解すると3~×5，2がないので奇数どうし，組は1と3~×5,3と3^×5,5と3~,3^と3×5。すなわち,1と135,3と45,5と27,9と15である。 "
        stkota(10) = "  k+n=135とk-n=1,k+n=45とk-n=3,k+n=27とk-n=5,k+n=15とk-n=9の連立方程式を解くと"
        stkota(11) = "  k=68とn=67,k=24とn=21,k=16とn=11,k=12とn=3"
        stkota(12) = "  自然数nは,67,21,11,3である。"

        ' Index 20 holds the plain question without the guided blanks; it is stored for the set
        ' but not laid out here.
        bun(20) = "　&135+n^&が整数になるための自然数nを求めなさい。"
        bun(1) = "　&135+n^&が整数になるための自然数nを次の考えで求めた。1～11に当てはまることばや式を答えなさい。ただし，同じ記号には同じ適語や式が入る。"
        bun(2) = "求め方"
        bun(3) = "　kが整数で&135+n^&=kとおけ，(　　1　　)すると"
        bun(4) = "　　135+n^=k^となる。"
        bun(5) = "　　(　2　)すると　k^-n^=135"
        bun(6) = "　　左辺を因数分解すると　( 3 )( 4 )＝135"
        bun(7) = "  k，nは自然数だから，(　(3)　)と(　4　)は整数であり，135の( 5 )の組である。"
        bun(8) = "  また，k,nが自然数のとき，和が偶数なら差も偶数，和が奇数なら差も奇数である。"
        bun(9) = "  135を素因数分解すると(  6  )，2がないので( 7 )どうしより，組は(        8        )。すなわち，(      9      )である。"
        bun(10) = "  k+n=135とk-n=1,k+n=45とk-n=3,k+n=27とk-n=5,k+n=15とk-n=9の連立方程式を解くと"
        bun(11) = "  (          10          )"
        bun(12) = "  自然数nは，(     11     )である。"
        ' One answer per blank number; blank 3 occurs twice in the sentences but has a single
        ' entry.
        mkota(1) = "両辺を2乗"
        mkota(2) = "移項"
        mkota(3) = "(k+n)"
        mkota(4) = "(k-n)"
        mkota(5) = "約数"
        mkota(6) = "3~×5"
        mkota(7) = "奇数"
        mkota(8) = "1と3~×5,3と3^×5，5と3~，3^と3×5"
        mkota(9) = "1と135,3と45,5と27,9と15"
        mkota(10) = "k=68とn=67,k=24とn=21,k=16とn=11,k=12とn=3"
        mkota(11) = "67,21,11,3"

        ' Offsets 0 to 950 fall on row 0; 1000 and 1650 go to row 1 at offsets 0 and 650; 2000 and
        ' 2700 go to row 2 at offsets 0 and 700.
        itist(1) = 0
        itist(2) = 200
        itist(3) = 330
        itist(4) = 460
        itist(5) = 590
        itist(6) = 720
        itist(7) = 950
        itist(8) = 1000
        itist(9) = 1650
        itist(10) = 2000
        itist(11) = 2700

        ' All 20 slots are copied so that Button8 picks up this problem's sentences, including the
        ' short question at index 20.
        For i As Integer = 1 To 20
            monst(i) = bun(i)
        Next
        ' Sentences are mostly 40 units apart, with 80 after sentence 1 and after sentence 9; miti
        ' below repeats these values.
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, bun(1), 45)
        gyou2(20, 80, bun(2), 44)
        gyou2(20, 120, bun(3), 44)
        gyou2(20, 160, bun(4), 44)
        gyou2(20, 200, bun(5), 44)
        gyou2(20, 240, bun(6), 44)
        gyou2(20, 280, bun(7), 44)
        gyou2(20, 320, bun(8), 44)
        gyou2(20, 360, bun(9), 44)
        gyou2(20, 440, bun(10), 44)
        gyou2(20, 480, bun(11), 44)
        gyou2(20, 520, bun(12), 44)
        miti(1) = 0
        miti(2) = 80
        miti(3) = 120
        miti(4) = 160
        miti(5) = 200
        miti(6) = 240
        miti(7) = 280
        miti(8) = 320
        miti(9) = 360
        miti(10) = 440
        miti(11) = 480
        miti(12) = 520
        PictureBox1.Image = img

    End Sub
    ''' <summary>
    ''' Solution squares both sides to 217+n=7m² and divides by 7 to get 31 plus n/7 equal to m².
    ''' The square taken is 36, so m=6, n/7=5 and n=35. Six blanks; shows Button19, which opens
    ''' Form46.
    ''' </summary>
    Public Sub mon10()
        syoki()
        Button19.Show()
        Dim bun(20) As String
        stkota(1) = "　下の文は，自然数n,mが&217+n&=m&7&を満たすとき，最小のnを求めるための考え方と答えについて述べている。(1)から(6)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "考え方"
        stkota(3) = "　両辺を2乗すると　217+n=7m^"
        stkota(4) = "　両辺を7で割ると　31+#n/7#=m^"
        stkota(5) = "　31に最も近いmは，m^=36で，m=6である。"
        stkota(6) = "  　31+#n/7#=36より　#n/7#=5"
        stkota(7) = "　　n=35"
        stkota(8) = "　最小のnは35で，そのときのmは6である。"

        bun(20) = "　自然数n,mが&217+n&=m&7&を満たすとき，最小のnとそのときのmを求めなさい。ただし，考え方も述べなさい。"
        bun(1) = "　下の文は，自然数n,mが&217+n&=m&7&を満たすとき，最小のnを求めるための考え方と答えについて述べている。(1)から(6)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        bun(2) = "考え方"
        bun(3) = "　両辺を2乗すると　(    (1)    )"
        bun(4) = "　両辺を7で割ると　(    (2)    )"
        bun(5) = "　31に最も近いm^=( (3) )^で，m=( (3) )である。"
        bun(6) = "  　( (4) )+#n/7#=36より　#n/7#=( (5) )"
        bun(7) = "　　n=( (6) )"
        bun(8) = "　最小のnは( (6) )で，そのときのmは( (3) )である。"
        mkota(1) = "217+n=7m^"
        mkota(2) = "31+#n/7#=m^"
        mkota(3) = "6"
        mkota(4) = "31"
        mkota(5) = "5"
        mkota(6) = "35"

        ' 0, 350 and 700 stay on row 0; 1000, 1350 and 1700 become row 1 at offsets 0, 350 and
        ' 700.
        itist(1) = 0
        itist(2) = 350
        itist(3) = 700
        itist(4) = 1000
        itist(5) = 1350
        itist(6) = 1700
        For i As Integer = 1 To 20
            monst(i) = bun(i)
        Next
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, bun(1), 45)
        ' The second sentence starts 120 below the first, so miti(2) is 120 as well.
        gyou2(20, 120, bun(2), 44)
        gyou2(20, 160, bun(3), 44)
        gyou2(20, 200, bun(4), 44)
        gyou2(20, 240, bun(5), 44)
        gyou2(20, 280, bun(6), 44)
        gyou2(20, 320, bun(7), 44)
        gyou2(20, 360, bun(8), 44)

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
    ''' Solution squares to 73-2n=k². Since 73 is odd and 2n even, k² is an odd square of at most 73
    ''' (1, 9, 25 or 49), and n=(73-k²)/2 gives 36, 32, 24 and 12 for k=1, 3, 5 and 7.
    ''' </summary>
    Public Sub mon11()
        syoki()
        Button19.Show()
        Dim bun(20) As String
        stkota(1) = "　下の文は，&73-2n&が整数となる自然数nと整数を求めるための考え方と答えについて述べている。(1)から(7)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "考え方"
        stkota(3) = "　kは整数で，&73-2n&=kとおく。"
        stkota(4) = "　両辺を2乗すると　73-2n=k^"
        stkota(5) = "　73は奇数で，2nは偶数だから，k^は奇数の2乗で，73以下である。"
        stkota(6) = "  　この条件を満たす式は，73-2n=1,73-2n=9,73-2n=25,73-2n=49である。"
        stkota(7) = "　　したがって，n=36,n=32,n=24,n=12"
        stkota(8) = "　自然数nと整数は，n=36と1,n=32と3,n=24と5,n=12と7である。"

        bun(20) = "　&73-2n&が整数となる自然数nと整数を求めなさい。ただし，考え方も述べなさい。"
        bun(1) = "　下の文は，&73-2n&が整数となる自然数nと整数を求めるための考え方と答えについて述べている。(1)から(7)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        bun(2) = "考え方"
        bun(3) = "　kは整数で，(  (1)  )=kとおく。"
        bun(4) = "　両辺を2乗すると　(   (2)   )"
        bun(5) = "　73は(  (3)  )で，2nは(  (4)  )だから，k^は(  (3)  )の2乗で，(  (5)  )である。"
        bun(6) = "  　この条件を満たす式は，(              (6)              )である。"
        bun(7) = "　　したがって，(        (7)        )"
        ' Unlike the other sentences, this last one already states the full answer and has no
        ' blank, so there are only seven answers.
        bun(8) = "　自然数nと整数は，n=36と1,n=32と3,n=24と5,n=12と7である。"
        mkota(1) = "&73-2n&"
        mkota(2) = "73-2n"
        mkota(3) = "奇数"
        mkota(4) = "偶数"
        mkota(5) = "73以下"
        mkota(6) = "73-2n=1,73-2n=9,73-2n=25,73-2n=49"
        mkota(7) = "n=36,n=32,n=24,n=12"

        ' Blanks 1-5 go on row 0, 200 apart; blank 6 at row 1, offset 0; blank 7 at row 2, offset
        ' 0.
        itist(1) = 0
        itist(2) = 200
        itist(3) = 400
        itist(4) = 600
        itist(5) = 800
        itist(6) = 1000
        itist(7) = 2000
        For i As Integer = 1 To 20
            monst(i) = bun(i)
        Next
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, bun(1), 45)
        gyou2(20, 120, bun(2), 44)
        gyou2(20, 160, bun(3), 44)
        gyou2(20, 200, bun(4), 44)
        gyou2(20, 240, bun(5), 44)
        gyou2(20, 280, bun(6), 44)
        gyou2(20, 320, bun(7), 44)
        gyou2(20, 360, bun(8), 44)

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
    ''' Requiring 50n to give an integer leads to n=2k², which turns the other expression into
    ''' 30k²+1, and this must be a square. k=1 gives 31, which is not a square; k=2 gives 121=11².
    ''' So n=8, with values 11 (from 15×8+1=121) and 20 (from 50×8=400).
    ''' </summary>
    Public Sub mon12()
        syoki()
        Button19.Show()
        Dim bun(20) As String
        stkota(1) = "　下の文は，&15n+1&と&50n&がともに整数となる最小の自然数nとそのときのそれぞれの整数の値を求める考え方について述べている。(1)から(9)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        stkota(2) = "考え方"
        stkota(3) = "　&50n&=&2×5^n&=5&2n&より"
        stkota(4) = "　kを自然数とするとn=2k^のとき，&50n&=10kで整数になる。"
        stkota(5) = "　&15n+1&=&15×2k^+1&より，30k^+1が整数の2乗になればよい。"
        stkota(6) = "  　k=1のとき31適さず，k=2のとき121=11^適する。"
        stkota(7) = "　　したがって，n=2×2^=8"
        stkota(8) = "　nは8で，&15n+1&=11と&50n&=20である。"

        bun(20) = "　&15n+1&と&50n&がともに整数となる最小の自然数nとそのときのそれぞれの整数の値を求めなさい。また，考え方も述べなさい。"
        bun(1) = "　下の文は，&15n+1&と&50n&がともに整数となる最小の自然数nとそのときのそれぞれの整数の値を求める考え方について述べている。(1)から(9)の空欄に適語や式を入れなさい。ただし，同じ記号には同じ適語や式が入る。"
        bun(2) = "考え方"
        bun(3) = "　&50n&=&2×5^n&=(  (1)  )より"
        bun(4) = "　kを自然数とするとn=(  (2)  )のとき，&50n&=(  (3)  )で整数になる。"
        bun(5) = "　&15n+1&=&15×2k^+1&より，(  (4)  )が整数の2乗になればよい。"
        bun(6) = "  　k=1のとき(  (5)  )適さず，k=2のとき121=(  (6)  )適する。"
        bun(7) = "　　したがって，n=(  (7)  )"
        bun(8) = "　nは(  (7)  )で，&15n+1&=(  (8)  )と&50n&=(  (9)  )である。"
        mkota(1) = "5&2n&"
        mkota(2) = "2k^"
        mkota(3) = "10k"
        mkota(4) = "30k^+1"
        mkota(5) = "31"
        mkota(6) = "11^"
        mkota(7) = "8"
        mkota(8) = "11"
        mkota(9) = "20"

        ' Nine blanks 250 apart: 0 to 750 on row 0, 1000 to 1750 on row 1 at offsets 0 to 750, and
        ' 2000 at row 2, offset 0.
        itist(1) = 0
        itist(2) = 250
        itist(3) = 500
        itist(4) = 750
        itist(5) = 1000
        itist(6) = 1250
        itist(7) = 1500
        itist(8) = 1750
        itist(9) = 2000
        For i As Integer = 1 To 20
            monst(i) = bun(i)
        Next
        gyou2(0, 0, "問", 5)
        gyou2(20, 0, bun(1), 45)
        gyou2(20, 120, bun(2), 44)
        gyou2(20, 160, bun(3), 44)
        gyou2(20, 200, bun(4), 44)
        gyou2(20, 240, bun(5), 44)
        gyou2(20, 280, bun(6), 44)
        gyou2(20, 320, bun(7), 44)
        gyou2(20, 360, bun(8), 44)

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
    ''' Buttons do not follow problem order: Button6 runs mon4, Button4 runs mon6, Button12 to
    ''' Button10 run mon7 to mon9, and Button15 to Button13 run mon10 to mon12.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        mon1()

    End Sub

    ''' <summary>
    ''' Places each current answer as "(j) text" at its unpacked itist position, then shows img3.
    ''' Only indexes 1-12 are scanned, and unset entries compare equal to "" in VB, so they are
    ''' skipped.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        For j As Integer = 1 To 12
            If mkota(j) <> "" Then
                ' Row 0: itist is used directly as the first argument with 0 as the second, e.g.
                ' 700 for blank 3 of mon10.
                If itist(j) < 1000 Then
                    gyou23(itist(j), 0, "(" & j.ToString & ") " & mkota(j), 44)

                ElseIf 1000 <= itist(j) And itist(j) <= 1999 Then
                    ' Row 1: subtracts 1000 and passes 50, so 1250 from mon12 becomes 250.
                    gyou23(itist(j) - 1000, 50, "(" & j.ToString & ") " & mkota(j), 44)

                ElseIf 2000 <= itist(j) And itist(j) <= 2999 Then
                    ' Row 2: subtracts 2000 and passes 100, so 2700 from mon9 becomes 700. Values
                    ' of 3000 and above match no branch, and that answer is not placed.
                    gyou23(itist(j) - 2000, 100, "(" & j.ToString & ") " & mkota(j), 44)

                End If
            End If
        Next
        PictureBox3.Image = img3
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        mon2()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        mon3()
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        mon4()

    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        mon5()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        mon6()

    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        mon7()

    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        mon8()
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        mon9()

    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        mon10()
    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click

        mon11()
    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        mon12()
    End Sub


    ''' <summary>
    ''' Builds a three-problem set: reads three groups of twelve radio buttons, runs each chosen
    ''' problem, and saves its arrays and canvas before the next one overwrites them.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' buta(1) to buta(3) hold the chosen problem number, 1-12, for each slot. A group with
        ' nothing checked leaves 0, which matches no Case, so that slot copies whatever the
        ' working arrays and pic already held.
        Dim buta(3) As Integer
        ' Each test overwrites the earlier ones, so if several buttons in a group were checked,
        ' the last one tested would win.
        If RadioButton3.Checked = True Then
            buta(1) = 1
        End If
        If RadioButton4.Checked = True Then
            buta(1) = 2
        End If
        If RadioButton5.Checked = True Then
            buta(1) = 3
        End If
        If RadioButton6.Checked = True Then
            buta(1) = 4
        End If
        If RadioButton7.Checked = True Then
            buta(1) = 5
        End If
        If RadioButton8.Checked = True Then
            buta(1) = 6
        End If
        If RadioButton9.Checked = True Then
            buta(1) = 7
        End If
        If RadioButton10.Checked = True Then
            buta(1) = 8
        End If
        If RadioButton11.Checked = True Then
            buta(1) = 9
        End If
        If RadioButton12.Checked = True Then
            buta(1) = 10
        End If
        If RadioButton13.Checked = True Then
            buta(1) = 11
        End If
        If RadioButton14.Checked = True Then
            buta(1) = 12
        End If

        ' RadioButton15-26 choose the second problem.
        If RadioButton15.Checked = True Then
            buta(2) = 1
        End If
        If RadioButton16.Checked = True Then
            buta(2) = 2
        End If
        If RadioButton17.Checked = True Then
            buta(2) = 3
        End If
        If RadioButton18.Checked = True Then
            buta(2) = 4
        End If
        If RadioButton19.Checked = True Then
            buta(2) = 5
        End If
        If RadioButton20.Checked = True Then
            buta(2) = 6
        End If
        If RadioButton21.Checked = True Then
            buta(2) = 7
        End If
        If RadioButton22.Checked = True Then
            buta(2) = 8
        End If
        If RadioButton23.Checked = True Then
            buta(2) = 9
        End If
        If RadioButton24.Checked = True Then
            buta(2) = 10
        End If
        If RadioButton25.Checked = True Then
            buta(2) = 11
        End If
        If RadioButton26.Checked = True Then
            buta(2) = 12
        End If
        ' RadioButton27-38 choose the third problem.
        If RadioButton27.Checked = True Then
            buta(3) = 1
        End If
        If RadioButton28.Checked = True Then
            buta(3) = 2
        End If
        If RadioButton29.Checked = True Then
            buta(3) = 3
        End If
        If RadioButton30.Checked = True Then
            buta(3) = 4
        End If
        If RadioButton31.Checked = True Then
            buta(3) = 5
        End If
        If RadioButton32.Checked = True Then
            buta(3) = 6
        End If
        If RadioButton33.Checked = True Then
            buta(3) = 7
        End If
        If RadioButton34.Checked = True Then
            buta(3) = 8
        End If
        If RadioButton35.Checked = True Then
            buta(3) = 9
        End If
        If RadioButton36.Checked = True Then
            buta(3) = 10
        End If
        If RadioButton37.Checked = True Then
            buta(3) = 11
        End If
        If RadioButton38.Checked = True Then
            buta(3) = 12
        End If


        Select Case buta(1)
            Case 1
                mon1()
            Case 2
                mon2()
            Case 3
                mon3()
            Case 4
                mon4()
            Case 5
                mon5()
            Case 6
                mon6()
            Case 7
                mon7()
            Case 8
                mon8()
            Case 9
                mon9()
            Case 10
                mon10()
            Case 11
                mon11()
            Case 12
                mon12()
        End Select

        ' Must run straight after the Select Case, before the next problem refills monst, stkota,
        ' mkota and miti. itist is not copied, so it keeps only the positions of the last problem
        ' run.
        For i As Integer = 1 To 20
            mondai(i) = monst(i)
            monstkota(i) = stkota(i)
            monkotas(i) = mkota(i)
            moniti(i) = miti(i)
        Next

        ' Takes a snapshot into g4can1, then paints pic white so the next problem starts on a
        ' blank canvas.
        g4c1.DrawImage(pic, 0, 0)
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)

        Select Case buta(2)
            Case 1
                mon1()
            Case 2
                mon2()
            Case 3
                mon3()
            Case 4
                mon4()
            Case 5
                mon5()
            Case 6
                mon6()
            Case 7
                mon7()
            Case 8
                mon8()
            Case 9
                mon9()
            Case 10
                mon10()
            Case 11
                mon11()
            Case 12
                mon12()
        End Select

        ' Offset 20 puts the second problem in slots 21-40.
        For i As Integer = 1 To 20
            mondai(i + 20) = monst(i)
            monstkota(i + 20) = stkota(i)
            monkotas(i + 20) = mkota(i)
            moniti(i + 20) = miti(i)
        Next

        g4c2.DrawImage(pic, 0, 0)
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)


        Select Case buta(3)
            Case 1
                mon1()
            Case 2
                mon2()
            Case 3
                mon3()
            Case 4
                mon4()
            Case 5
                mon5()
            Case 6
                mon6()
            Case 7
                mon7()
            Case 8
                mon8()
            Case 9
                mon9()
            Case 10
                mon10()
            Case 11
                mon11()
            Case 12
                mon12()
        End Select

        ' Offset 40 puts the third problem in slots 41-60.
        For i As Integer = 1 To 20
            mondai(i + 40) = monst(i)
            monstkota(i + 40) = stkota(i)
            monkotas(i + 40) = mkota(i)
            moniti(i + 40) = miti(i)
        Next

        ' Final snapshot; pic is cleared again, so it is blank once the set is built.
        g4c3.DrawImage(pic, 0, 0)

        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)

        ' Each form is closed before Show, so a fresh default instance appears after all three
        ' blocks and canvases are filled.
        form42.Close()
        form42.Show()
        form43.Close()
        form43.Show()
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Form44.Close()
        Form44.Show()
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Form47.Close()
        Form47.Show()
    End Sub

    ''' <summary>
    ''' Hides the buttons that the problem methods reveal when needed: mon9 shows Button18 and mon10
    ''' to mon12 show Button19. Nothing in this file shows Button9 or Button17 again.
    ''' </summary>
    Private Sub form41_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Button9.Hide()
        Button17.Hide()
        Button18.Hide()
        Button19.Hide()
    End Sub

    ''' <summary>
    ''' Closes both forms before showing either, so both are reopened together.
    ''' </summary>
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        Form15.Close()
        Form16.Close()
        Form15.Show()
        Form16.Show()

    End Sub

    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        Form45.Close()
        Form45.Show()
    End Sub

    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        Form46.Close()
        Form46.Show()

    End Sub
End Class
