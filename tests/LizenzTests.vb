Imports OutlookKontakteExporter

''' <summary>
''' Programm > Einstellungen, Seriennummer anfordern and Seriennummer eingeben.
''' </summary>
<Collection("Programm")>
Public Class LizenzTests

    ''' <summary>
    ''' The settings window opens without blocking, and Single fails unless exactly one is open.
    ''' Each window opened earlier must therefore be closed by Save or Cancel first.
    ''' </summary>
    Private Shared Function Einstellungen(f As FrmMain) As frmSettings
        f.EinstellungenToolStripMenuItem.PerformClick()
        Return Application.OpenForms.OfType(Of frmSettings)().Single()
    End Function

    <Fact>
    Public Sub Gespeicherte_Einstellungen_gelten_fuer_den_naechsten_Export()
        Dim f As FrmMain = Start()
        Kontakt("Anna", "Berg", Geschaeftlich:="030 1234567", Mobil:="0171 9876543")
        Dim e As frmSettings = Einstellungen(f)
        Assert.Equal(" (BT)", e.txtExtension2.Text)
        e.txtExtension2.Text = " Büro"
        e.txtconCountrycode.Text = "+43"
        e.btnSave.PerformClick()
        ' Save writes the extension into the INI file under the section named PKtName.
        Assert.Equal(" Büro", mdlMain.Get_InI(mdlMain.PKtName, "Extension2", ""))

        e = Einstellungen(f)
        Assert.Equal(" Büro", e.txtExtension2.Text)
        e.txtExtension6.Text = " Handy"
        ' Cancel discards the new mobile extension, so the export still writes (MT).
        e.btnCancel.PerformClick()

        f.RadioButton2.Checked = True
        Beantwortet(Sub() f.Button1.PerformClick())
        Dim Text As String = File.ReadAllText(Path.Combine(Exportordner, "siemens.csv"))
        Assert.Contains("Anna Berg Büro;", Text)
        Assert.Contains("Anna Berg (MT);", Text)
        ' The saved country code "+43" now leads the numbers made by FixPhoneNumber.
        Assert.Equal("+4330123", mdlMain.FixPhoneNumber("030 123"))
        ' conCountrycode is a shared module field that Start does not reset, so it is set back
        ' here.
        mdlMain.conCountrycode = "+49"
    End Sub

    <Fact>
    Public Sub Bestellung_als_Mail()
        Dim f As FrmMain = Start()
        ' The order form is answered by clicking its order button.
        Dialog = Sub(Form) CType(Form, FrmSerienNummerAnfordern).btnBestellen.PerformClick()
        Beantwortet(Sub() f.SeriennummerAnfordernToolStripMenuItem.PerformClick())
        ' The mail is written as mail.txt into the folder of the contacts store named by
        ' OUTLOOK_STUB_STORE.
        Dim Mail As String = File.ReadAllText(Path.Combine(Path.GetDirectoryName(Environment.GetEnvironmentVariable("OUTLOOK_STUB_STORE")), "mail.txt"))
        Assert.Contains("An: info@vendor.example", Mail)
        Assert.Contains("Betreff: Bestellung Outlook Kontakte Exporter", Mail)
        Assert.Contains("Mein persönlicher Anforderungscode lautet: " & mdlMain.HDDSerial, Mail)
    End Sub

    <Fact>
    Public Sub Seriennummer_wird_abgelehnt()
        Dim f As FrmMain = Start()
        ' The licence check refuses every key, so the entered key is rejected.
        Eingaben.Enqueue("ABCDE-FGHIJ-KLMNO-PQRST")
        Beantwortet(Sub() f.SeriennummerEingebenToolStripMenuItem.PerformClick())
        Assert.Contains("kein gültiger Produktkey", Meldungen.Last())
        Assert.True(mdlMain.Trial)
        ' After the refusal, Trial stays set, no ProductKey value is stored and the menu item
        ' stays enabled.
        Assert.Null(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" & mdlMain.PKtName).GetValue("ProductKey"))
        Assert.True(f.SeriennummerEingebenToolStripMenuItem.Enabled)
    End Sub

End Class
