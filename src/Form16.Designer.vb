<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form16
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
        Me.Label1.Text = "a，b，c，dを各位の数とすると" & vbCrLf & "　2桁の自然数　10a+b" & vbCrLf & "　3桁の自然数　100a+10b+c" & vbCrLf & "　4桁の自然数　1000a+100b+10c+d" & vbCrLf & "　2桁の自然数の十の位と一の位を入れかえた数　10b+a" & vbCrLf & "ただし，一番上の位の数は1～9，ほかの位の数は0～9の整数"
        '
        'Form16
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(620, 260)
        Me.Controls.Add(Me.Label1)
        Me.Name = "Form16"
        Me.Text = "ヒント　位の数による表し方"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As Label
End Class
