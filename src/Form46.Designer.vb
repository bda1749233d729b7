<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form46
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("ＭＳ 明朝", 16.0!)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "√Aが整数になるのは，Aが整数の2乗のとき" & vbCrLf & "　A=0，1，4，9，16，25，36，49，…" & vbCrLf & "√(an)：aを素因数分解し，指数が奇数の素因数をかける" & vbCrLf & "　例　50=2×5²だから，n=2のとき√(50n)=√100=10" & vbCrLf & "√(a-n)：a-nが整数の2乗になるnをさがす" & vbCrLf & "m√a=√(am²)：両辺を2乗して整数で考える" & vbCrLf & "2つの根号：一方からnを文字で表し，もう一方に代入"
        '
        'Form46
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(660, 300)
        Me.Controls.Add(Me.Label1)
        Me.Name = "Form46"
        Me.Text = "ヒント　根号が整数になるとき"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As Label
End Class
