Imports System.Drawing.Printing
Imports System.Reflection
''' <summary>
''' Drives the forms as a user does: finds a control by name, clicks it, and measures what a
''' picture shows.
''' </summary>
Public Module UI
    Public Function Ctl(f As Form, name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    Public Sub Click(f As Form, name As String)
        Dim c = Ctl(f, name)
        If TypeOf c Is Button Then
            CType(c, Button).PerformClick()
        ElseIf TypeOf c Is RadioButton Then
            CType(c, RadioButton).Checked = True
        Else
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        End If
    End Sub

    ''' <summary>Dark opaque pixels of an image, counted on every third pixel of every third row.</summary>
    Public Function Ink(img As Image) As Integer
        Dim b As New Bitmap(img)
        Dim n = 0
        For y = 0 To b.Height - 1 Step 3
            For x = 0 To b.Width - 1 Step 3
                Dim c = b.GetPixel(x, y)
                If c.A > 0 And c.GetBrightness() < 0.5 Then n += 1
            Next
        Next
        Return n
    End Function

    Public Function Ink(f As Form, pictureBox As String) As Integer
        Return Ink(CType(Ctl(f, pictureBox), PictureBox).Image)
    End Function

    ''' <summary>Runs a sheet's own PrintPage handler into a preview page, with no dialog.</summary>
    Public Function PrintedPage(sheet As Form) As Image
        Dim pd As New PrintDocument()
        Dim preview As New PreviewPrintController()
        pd.PrintController = preview
        Dim handler = sheet.GetType().GetMethod("pd_PrintPage", BindingFlags.NonPublic Or BindingFlags.Instance)
        AddHandler pd.PrintPage, CType([Delegate].CreateDelegate(GetType(PrintPageEventHandler), sheet, handler), PrintPageEventHandler)
        pd.Print()
        Return preview.GetPreviewPageInfo()(0).Image
    End Function

    Public Sub CloseAll()
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub
End Module

''' <summary>Reads the answers of the square-root sets (form31, Form61).</summary>
Public Module Roots
    ''' <summary>
    ''' Value of an answer in gyou2's marks: a sum of terms c&amp;b&amp;, #c√b/d#, #p/q# and plain
    ''' integers, each with an optional sign (Æ, the ± mark, is passed over).
    ''' </summary>
    Public Function Atai(s As String) As Double
        Dim v As Double = 0
        For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(s, "([+-]?)(?:#(\d*)√(\d+)/(\d+)#|#(\d+)/(\d+)#|(\d*)&(\d+)&|(\d+))")
            Dim gr = m.Groups
            Dim t As Double
            If gr(3).Success Then
                t = If(gr(2).Value = "", 1, CDbl(gr(2).Value)) * Math.Sqrt(gr(3).Value) / gr(4).Value
            ElseIf gr(5).Success Then
                t = gr(5).Value / gr(6).Value
            ElseIf gr(8).Success Then
                t = If(gr(7).Value = "", 1, CDbl(gr(7).Value)) * Math.Sqrt(gr(8).Value)
            Else
                t = gr(9).Value
            End If
            v += If(gr(1).Value = "-", -t, t)
        Next
        Return v
    End Function

    Public Function DarkPixels(bmp As Bitmap, top As Integer) As Integer
        For y = top To bmp.Height - 1 Step 2
            For x = 0 To 800 Step 2
                If bmp.GetPixel(x, y).R < 128 Then DarkPixels += 1
            Next
        Next
    End Function
End Module

Public Module Dialogs
    ''' <summary>Runs act and closes each message box it opens; returns how many it opened.</summary>
    Public Function Messages(act As Action) As Integer
        Dim n = 0
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                                   If f.Modal Then
                                       n += 1
                                       f.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        act()
        t.Stop()
        Return n
    End Function
End Module
