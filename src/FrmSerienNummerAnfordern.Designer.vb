<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmSerienNummerAnfordern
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
        Me.lblProgramm = New System.Windows.Forms.Label()
        Me.lblPreis = New System.Windows.Forms.Label()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.btnBestellen = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblProgramm
        '
        Me.lblProgramm.Location = New System.Drawing.Point(12, 12)
        Me.lblProgramm.Name = "lblProgramm"
        Me.lblProgramm.Size = New System.Drawing.Size(360, 13)
        Me.lblProgramm.TabIndex = 0
        '
        'lblPreis
        '
        Me.lblPreis.Location = New System.Drawing.Point(12, 34)
        Me.lblPreis.Name = "lblPreis"
        Me.lblPreis.Size = New System.Drawing.Size(360, 13)
        Me.lblPreis.TabIndex = 1
        '
        'lblCode
        '
        Me.lblCode.Text = "Ihr Anforderungscode:"
        Me.lblCode.Location = New System.Drawing.Point(12, 60)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(150, 13)
        Me.lblCode.TabIndex = 2
        '
        'txtCode
        '
        Me.txtCode.ReadOnly = True
        Me.txtCode.Location = New System.Drawing.Point(170, 57)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(202, 20)
        Me.txtCode.TabIndex = 3
        '
        'btnBestellen
        '
        Me.btnBestellen.Text = "Bestellen"
        Me.btnBestellen.UseVisualStyleBackColor = True
        Me.btnBestellen.Location = New System.Drawing.Point(216, 90)
        Me.btnBestellen.Name = "btnBestellen"
        Me.btnBestellen.Size = New System.Drawing.Size(75, 23)
        Me.btnBestellen.TabIndex = 4
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Text = "Abbrechen"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.Location = New System.Drawing.Point(297, 90)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        '
        'FrmSerienNummerAnfordern
        '
        Me.AcceptButton = Me.btnBestellen
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(384, 125)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnBestellen)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.lblPreis)
        Me.Controls.Add(Me.lblProgramm)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSerienNummerAnfordern"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Seriennummer anfordern"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblProgramm As Label
    Friend WithEvents lblPreis As Label
    Friend WithEvents lblCode As Label
    Friend WithEvents txtCode As TextBox
    Friend WithEvents btnBestellen As Button
    Friend WithEvents btnCancel As Button
End Class
