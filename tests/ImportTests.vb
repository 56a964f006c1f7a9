Imports OutlookKontakteExporter
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Extras > CSV-Import zu Outlook: the file's columns mapped in FrmFields become Outlook contacts.
''' </summary>
<Collection("Programm")>
Public Class ImportTests

    ''' <summary>
    ''' Queues the CSV path for the file dialog and sets Dialog so that FrmFields gets the mapping
    ''' and then OK. The menu click runs inside Beantwortet, which drives both the file dialog and
    ''' FrmFields as they open.
    ''' </summary>
    Private Shared Sub Importiere(CsvDatei As String, Zuordnung As Action(Of FrmFields))
        Dim f As FrmMain = Global.OutlookKontakteExporter.My.MyProject.Forms.FrmMain
        Dateien.Enqueue(CsvDatei)
        ' Dialog is shared state that Start sets back to Nothing. It only runs once the timer
        ' finds FrmFields open as a modal window.
        Dialog = Sub(Form)
                     Zuordnung(CType(Form, FrmFields))
                     CType(Form, FrmFields).btnOK.PerformClick()
                 End Sub
        Beantwortet(Sub() f.CSVImportToolStripMenuItem.PerformClick())
    End Sub

    <Fact>
    Public Sub Import_legt_Kontakte_an()
        Start()
        Dim CsvDatei As String = Datei("kontakte.csv", "Vorname;Nachname;Firma;Telefon", "Anna;Berg;Berg & Co;030 1234567", "Bernd;Adler;;")
        Importiere(CsvDatei, Sub(ff)
                                 ' Item 0 is the placeholder, so SelectedIndex n picks the file's
                                 ' column n-1. Here 1 is Vorname, 2 is Nachname and 4 is Telefon.
                                 Assert.Equal({"Bitte wählen", "Vorname", "Nachname", "Firma", "Telefon"}, ff.ComboBox2.Items.Cast(Of String)())
                                 ff.ComboBox2.SelectedIndex = 1
                                 ff.ComboBox4.SelectedIndex = 2
                                 ff.ComboBox20.SelectedIndex = 4
                             End Sub)
        Dim Kontakte As List(Of Outlook.ContactItem) = Gespeichert()
        ' The second row's empty phone field gives an empty business number.
        Assert.Equal({"Anna Berg 030 1234567", "Bernd Adler "}, Kontakte.Select(Function(k) k.FirstName & " " & k.LastName & " " & k.BusinessTelephoneNumber))
        ' The company column was never mapped, so it stays empty even though the file has a value.
        Assert.Equal("", Kontakte(0).CompanyName)
        Assert.Contains("2 Kontakte", Meldungen.Last())

        ' What the import saved is there for the next export.
        Dim f As FrmMain = Global.OutlookKontakteExporter.My.MyProject.Forms.FrmMain
        ' The export picks up the imported contact and formats its number like any stored contact.
        f.RadioButton3.Checked = True
        Beantwortet(Sub() f.Button1.PerformClick())
        Assert.Contains("Anna Berg (BT);+49 (3012) 34567", File.ReadAllText(Path.Combine(Exportordner, "kontakte.csv")))
    End Sub

    <Fact>
    Public Sub Ohne_Kopfzeile_wird_jede_Zeile_importiert()
        Start()
        Dim CsvDatei As String = Datei("ohne.csv", "Anna;Berg", "Bernd;Adler", "Clara;Cordes")
        Importiere(CsvDatei, Sub(ff)
                                 ' With the header box cleared, the first line is imported as
                                 ' data, so all three rows become contacts.
                                 ff.CheckBox1.Checked = False
                                 ff.ComboBox4.SelectedIndex = 2
                             End Sub)
        Assert.Equal({"Berg", "Adler", "Cordes"}, Gespeichert().Select(Function(k) k.LastName))
    End Sub

    <Fact>
    Public Sub Trennzeichen_faellt_auf_Komma_zurueck()
        Start()
        Dim CsvDatei As String = Datei("komma.csv", "Vorname,Nachname", "Anna,Berg", "Ende")
        Importiere(CsvDatei, Sub(ff)
                                 ' "|" does not occur in the file, so the comma is used to split
                                 ' the lines.
                                 ff.cmbDelimiter.Text = "|"
                                 ff.ComboBox4.SelectedIndex = 2
                             End Sub)
        ' The line without separator ends the import.
        Assert.Equal({"Berg"}, Gespeichert().Select(Function(k) k.LastName))
    End Sub

    <Fact>
    Public Sub Geburtstag_und_Geschlecht()
        Start()
        Dim CsvDatei As String = Datei("daten.csv", "Name;Geburtstag;Geschlecht", "Anna;1980-04-03;1", "Bernd;kein Datum;m")
        Importiere(CsvDatei, Sub(ff)
                                 ff.ComboBox4.SelectedIndex = 1
                                 ' ComboBox37 takes column 2 as the birthday and ComboBox38 takes
                                 ' column 3 as the gender.
                                 ff.ComboBox37.SelectedIndex = 2
                                 ff.ComboBox38.SelectedIndex = 3
                             End Sub)
        Dim Kontakte As List(Of Outlook.ContactItem) = Gespeichert()
        Assert.Equal(#4/3/1980#, Kontakte(0).Birthday)
        Assert.Equal(Outlook.OlGender.olFemale, Kontakte(0).Gender)
        ' An unreadable date leaves Outlook's no-date value 1/1/4501. Gender "m" is not mapped and
        ' stays unspecified, while "1" gives female.
        Assert.Equal(#1/1/4501#, Kontakte(1).Birthday)
        Assert.Equal(Outlook.OlGender.olUnspecified, Kontakte(1).Gender)
    End Sub

    <Fact>
    Public Sub Ohne_Zuordnung_kein_Kontakt()
        Start()
        Importiere(Datei("leer.csv", "Vorname;Nachname", "Anna;Berg"), Sub(ff)
                                                                          End Sub)
        ' Without any mapped field no contact is created, yet the import still reports a count of
        ' 0.
        Assert.Empty(Gespeichert())
        Assert.Contains("0 Kontakte", Meldungen.Last())
    End Sub

    <Fact>
    Public Sub Abbrechen_und_fehlende_Datei()
        Dim f As FrmMain = Start()
        Dim CsvDatei As String = Datei("weg.csv", "Vorname;Nachname", "Anna;Berg")
        Dateien.Enqueue(CsvDatei)
        ' Dialog is Nothing, so FrmFields is cancelled through its CancelButton and nothing is
        ' saved.
        Beantwortet(Sub() f.CSVImportToolStripMenuItem.PerformClick())
        Assert.Empty(Gespeichert())

        Importiere(CsvDatei, Sub(ff)
                                 ff.ComboBox4.SelectedIndex = 2
                                 ' The file is deleted while the mapping is being chosen, so
                                 ' opening it after OK fails. The menu item must be enabled again
                                 ' afterwards.
                                 File.Delete(CsvDatei)
                             End Sub)
        Assert.Empty(Gespeichert())
        Assert.Contains("kann nicht geöffnet werden", Meldungen.Last())
        Assert.True(f.CSVImportToolStripMenuItem.Enabled)
    End Sub

End Class
