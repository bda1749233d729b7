<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form15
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
        Me.Label1.Text = "nを整数とすると" & vbCrLf & "　整数　　　　　　n" & vbCrLf & "　偶数　　　　　　2n" & vbCrLf & "　奇数　　　　　　2n+1" & vbCrLf & "　連続する2つの整数　n，n+1" & vbCrLf & "　連続する3つの整数　n-1，n，n+1" & vbCrLf & "　連続する2つの偶数　2n，2n+2" & vbCrLf & "　連続する2つの奇数　2n+1，2n+3" & vbCrLf & "　aの倍数　　　　an（5の倍数なら5n）"
        '
        'Form15
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(560, 340)
        Me.Controls.Add(Me.Label1)
        Me.Name = "Form15"
        Me.Text = "ヒント　整数の表し方"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As Label
End Class
