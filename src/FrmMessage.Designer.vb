<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmMessage
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblmsg = New System.Windows.Forms.Label()
        Me.btnaction = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lblmsg
        '
        Me.lblmsg.Location = New System.Drawing.Point(12, 12)
        Me.lblmsg.Name = "lblmsg"
        Me.lblmsg.Size = New System.Drawing.Size(360, 70)
        Me.lblmsg.TabIndex = 0
        Me.lblmsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnaction
        '
        Me.btnaction.Location = New System.Drawing.Point(150, 90)
        Me.btnaction.Name = "btnaction"
        Me.btnaction.Size = New System.Drawing.Size(84, 25)
        Me.btnaction.TabIndex = 1
        Me.btnaction.Text = "OK"
        Me.btnaction.UseVisualStyleBackColor = True
        '
        'FrmMessage
        '
        Me.AcceptButton = Me.btnaction
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 127)
        Me.Controls.Add(Me.btnaction)
        Me.Controls.Add(Me.lblmsg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMessage"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Outlook Kontakte Exporter"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblmsg As Label
    Friend WithEvents btnaction As Button
    Friend WithEvents Timer1 As Timer
End Class
