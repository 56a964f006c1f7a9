<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSettings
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
        Me.lblExtension1 = New System.Windows.Forms.Label()
        Me.txtExtension1 = New System.Windows.Forms.TextBox()
        Me.lblExtension2 = New System.Windows.Forms.Label()
        Me.txtExtension2 = New System.Windows.Forms.TextBox()
        Me.lblExtension3 = New System.Windows.Forms.Label()
        Me.txtExtension3 = New System.Windows.Forms.TextBox()
        Me.lblExtension4 = New System.Windows.Forms.Label()
        Me.txtExtension4 = New System.Windows.Forms.TextBox()
        Me.lblExtension5 = New System.Windows.Forms.Label()
        Me.txtExtension5 = New System.Windows.Forms.TextBox()
        Me.lblExtension6 = New System.Windows.Forms.Label()
        Me.txtExtension6 = New System.Windows.Forms.TextBox()
        Me.lblExtension7 = New System.Windows.Forms.Label()
        Me.txtExtension7 = New System.Windows.Forms.TextBox()
        Me.lblExtension8 = New System.Windows.Forms.Label()
        Me.txtExtension8 = New System.Windows.Forms.TextBox()
        Me.lblconCountrycode = New System.Windows.Forms.Label()
        Me.txtconCountrycode = New System.Windows.Forms.TextBox()
        Me.lblconAreaNr = New System.Windows.Forms.Label()
        Me.txtconAreaNr = New System.Windows.Forms.TextBox()
        Me.lblconLine = New System.Windows.Forms.Label()
        Me.txtconLine = New System.Windows.Forms.TextBox()
        Me.lblAmtskennziffer = New System.Windows.Forms.Label()
        Me.txtAmtskennziffer = New System.Windows.Forms.TextBox()
        Me.lblDatabaseName = New System.Windows.Forms.Label()
        Me.txtDatabaseName = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblExtension1
        '
        Me.lblExtension1.Text = "Namensendung Primär:"
        Me.lblExtension1.Location = New System.Drawing.Point(12, 15)
        Me.lblExtension1.Name = "lblExtension1"
        Me.lblExtension1.Size = New System.Drawing.Size(170, 13)
        Me.lblExtension1.TabIndex = 0
        '
        'txtExtension1
        '
        Me.txtExtension1.Tag = "Extension1"
        Me.txtExtension1.Location = New System.Drawing.Point(190, 12)
        Me.txtExtension1.Name = "txtExtension1"
        Me.txtExtension1.Size = New System.Drawing.Size(120, 20)
        Me.txtExtension1.TabIndex = 1
        '
        'lblExtension2
        '
        Me.lblExtension2.Text = "Namensendung Geschäftlich:"
        Me.lblExtension2.Location = New System.Drawing.Point(12, 41)
        Me.lblExtension2.Name = "lblExtension2"
        Me.lblExtension2.Size = New System.Drawing.Size(170, 13)
        Me.lblExtension2.TabIndex = 2
        '
        'txtExtension2
        '
        Me.txtExtension2.Tag = "Extension2"
        Me.txtExtension2.Location = New System.Drawing.Point(190, 38)
        Me.txtExtension2.Name = "txtExtension2"
        Me.txtExtension2.Size = New System.Drawing.Size(120, 20)
        Me.txtExtension2.TabIndex = 3
        '
        'lblExtension3
        '
        Me.lblExtension3.Text = "Namensendung Geschäftlich 2:"
        Me.lblExtension3.Location = New System.Drawing.Point(12, 67)
        Me.lblExtension3.Name = "lblExtension3"
        Me.lblExtension3.Size = New System.Drawing.Size(170, 13)
        Me.lblExtension3.TabIndex = 4
        '
        'txtExtension3
        '
        Me.txtExtension3.Tag = "Extension3"
        Me.txtExtension3.Location = New System.Drawing.Point(190, 64)
        Me.txtExtension3.Name = "txtExtension3"
        Me.txtExtension3.Size = New System.Drawing.Size(120, 20)
        Me.txtExtension3.TabIndex = 5
        '
        'lblExtension4
        '
        Me.lblExtension4.Text = "Namensendung Privat:"
        Me.lblExtension4.Location = New System.Drawing.Point(12, 93)
        Me.lblExtension4.Name = "lblExtension4"
        Me.lblExtension4.Size = New System.Drawing.Size(170, 13)
        Me.lblExtension4.TabIndex = 6
        '
        'txtExtension4
        '
        Me.txtExtension4.Tag = "Extension4"
        Me.txtExtension4.Location = New System.Drawing.Point(190, 90)
        Me.txtExtension4.Name = "txtExtension4"
        Me.txtExtension4.Size = New System.Drawing.Size(120, 20)
        Me.txtExtension4.TabIndex = 7
        '
        'lblExtension5
        '
        Me.lblExtension5.Text = "Namensendung Privat 2:"
        Me.lblExtension5.Location = New System.Drawing.Point(12, 119)
        Me.lblExtension5.Name = "lblExtension5"
        Me.lblExtension5.Size = New System.Drawing.Size(170, 13)
        Me.lblExtension5.TabIndex = 8
        '
        'txtExtension5
        '
        Me.txtExtension5.Tag = "Extension5"
        Me.txtExtension5.Location = New System.Drawing.Point(190, 116)
        Me.txtExtension5.Name = "txtExtension5"
        Me.txtExtension5.Size = New System.Drawing.Size(120, 20)
        Me.txtExtension5.TabIndex = 9
        '
        'lblExtension6
        '
        Me.lblExtension6.Text = "Namensendung Mobil:"
        Me.lblExtension6.Location = New System.Drawing.Point(12, 145)
        Me.lblExtension6.Name = "lblExtension6"
        Me.lblExtension6.Size = New System.Drawing.Size(170, 13)
        Me.lblExtension6.TabIndex = 10
        '
        'txtExtension6
        '
        Me.txtExtension6.Tag = "Extension6"
        Me.txtExtension6.Location = New System.Drawing.Point(190, 142)
        Me.txtExtension6.Name = "txtExtension6"
        Me.txtExtension6.Size = New System.Drawing.Size(120, 20)
        Me.txtExtension6.TabIndex = 11
        '
        'lblExtension7
        '
        Me.lblExtension7.Text = "Namensendung Firma:"
        Me.lblExtension7.Location = New System.Drawing.Point(12, 171)
        Me.lblExtension7.Name = "lblExtension7"
        Me.lblExtension7.Size = New System.Drawing.Size(170, 13)
        Me.lblExtension7.TabIndex = 12
        '
        'txtExtension7
        '
        Me.txtExtension7.Tag = "Extension7"
        Me.txtExtension7.Location = New System.Drawing.Point(190, 168)
        Me.txtExtension7.Name = "txtExtension7"
        Me.txtExtension7.Size = New System.Drawing.Size(120, 20)
        Me.txtExtension7.TabIndex = 13
        '
        'lblExtension8
        '
        Me.lblExtension8.Text = "Namensendung Sonstige:"
        Me.lblExtension8.Location = New System.Drawing.Point(12, 197)
        Me.lblExtension8.Name = "lblExtension8"
        Me.lblExtension8.Size = New System.Drawing.Size(170, 13)
        Me.lblExtension8.TabIndex = 14
        '
        'txtExtension8
        '
        Me.txtExtension8.Tag = "Extension8"
        Me.txtExtension8.Location = New System.Drawing.Point(190, 194)
        Me.txtExtension8.Name = "txtExtension8"
        Me.txtExtension8.Size = New System.Drawing.Size(120, 20)
        Me.txtExtension8.TabIndex = 15
        '
        'lblconCountrycode
        '
        Me.lblconCountrycode.Text = "Landesvorwahl:"
        Me.lblconCountrycode.Location = New System.Drawing.Point(12, 223)
        Me.lblconCountrycode.Name = "lblconCountrycode"
        Me.lblconCountrycode.Size = New System.Drawing.Size(170, 13)
        Me.lblconCountrycode.TabIndex = 16
        '
        'txtconCountrycode
        '
        Me.txtconCountrycode.Tag = "conCountrycode"
        Me.txtconCountrycode.Location = New System.Drawing.Point(190, 220)
        Me.txtconCountrycode.Name = "txtconCountrycode"
        Me.txtconCountrycode.Size = New System.Drawing.Size(120, 20)
        Me.txtconCountrycode.TabIndex = 17
        '
        'lblconAreaNr
        '
        Me.lblconAreaNr.Text = "Ortsvorwahl:"
        Me.lblconAreaNr.Location = New System.Drawing.Point(12, 249)
        Me.lblconAreaNr.Name = "lblconAreaNr"
        Me.lblconAreaNr.Size = New System.Drawing.Size(170, 13)
        Me.lblconAreaNr.TabIndex = 18
        '
        'txtconAreaNr
        '
        Me.txtconAreaNr.Tag = "conAreaNr"
        Me.txtconAreaNr.Location = New System.Drawing.Point(190, 246)
        Me.txtconAreaNr.Name = "txtconAreaNr"
        Me.txtconAreaNr.Size = New System.Drawing.Size(120, 20)
        Me.txtconAreaNr.TabIndex = 19
        '
        'lblconLine
        '
        Me.lblconLine.Text = "Vorwahl interner Nummern:"
        Me.lblconLine.Location = New System.Drawing.Point(12, 275)
        Me.lblconLine.Name = "lblconLine"
        Me.lblconLine.Size = New System.Drawing.Size(170, 13)
        Me.lblconLine.TabIndex = 20
        '
        'txtconLine
        '
        Me.txtconLine.Tag = "conLine"
        Me.txtconLine.Location = New System.Drawing.Point(190, 272)
        Me.txtconLine.Name = "txtconLine"
        Me.txtconLine.Size = New System.Drawing.Size(120, 20)
        Me.txtconLine.TabIndex = 21
        '
        'lblAmtskennziffer
        '
        Me.lblAmtskennziffer.Text = "Amtskennziffer:"
        Me.lblAmtskennziffer.Location = New System.Drawing.Point(12, 301)
        Me.lblAmtskennziffer.Name = "lblAmtskennziffer"
        Me.lblAmtskennziffer.Size = New System.Drawing.Size(170, 13)
        Me.lblAmtskennziffer.TabIndex = 22
        '
        'txtAmtskennziffer
        '
        Me.txtAmtskennziffer.Tag = "Amtskennziffer"
        Me.txtAmtskennziffer.Location = New System.Drawing.Point(190, 298)
        Me.txtAmtskennziffer.Name = "txtAmtskennziffer"
        Me.txtAmtskennziffer.Size = New System.Drawing.Size(120, 20)
        Me.txtAmtskennziffer.TabIndex = 23
        '
        'lblDatabaseName
        '
        Me.lblDatabaseName.Text = "Vorwahl-Datenbank:"
        Me.lblDatabaseName.Location = New System.Drawing.Point(12, 327)
        Me.lblDatabaseName.Name = "lblDatabaseName"
        Me.lblDatabaseName.Size = New System.Drawing.Size(170, 13)
        Me.lblDatabaseName.TabIndex = 24
        '
        'txtDatabaseName
        '
        Me.txtDatabaseName.Tag = "DatabaseName"
        Me.txtDatabaseName.Location = New System.Drawing.Point(190, 324)
        Me.txtDatabaseName.Name = "txtDatabaseName"
        Me.txtDatabaseName.Size = New System.Drawing.Size(280, 20)
        Me.txtDatabaseName.TabIndex = 25
        '
        'btnSave
        '
        Me.btnSave.Text = "Speichern"
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnSave.Location = New System.Drawing.Point(314, 358)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 26
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Text = "Abbrechen"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.Location = New System.Drawing.Point(395, 358)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 27
        '
        'frmSettings
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(482, 393)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.txtDatabaseName)
        Me.Controls.Add(Me.lblDatabaseName)
        Me.Controls.Add(Me.txtAmtskennziffer)
        Me.Controls.Add(Me.lblAmtskennziffer)
        Me.Controls.Add(Me.txtconLine)
        Me.Controls.Add(Me.lblconLine)
        Me.Controls.Add(Me.txtconAreaNr)
        Me.Controls.Add(Me.lblconAreaNr)
        Me.Controls.Add(Me.txtconCountrycode)
        Me.Controls.Add(Me.lblconCountrycode)
        Me.Controls.Add(Me.txtExtension8)
        Me.Controls.Add(Me.lblExtension8)
        Me.Controls.Add(Me.txtExtension7)
        Me.Controls.Add(Me.lblExtension7)
        Me.Controls.Add(Me.txtExtension6)
        Me.Controls.Add(Me.lblExtension6)
        Me.Controls.Add(Me.txtExtension5)
        Me.Controls.Add(Me.lblExtension5)
        Me.Controls.Add(Me.txtExtension4)
        Me.Controls.Add(Me.lblExtension4)
        Me.Controls.Add(Me.txtExtension3)
        Me.Controls.Add(Me.lblExtension3)
        Me.Controls.Add(Me.txtExtension2)
        Me.Controls.Add(Me.lblExtension2)
        Me.Controls.Add(Me.txtExtension1)
        Me.Controls.Add(Me.lblExtension1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Einstellungen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblExtension1 As Label
    Friend WithEvents txtExtension1 As TextBox
    Friend WithEvents lblExtension2 As Label
    Friend WithEvents txtExtension2 As TextBox
    Friend WithEvents lblExtension3 As Label
    Friend WithEvents txtExtension3 As TextBox
    Friend WithEvents lblExtension4 As Label
    Friend WithEvents txtExtension4 As TextBox
    Friend WithEvents lblExtension5 As Label
    Friend WithEvents txtExtension5 As TextBox
    Friend WithEvents lblExtension6 As Label
    Friend WithEvents txtExtension6 As TextBox
    Friend WithEvents lblExtension7 As Label
    Friend WithEvents txtExtension7 As TextBox
    Friend WithEvents lblExtension8 As Label
    Friend WithEvents txtExtension8 As TextBox
    Friend WithEvents lblconCountrycode As Label
    Friend WithEvents txtconCountrycode As TextBox
    Friend WithEvents lblconAreaNr As Label
    Friend WithEvents txtconAreaNr As TextBox
    Friend WithEvents lblconLine As Label
    Friend WithEvents txtconLine As TextBox
    Friend WithEvents lblAmtskennziffer As Label
    Friend WithEvents txtAmtskennziffer As TextBox
    Friend WithEvents lblDatabaseName As Label
    Friend WithEvents txtDatabaseName As TextBox
    Friend WithEvents btnSave As Button
    Friend WithEvents btnCancel As Button
End Class
