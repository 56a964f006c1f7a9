<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblSerial = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ProgrammToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeriennummerAnfordernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeriennummerEingebenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EinstellungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExtrasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CSVImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CSVDateiKorrigierenFürSiemensToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AuerswaldCSVZuSiemensXMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportBilderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CVSToMyPortalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CSVToSiemensXMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KonvertiereCSVToGoogleContactsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ABExportToMyPortalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CSVZuSiemensXMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WelreZoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnsichtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HellToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DunkelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VCardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportiereVCardVersion2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportiereVCardVersion3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportiereVCardVersion4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.RadioButton11 = New System.Windows.Forms.RadioButton()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.RadioButton12 = New System.Windows.Forms.RadioButton()
        Me.RadioButton13 = New System.Windows.Forms.RadioButton()
        Me.RadioButton14 = New System.Windows.Forms.RadioButton()
        Me.RadioButton15 = New System.Windows.Forms.RadioButton()
        Me.RadioButton16 = New System.Windows.Forms.RadioButton()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.ListView1 = New OutlookKontakteExporter.ListViewExtended()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(631, 369)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(100, 17)
        Me.RadioButton1.TabIndex = 2
        Me.RadioButton1.Text = "NFon / O2Fone"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(631, 426)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(65, 17)
        Me.RadioButton2.TabIndex = 3
        Me.RadioButton2.Text = "Siemens"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(754, 426)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(46, 17)
        Me.RadioButton3.TabIndex = 4
        Me.RadioButton3.Text = "CSV"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(892, 369)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(65, 17)
        Me.RadioButton4.TabIndex = 5
        Me.RadioButton4.Text = "Standart"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(318, 367)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(87, 20)
        Me.TextBox1.TabIndex = 2
        Me.TextBox1.Text = "I (V) N"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(228, 371)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Ausgabe-Format:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(0, 371)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Teilnehmer:"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(74, 367)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(150, 20)
        Me.TextBox2.TabIndex = 1
        Me.TextBox2.Text = "11,12,17"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(556, 371)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Exportformat:"
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(886, 455)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(91, 26)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "&Export"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(228, 416)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Legende:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(278, 416)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(10, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "I"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(278, 433)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(14, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "V"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(278, 448)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(15, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "N"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(307, 448)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 13)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Nummer"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(307, 433)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(45, 13)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Vorwahl"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(307, 416)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(111, 13)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "internationale Vorwahl"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(293, 448)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(13, 13)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "="
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(293, 433)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(13, 13)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "="
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(293, 416)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(13, 13)
        Me.Label13.TabIndex = 20
        Me.Label13.Text = "="
        '
        'lblSerial
        '
        Me.lblSerial.AutoSize = True
        Me.lblSerial.Location = New System.Drawing.Point(814, 524)
        Me.lblSerial.Name = "lblSerial"
        Me.lblSerial.Size = New System.Drawing.Size(33, 13)
        Me.lblSerial.TabIndex = 23
        Me.lblSerial.Text = "Serial"
        Me.lblSerial.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgrammToolStripMenuItem, Me.ExtrasToolStripMenuItem, Me.AnsichtToolStripMenuItem, Me.VCardToolStripMenuItem, Me.BeendenToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(981, 25)
        Me.MenuStrip1.TabIndex = 25
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ProgrammToolStripMenuItem
        '
        Me.ProgrammToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SeriennummerAnfordernToolStripMenuItem, Me.SeriennummerEingebenToolStripMenuItem, Me.EinstellungenToolStripMenuItem})
        Me.ProgrammToolStripMenuItem.Name = "ProgrammToolStripMenuItem"
        Me.ProgrammToolStripMenuItem.Size = New System.Drawing.Size(82, 21)
        Me.ProgrammToolStripMenuItem.Text = "Programm"
        '
        'SeriennummerAnfordernToolStripMenuItem
        '
        Me.SeriennummerAnfordernToolStripMenuItem.Name = "SeriennummerAnfordernToolStripMenuItem"
        Me.SeriennummerAnfordernToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.SeriennummerAnfordernToolStripMenuItem.Text = "Seriennummer anfordern"
        '
        'SeriennummerEingebenToolStripMenuItem
        '
        Me.SeriennummerEingebenToolStripMenuItem.Name = "SeriennummerEingebenToolStripMenuItem"
        Me.SeriennummerEingebenToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.SeriennummerEingebenToolStripMenuItem.Text = "Seriennummer eingeben"
        '
        'EinstellungenToolStripMenuItem
        '
        Me.EinstellungenToolStripMenuItem.Name = "EinstellungenToolStripMenuItem"
        Me.EinstellungenToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.EinstellungenToolStripMenuItem.Text = "Einstellungen"
        '
        'ExtrasToolStripMenuItem
        '
        Me.ExtrasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CSVImportToolStripMenuItem, Me.CSVDateiKorrigierenFürSiemensToolStripMenuItem, Me.AuerswaldCSVZuSiemensXMLToolStripMenuItem, Me.ExportBilderToolStripMenuItem, Me.CVSToMyPortalToolStripMenuItem, Me.CSVToSiemensXMLToolStripMenuItem, Me.KonvertiereCSVToGoogleContactsToolStripMenuItem, Me.ABExportToMyPortalToolStripMenuItem, Me.CSVZuSiemensXMLToolStripMenuItem, Me.WelreZoToolStripMenuItem})
        Me.ExtrasToolStripMenuItem.Name = "ExtrasToolStripMenuItem"
        Me.ExtrasToolStripMenuItem.Size = New System.Drawing.Size(55, 21)
        Me.ExtrasToolStripMenuItem.Text = "Extras"
        '
        'CSVImportToolStripMenuItem
        '
        Me.CSVImportToolStripMenuItem.Name = "CSVImportToolStripMenuItem"
        Me.CSVImportToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.CSVImportToolStripMenuItem.Text = "CSV-Import zu Outlook"
        '
        'CSVDateiKorrigierenFürSiemensToolStripMenuItem
        '
        Me.CSVDateiKorrigierenFürSiemensToolStripMenuItem.Name = "CSVDateiKorrigierenFürSiemensToolStripMenuItem"
        Me.CSVDateiKorrigierenFürSiemensToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.CSVDateiKorrigierenFürSiemensToolStripMenuItem.Text = "Auerswald CSV zu Siemens CSV"
        '
        'AuerswaldCSVZuSiemensXMLToolStripMenuItem
        '
        Me.AuerswaldCSVZuSiemensXMLToolStripMenuItem.Name = "AuerswaldCSVZuSiemensXMLToolStripMenuItem"
        Me.AuerswaldCSVZuSiemensXMLToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.AuerswaldCSVZuSiemensXMLToolStripMenuItem.Text = "Auerswald CSV zu Siemens XML"
        '
        'ExportBilderToolStripMenuItem
        '
        Me.ExportBilderToolStripMenuItem.Name = "ExportBilderToolStripMenuItem"
        Me.ExportBilderToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.ExportBilderToolStripMenuItem.Text = "Export Outlook Kontakt Bilder"
        '
        'CVSToMyPortalToolStripMenuItem
        '
        Me.CVSToMyPortalToolStripMenuItem.Name = "CVSToMyPortalToolStripMenuItem"
        Me.CVSToMyPortalToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.CVSToMyPortalToolStripMenuItem.Text = "Konvertiere CSV to MyPortal"
        '
        'CSVToSiemensXMLToolStripMenuItem
        '
        Me.CSVToSiemensXMLToolStripMenuItem.Name = "CSVToSiemensXMLToolStripMenuItem"
        Me.CSVToSiemensXMLToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.CSVToSiemensXMLToolStripMenuItem.Text = "Konvertiere CSV to Siemens XML"
        '
        'KonvertiereCSVToGoogleContactsToolStripMenuItem
        '
        Me.KonvertiereCSVToGoogleContactsToolStripMenuItem.Name = "KonvertiereCSVToGoogleContactsToolStripMenuItem"
        Me.KonvertiereCSVToGoogleContactsToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.KonvertiereCSVToGoogleContactsToolStripMenuItem.Text = "Konvertiere CSV to Google Contacts"
        '
        'ABExportToMyPortalToolStripMenuItem
        '
        Me.ABExportToMyPortalToolStripMenuItem.Name = "ABExportToMyPortalToolStripMenuItem"
        Me.ABExportToMyPortalToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.ABExportToMyPortalToolStripMenuItem.Text = "AB-Export to MyPortal"
        '
        'CSVZuSiemensXMLToolStripMenuItem
        '
        Me.CSVZuSiemensXMLToolStripMenuItem.Name = "CSVZuSiemensXMLToolStripMenuItem"
        Me.CSVZuSiemensXMLToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.CSVZuSiemensXMLToolStripMenuItem.Text = "CSV zu Siemens XML"
        '
        'WelreZoToolStripMenuItem
        '
        Me.WelreZoToolStripMenuItem.Name = "WelreZoToolStripMenuItem"
        Me.WelreZoToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.WelreZoToolStripMenuItem.Text = "Muster Karl"
        '
        'AnsichtToolStripMenuItem
        '
        Me.AnsichtToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HellToolStripMenuItem, Me.DunkelToolStripMenuItem})
        Me.AnsichtToolStripMenuItem.Name = "AnsichtToolStripMenuItem"
        Me.AnsichtToolStripMenuItem.Size = New System.Drawing.Size(61, 21)
        Me.AnsichtToolStripMenuItem.Text = "Ansicht"
        '
        'HellToolStripMenuItem
        '
        Me.HellToolStripMenuItem.Name = "HellToolStripMenuItem"
        Me.HellToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.HellToolStripMenuItem.Text = "Hell"
        '
        'DunkelToolStripMenuItem
        '
        Me.DunkelToolStripMenuItem.Name = "DunkelToolStripMenuItem"
        Me.DunkelToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.DunkelToolStripMenuItem.Text = "Dunkel"
        '
        'VCardToolStripMenuItem
        '
        Me.VCardToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportiereVCardVersion2ToolStripMenuItem, Me.ExportiereVCardVersion3ToolStripMenuItem, Me.ExportiereVCardVersion4ToolStripMenuItem})
        Me.VCardToolStripMenuItem.Name = "VCardToolStripMenuItem"
        Me.VCardToolStripMenuItem.Size = New System.Drawing.Size(56, 21)
        Me.VCardToolStripMenuItem.Text = "VCard"
        '
        'ExportiereVCardVersion2ToolStripMenuItem
        '
        Me.ExportiereVCardVersion2ToolStripMenuItem.Name = "ExportiereVCardVersion2ToolStripMenuItem"
        Me.ExportiereVCardVersion2ToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.ExportiereVCardVersion2ToolStripMenuItem.Text = "exportiere VCards Version 2"
        '
        'ExportiereVCardVersion3ToolStripMenuItem
        '
        Me.ExportiereVCardVersion3ToolStripMenuItem.Name = "ExportiereVCardVersion3ToolStripMenuItem"
        Me.ExportiereVCardVersion3ToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.ExportiereVCardVersion3ToolStripMenuItem.Text = "exportiere VCards Version 3"
        '
        'ExportiereVCardVersion4ToolStripMenuItem
        '
        Me.ExportiereVCardVersion4ToolStripMenuItem.Name = "ExportiereVCardVersion4ToolStripMenuItem"
        Me.ExportiereVCardVersion4ToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.ExportiereVCardVersion4ToolStripMenuItem.Text = "exportiere VCards Version 4"
        '
        'BeendenToolStripMenuItem
        '
        Me.BeendenToolStripMenuItem.Name = "BeendenToolStripMenuItem"
        Me.BeendenToolStripMenuItem.Size = New System.Drawing.Size(70, 21)
        Me.BeendenToolStripMenuItem.Text = "Beenden"
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(631, 388)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(61, 17)
        Me.RadioButton5.TabIndex = 26
        Me.RadioButton5.Text = "Fritzbox"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(74, 389)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(150, 21)
        Me.ComboBox1.TabIndex = 3
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(2, 394)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(38, 13)
        Me.Label14.TabIndex = 28
        Me.Label14.Text = "Name:"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(231, 393)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(148, 17)
        Me.CheckBox1.TabIndex = 29
        Me.CheckBox1.TabStop = False
        Me.CheckBox1.Text = "formatiere Telefonnummer"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(1, 416)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(64, 13)
        Me.Label15.TabIndex = 31
        Me.Label15.Text = "Dateiformat:"
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(74, 412)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(150, 21)
        Me.ComboBox2.TabIndex = 4
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.BackColor = System.Drawing.Color.White
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 485)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(981, 22)
        Me.StatusStrip1.TabIndex = 32
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.AutoSize = False
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(121, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(121, 17)
        Me.ToolStripStatusLabel2.Text = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RadioButton6
        '
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.Location = New System.Drawing.Point(892, 407)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(54, 17)
        Me.RadioButton6.TabIndex = 34
        Me.RadioButton6.Text = "VCard"
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'RadioButton7
        '
        Me.RadioButton7.AutoSize = True
        Me.RadioButton7.Location = New System.Drawing.Point(754, 388)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(93, 17)
        Me.RadioButton7.TabIndex = 35
        Me.RadioButton7.Text = "VCard Gigaset"
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(5, 462)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(214, 17)
        Me.CheckBox2.TabIndex = 36
        Me.CheckBox2.TabStop = False
        Me.CheckBox2.Text = "Outlook Kontakt Ordner manuell wählen"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'RadioButton8
        '
        Me.RadioButton8.AutoSize = True
        Me.RadioButton8.Location = New System.Drawing.Point(892, 388)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Size = New System.Drawing.Size(86, 17)
        Me.RadioButton8.TabIndex = 37
        Me.RadioButton8.Text = "Outlook CSV"
        Me.RadioButton8.UseVisualStyleBackColor = True
        '
        'RadioButton9
        '
        Me.RadioButton9.AutoSize = True
        Me.RadioButton9.Location = New System.Drawing.Point(631, 407)
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Size = New System.Drawing.Size(91, 17)
        Me.RadioButton9.TabIndex = 38
        Me.RadioButton9.Text = "Outlook Excel"
        Me.RadioButton9.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(1, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(980, 92)
        Me.PictureBox1.TabIndex = 39
        Me.PictureBox1.TabStop = False
        '
        'RadioButton10
        '
        Me.RadioButton10.AutoSize = True
        Me.RadioButton10.Location = New System.Drawing.Point(754, 369)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.Size = New System.Drawing.Size(125, 17)
        Me.RadioButton10.TabIndex = 40
        Me.RadioButton10.Text = "Openscape Business"
        Me.RadioButton10.UseVisualStyleBackColor = True
        '
        'RadioButton11
        '
        Me.RadioButton11.AutoSize = True
        Me.RadioButton11.Location = New System.Drawing.Point(754, 407)
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.Size = New System.Drawing.Size(95, 17)
        Me.RadioButton11.TabIndex = 41
        Me.RadioButton11.Text = "myPortal Smart"
        Me.RadioButton11.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(1, 439)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(70, 13)
        Me.Label16.TabIndex = 43
        Me.Label16.Text = "Sortiert nach:"
        '
        'ComboBox3
        '
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(74, 435)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(150, 21)
        Me.ComboBox3.TabIndex = 42
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Checked = True
        Me.CheckBox3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox3.Location = New System.Drawing.Point(432, 371)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(68, 17)
        Me.CheckBox3.TabIndex = 45
        Me.CheckBox3.TabStop = False
        Me.CheckBox3.Text = "mit Bilder"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(500, 371)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(21, 17)
        Me.PictureBox2.TabIndex = 46
        Me.PictureBox2.TabStop = False
        '
        'RadioButton12
        '
        Me.RadioButton12.AutoSize = True
        Me.RadioButton12.Location = New System.Drawing.Point(754, 445)
        Me.RadioButton12.Name = "RadioButton12"
        Me.RadioButton12.Size = New System.Drawing.Size(68, 17)
        Me.RadioButton12.TabIndex = 47
        Me.RadioButton12.Text = "Snom V8"
        Me.RadioButton12.UseVisualStyleBackColor = True
        '
        'RadioButton13
        '
        Me.RadioButton13.AutoSize = True
        Me.RadioButton13.Location = New System.Drawing.Point(892, 426)
        Me.RadioButton13.Name = "RadioButton13"
        Me.RadioButton13.Size = New System.Drawing.Size(75, 17)
        Me.RadioButton13.TabIndex = 48
        Me.RadioButton13.Text = "Panasonic"
        Me.RadioButton13.UseVisualStyleBackColor = True
        '
        'RadioButton14
        '
        Me.RadioButton14.AutoSize = True
        Me.RadioButton14.Location = New System.Drawing.Point(631, 445)
        Me.RadioButton14.Name = "RadioButton14"
        Me.RadioButton14.Size = New System.Drawing.Size(68, 17)
        Me.RadioButton14.TabIndex = 49
        Me.RadioButton14.Text = "Snom V7"
        Me.RadioButton14.UseVisualStyleBackColor = True
        '
        'RadioButton15
        '
        Me.RadioButton15.AutoSize = True
        Me.RadioButton15.Location = New System.Drawing.Point(631, 463)
        Me.RadioButton15.Name = "RadioButton15"
        Me.RadioButton15.Size = New System.Drawing.Size(110, 17)
        Me.RadioButton15.TabIndex = 50
        Me.RadioButton15.Text = "Grandstream GXV"
        Me.RadioButton15.UseVisualStyleBackColor = True
        '
        'RadioButton16
        '
        Me.RadioButton16.AutoSize = True
        Me.RadioButton16.Location = New System.Drawing.Point(754, 463)
        Me.RadioButton16.Name = "RadioButton16"
        Me.RadioButton16.Size = New System.Drawing.Size(110, 17)
        Me.RadioButton16.TabIndex = 51
        Me.RadioButton16.Text = "Grandstream GXP"
        Me.RadioButton16.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(476, 460)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(56, 20)
        Me.Label17.TabIndex = 52
        Me.Label17.Text = "Fertig"
        Me.Label17.Visible = False
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(432, 406)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(150, 20)
        Me.TextBox3.TabIndex = 53
        Me.TextBox3.Text = "fonpix-custom"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(429, 391)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(117, 13)
        Me.Label18.TabIndex = 54
        Me.Label18.Text = "Ordner auf der Fritzbox:"
        '
        'Button2
        '
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Location = New System.Drawing.Point(432, 430)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(150, 26)
        Me.Button2.TabIndex = 55
        Me.Button2.Text = "Lese Outlook Kontakte"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(231, 462)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(151, 17)
        Me.CheckBox4.TabIndex = 57
        Me.CheckBox4.TabStop = False
        Me.CheckBox4.Text = "Amtskennziffer verwenden"
        Me.CheckBox4.UseVisualStyleBackColor = True
        Me.CheckBox4.Visible = False
        '
        'ListView1
        '
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(1, 116)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(980, 247)
        Me.ListView1.TabIndex = 56
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(981, 507)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.RadioButton16)
        Me.Controls.Add(Me.RadioButton15)
        Me.Controls.Add(Me.RadioButton14)
        Me.Controls.Add(Me.RadioButton13)
        Me.Controls.Add(Me.RadioButton12)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.RadioButton11)
        Me.Controls.Add(Me.RadioButton10)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.RadioButton9)
        Me.Controls.Add(Me.RadioButton8)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.RadioButton7)
        Me.Controls.Add(Me.RadioButton6)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.RadioButton5)
        Me.Controls.Add(Me.lblSerial)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.RadioButton4)
        Me.Controls.Add(Me.RadioButton3)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(997, 546)
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Outlook Kontakte Exporter"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents RadioButton3 As RadioButton
    Friend WithEvents RadioButton4 As RadioButton
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents lblSerial As Label
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents ProgrammToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SeriennummerAnfordernToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SeriennummerEingebenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BeendenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RadioButton5 As RadioButton
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Label14 As Label
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents Label15 As Label
    Friend WithEvents ComboBox2 As ComboBox
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripProgressBar1 As ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents RadioButton6 As RadioButton
    Friend WithEvents RadioButton7 As RadioButton
    Friend WithEvents CheckBox2 As CheckBox
    Friend WithEvents EinstellungenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExtrasToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CSVImportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents RadioButton8 As RadioButton
    Friend WithEvents RadioButton9 As RadioButton
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents CSVDateiKorrigierenFürSiemensToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AuerswaldCSVZuSiemensXMLToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RadioButton10 As RadioButton
    Friend WithEvents RadioButton11 As RadioButton
    Friend WithEvents Label16 As Label
    Friend WithEvents ComboBox3 As ComboBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents ExportBilderToolStripMenuItem As ToolStripMenuItem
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
