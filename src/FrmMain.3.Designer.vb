Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents CheckBox3 As CheckBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents RadioButton12 As RadioButton
    Friend WithEvents RadioButton13 As RadioButton
    Friend WithEvents RadioButton14 As RadioButton
    Friend WithEvents RadioButton15 As RadioButton
    Friend WithEvents RadioButton16 As RadioButton
    Friend WithEvents VCardToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportiereVCardVersion2ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportiereVCardVersion3ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportiereVCardVersion4ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Label17 As Label
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents Button2 As Button
    Friend WithEvents CVSToMyPortalToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CSVToSiemensXMLToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ListView1 As ListViewExtended
    Friend WithEvents ABExportToMyPortalToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents KonvertiereCSVToGoogleContactsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CSVZuSiemensXMLToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents WelreZoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AnsichtToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HellToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DunkelToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CheckBox4 As CheckBox
End Class
