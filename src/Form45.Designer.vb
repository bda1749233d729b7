<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form45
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
        Me.Label1.Text = "√(a+n²)が自然数になる自然数nの求め方" & vbCrLf & "　√(a+n²)=k（kは自然数）とおく" & vbCrLf & "　両辺を2乗すると　a+n²=k²" & vbCrLf & "　移項して因数分解すると　(k+n)(k-n)=a" & vbCrLf & "　k+nとk-nは，aの約数の組（k+n＞k-n）" & vbCrLf & "　k+nとk-nの和は2kで偶数だから，" & vbCrLf & "　　2数はともに偶数か，ともに奇数" & vbCrLf & "　連立方程式を解いてk，nを求める"
        '
        'Form45
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(560, 300)
        Me.Controls.Add(Me.Label1)
        Me.Name = "Form45"
        Me.Text = "ヒント　根号をkとおく"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As Label
End Class
