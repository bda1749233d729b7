<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form47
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
        Me.Label1.Text = "カレンダーで，ある数をnとすると" & vbCrLf & "　右の数（1日後）　　n+1" & vbCrLf & "　左の数（1日前）　　n-1" & vbCrLf & "　下の数（1週間後）　n+7" & vbCrLf & "　上の数（1週間前）　n-7" & vbCrLf & "　右下の数　　　　　n+8" & vbCrLf & "　左下の数　　　　　n+6" & vbCrLf & "　右上の数　　　　　n-6" & vbCrLf & "　左上の数　　　　　n-8"
        '
        'Form47
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(560, 340)
        Me.Controls.Add(Me.Label1)
        Me.Name = "Form47"
        Me.Text = "ヒント　カレンダーの数の表し方"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As Label
End Class
