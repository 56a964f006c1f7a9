Imports OutlookKontakteExporter

''' <summary>
''' The Export button: each export type through the main window, and the rules the exports rest on.
''' </summary>
<Collection("Programm")>
Public Class ExportTests

    ''' <summary>
    ''' Selects the export type by the radio button named "RadioButton" plus Typ, sets the
    ''' formatting box and clicks Export. The click runs inside Beantwortet, so the message boxes
    ''' the run opens are answered and their texts end up in Meldungen. It returns the default
    ''' FrmMain instance that Start rebuilt for this test.
    ''' </summary>
    Private Shared Function Exportiere(Typ As Integer, Optional Formatiere As Boolean = True) As FrmMain
        Dim f As FrmMain = Global.OutlookKontakteExporter.My.MyProject.Forms.FrmMain
        ' Controls(key) only searches the form's direct children and yields Nothing for an unknown
        ' name. The lookup therefore needs every RadioButton1 to RadioButton16 placed directly on
        ' the form.
        CType(f.Controls("RadioButton" & Typ), RadioButton).Checked = True
        f.CheckBox1.Checked = Formatiere
        Beantwortet(Sub() f.Button1.PerformClick())
        Return f
    End Function

    ''' <summary>
    ''' Each row gives the radio button number, the file written in the export folder and a fragment
    ''' that file must hold. The suffixes (MT), (BT) and (HT) follow the settings' extensions:
    ''' StartTests expects Extension6 = " (MT)" and LizenzTests expects Extension2 = " (BT)". With
    ''' formatting on, each type receives the same contact, so the business number 030 1234567
    ''' appears as "+49 (3012) 34567" where a type writes it in the grouped form.
    ''' </summary>
    <Theory>
    <InlineData(1, "nfon.csv", "Anna Berg (MT);+49 (171) 9876543;11,12,17;;")>
    <InlineData(2, "siemens.csv", "Anna Berg (BT);+49 (3012) 34567;11,12,17")>
    <InlineData(3, "kontakte.csv", "Anna Berg (HT);+49 (8955) 5666")>
    <InlineData(4, "standard.csv", "Anna Berg;;+49 (3012) 34567;;+49 (8955) 5666;;+49 (171) 9876543;;")>
    <InlineData(5, "fritzbox.xml", "<number type=""mobile"" prio=""1"">+49 (171) 9876543</number>")>
    <InlineData(6, "vcard.vcf", "TEL;type=CELL:+49 (171) 9876543")>
    <InlineData(7, "vcard_gigaset.vcf", "N:;Anna Berg")>
    <InlineData(8, "outlook.csv", ";Anna;;Berg;;Berg & Co;")>
    <InlineData(9, "outlook_excel.xml", "anna@berg.example")>
    <InlineData(10, "openscape_business.xml", ">Anna Berg (MT)<")>
    <InlineData(11, "myportal_smart.csv", "1;Anna;Berg;+49 (3012) 34567;+49 (171) 9876543;+49 (8955) 5666;anna@berg.example")>
    <InlineData(12, "snom_v8.csv", """"",""+491719876543"","""","""",""Member_Alias"",""00100001""")>
    <InlineData(13, "panasonic.csv", """Anna Berg"",1,+49301234567,+491719876543")>
    <InlineData(14, "snom_v7.csv", """Anna Berg W"",""+49301234567""")>
    <InlineData(15, "grandstream_gxv.xml", "<phonenumber>+491719876543</phonenumber>")>
    <InlineData(16, "grandstream_gxp.xml", "<LastName>Anna Berg  (BT)</LastName>")>
    Public Sub Jeder_Typ_schreibt_seine_Datei(Typ As Integer, Datei As String, Erwartet As String)
        ' Start empties the settings, the export folder and the contacts store, so the one contact
        ' added here is the only one exported.
        Start()
        Kontakt("Anna", "Berg", Geschaeftlich:="030 1234567", Mobil:="0171 9876543", Privat:="089 555666", Firma:="Berg & Co", EMail:="anna@berg.example")
        Dim f As FrmMain = Exportiere(Typ)
        ' Start deletes the export folder, so the file read here can only come from this run.
        Assert.Contains(Erwartet, File.ReadAllText(Path.Combine(Exportordner, Datei)))
        ' The completion note is the last answered message, and its count must match the single
        ' contact.
        Assert.Contains("Fertig, 1 Kontakte exportiert", Meldungen.Last())
        ' During a run the button reads "Stop" (see Stop_beendet_den_Lauf); afterwards it must be
        ' back to "&Export".
        Assert.Equal("&Export", f.Button1.Text)
    End Sub

    <Fact>
    Public Sub VCard_Datei_mit_Namen_und_Firma()
        Start()
        Kontakt("Anna", "Berg", Firma:="Berg & Co")
        Exportiere(6)
        ' Assert.Contains on a string array compares whole lines, so FN and ORG must each stand on
        ' a line of their own.
        Dim Zeilen() As String = File.ReadAllLines(Path.Combine(Exportordner, "vcard.vcf"))
        Assert.Contains("FN:Anna Berg", Zeilen)
        Assert.Contains("ORG:Berg & Co", Zeilen)
    End Sub

    <Fact>
    Public Sub Outlook_CSV_setzt_Felder_mit_Trennern_in_Anfuehrungszeichen()
        Start()
        Dim Anna = Kontakt("Anna", "Berg", Firma:="Berg; Co")
        ' The street is changed after Kontakt has saved the contact, so Save is called again to
        ' store the line feed.
        Anna.BusinessAddressStreet = "Hauptstr. 1" & vbLf & "Hinterhaus"
        Anna.Save()
        Exportiere(8)
        ' A field holding the separator ";" or a line feed is put in quotes, and the line feed
        ' stays raw inside them. The empty fields between show the column positions the Outlook
        ' layout expects.
        Assert.Contains(";Anna;;Berg;;""Berg; Co"";;;""Hauptstr. 1" & vbLf & "Hinterhaus"";", File.ReadAllText(Path.Combine(Exportordner, "outlook.csv")))
    End Sub

    <Fact>
    Public Sub Testversion_endet_nach_20_Kontakten()
        Start()
        ' There are 25 contacts, more than the trial limit, because the licence check refuses
        ' every key and Trial stays true.
        For i As Integer = 1 To 25
            Kontakt("Vorname" & i, "Nachname" & i, Mobil:="0171 10000" & i)
        Next
        Exportiere(4)
        ' The result is one header line plus 20 contacts, so the export stops at 20. The
        ' conversions stop at 19 instead (see KonvertierungTests).
        Assert.Equal(1 + 20, File.ReadAllLines(Path.Combine(Exportordner, "standard.csv")).Length)
    End Sub

    <Fact>
    Public Sub Stop_beendet_den_Lauf()
        Dim f As FrmMain = Start()
        For i As Integer = 1 To 20
            Kontakt("Vorname" & i, "Nachname" & i, Mobil:="0171 10000" & i)
        Next
        f.RadioButton4.Checked = True
        ' A WinForms timer ticks only while the message loop runs. The stop click can only land
        ' while the export lets messages through, and only while the button reads "Stop".
        Using Stopper As New Timer With {.Interval = 1}
            AddHandler Stopper.Tick, Sub()
                                         If f.Button1.Text = "Stop" Then f.Button1.PerformClick()
                                     End Sub
            Stopper.Start()
            Beantwortet(Sub() f.Button1.PerformClick())
        End Using
        ' At least one contact was written before the stop, and fewer than the 20 present.
        Assert.InRange(File.ReadAllLines(Path.Combine(Exportordner, "standard.csv")).Length - 1, 1, 19)
        ' After a stop the shared Running flag must be cleared and the type buttons enabled again.
        Assert.False(mdlMain.Running)
        Assert.True(f.RadioButton1.Enabled)
    End Sub

    <Fact>
    Public Sub Einstellungen_je_Typ_kommen_zurueck()
        Dim f As FrmMain = Start()
        f.RadioButton2.Checked = True
        f.TextBox2.Text = "42"
        f.ComboBox1.SelectedIndex = 3
        f.CheckBox1.Checked = False
        ' The settings of type 2 are stored by this export run. The changes made for type 3
        ' afterwards are never exported, and the test does not check whether they are kept.
        Beantwortet(Sub() f.Button1.PerformClick())
        f.RadioButton3.Checked = True
        f.TextBox2.Text = "7"
        f.ComboBox1.SelectedIndex = 1
        f.RadioButton2.Checked = True
        Assert.Equal("42", f.TextBox2.Text)
        Assert.Equal(3, f.ComboBox1.SelectedIndex)
        Assert.False(f.CheckBox1.Checked)

        ' The next start checks the type saved last.
        Using Neu As New FrmMain
            Neu.Show()
            Assert.True(Neu.RadioButton2.Checked)
            Assert.Equal("42", Neu.TextBox2.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Ohne_Formatierung_bleibt_die_Nummer()
        Start()
        Kontakt("Anna", "Berg", Geschaeftlich:="030 1234567")
        ' With formatting off, the number is written exactly as it is stored in the contact.
        Exportiere(4, Formatiere:=False)
        Assert.Contains("Anna Berg;;030 1234567;", File.ReadAllText(Path.Combine(Exportordner, "standard.csv")))
    End Sub

    <Fact>
    Public Sub Amtskennziffer_vor_Siemens_Nummern()
        Dim f As FrmMain = Start()
        Kontakt("Anna", "Berg", Geschaeftlich:="030 1234567", Mobil:="+1 555 0100")
        ' Amtskennziffer is a shared module field that Start does not reset, so the Finally block
        ' clears it for the tests that follow.
        mdlMain.Amtskennziffer = "0"
        f.CheckBox4.Checked = True
        Try
            Exportiere(10)
        Finally
            mdlMain.Amtskennziffer = ""
        End Try
        Dim Text As String = File.ReadAllText(Path.Combine(Exportordner, "openscape_business.xml"))
        ' 030 1234567 becomes the prefix "0", then "00", then 49, then 30 without its leading 0,
        ' then 1234567.
        Assert.Contains(">00049301234567<", Text)
        ' Replace only strips the spaces from the literal, so the expected value is
        ' ">00015550100<": the prefix "0", then "00", then 1, then 5550100.
        Assert.Contains(">0001555 0100<".Replace(" ", ""), Text)
    End Sub

    <Fact>
    Public Sub Lese_Outlook_Kontakte_fuellt_nur_die_Liste()
        Dim f As FrmMain = Start()
        Kontakt("Anna", "Berg", Geschaeftlich:="030 1234567")
        ' Klick raises OnClick through reflection, standing in for a user's click.
        Klick(f.Button2)
        ' The first four subitems are the row number, the full name, an empty column and the
        ' business number left unformatted.
        Assert.Equal({"1", "Anna Berg", "", "030 1234567"}, f.ListView1.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Take(4).Select(Function(z) z.Text))
        ' Reading the contacts only fills the list, so no export folder is created.
        Assert.False(Directory.Exists(Exportordner))
    End Sub

    <Fact>
    Public Sub CreateTelefonNumber_teilt_nach_Vorwahl()
        ' With the mask "I (V) N" the number is split into country code, area code and rest. The
        ' split depends on the input's form: "+49 711 1234567" gives (7111), while
        ' "+4907111234567" drops the 0 after the country code and keeps (711).
        Assert.Equal("+49 (7111) 234567", mdlExporter.CreateTelefonNumber("+49 711 1234567", False, "I (V) N"))
        Assert.Equal("+49 (3012) 3456", mdlExporter.CreateTelefonNumber("0049 30 123456", False, "I (V) N"))
        Assert.Equal("+49 (151) 12345678", mdlExporter.CreateTelefonNumber("0151 12345678", False, "I (V) N"))
        Assert.Equal("+49 (711) 1234567", mdlExporter.CreateTelefonNumber("+4907111234567", False, "I (V) N"))
        ' A number as short as "1234" gives "" unless the fourth argument is True, which returns
        ' it unchanged.
        Assert.Equal("", mdlExporter.CreateTelefonNumber("1234", False, "I (V) N"))
        Assert.Equal("1234", mdlExporter.CreateTelefonNumber("1234", False, "I (V) N", True))
        Assert.Equal("+49 (7111) 234567", mdlExporter.CreateTelefonNumber("7111234567", False, "I (V) N"))
    End Sub

    <Fact>
    Public Sub FixPhoneNumber_macht_E164()
        ' Output is +49 followed by the digits, with the separators removed and a leading 0 of the
        ' area code dropped.
        Assert.Equal("+49821123", mdlMain.FixPhoneNumber("+490821 123"))
        Assert.Equal("+4930123", mdlMain.FixPhoneNumber("0049 30 123"))
        Assert.Equal("+4930123", mdlMain.FixPhoneNumber("030/123"))
        ' A number without a leading 0 or + gets the fixed prefix "+498232" put before it. In the
        ' 123 case a 0 is also inserted, giving "+4982320123", while 56789 gives "+49823256789".
        Assert.Equal("+4982320123", mdlMain.FixPhoneNumber("123"))
        Assert.Equal("+49823256789", mdlMain.FixPhoneNumber("56789"))
        Assert.Equal("", mdlMain.FixPhoneNumber(""))
    End Sub

    <Fact>
    Public Sub Namen_und_EMail()
        ' When the company is empty, the brackets or comma around it are left out.
        ' "Nachname,Vorname,Firma" with an empty first name joins the remaining parts with one
        ' comma.
        Assert.Equal("Berg", mdlExporter.Create_KundenName("Nachname [Firma]", "", "Anna", "Berg"))
        Assert.Equal("Berg [Co]", mdlExporter.Create_KundenName("Nachname [Firma]", "Co", "Anna", "Berg"))
        Assert.Equal("Berg", mdlExporter.Create_KundenName("Firma, Nachname", "", "Anna", "Berg"))
        Assert.Equal("Berg,Co", mdlExporter.Create_KundenName("Nachname,Vorname,Firma", "Co", "", "Berg"))
        ' An address whose domain has no dot, or Nothing, returns "". FilterEMail splits a comma
        ' list into the single addresses.
        Assert.Equal("anna@berg.example", mdlMain.ValidateEmail("anna@berg.example"))
        Assert.Equal("", mdlMain.ValidateEmail("anna@berg"))
        Assert.Equal("", mdlMain.ValidateEmail(Nothing))
        Assert.Equal({"anna@berg.example", "bernd@adler.example"}, mdlMain.FilterEMail("anna@berg.example,bernd@adler.example"))
    End Sub

End Class
