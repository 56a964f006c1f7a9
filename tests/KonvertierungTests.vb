Imports System.Diagnostics
Imports OutlookKontakteExporter

''' <summary>
''' The CSV conversions of the Extras menu: each reads a CSV file the user chooses and writes its
''' result beside it.
''' </summary>
<Collection("Programm")>
Public Class KonvertierungTests

    ' A row in the layout the MyPortal, OpenScape and address-book conversions read: names at 3
    ' and 4 (and 10, 11), e-mail at 6, numbers at 8, 13 and 17.
    Private Const Kopf As String = "c0;c1;c2;c3;c4;c5;c6;c7;c8;c9;c10;c11;c12;c13;c14;c15;c16;c17"
    ''' <summary>
    ''' A row of 18 fields matching Kopf. It has three numbers: business at 8, a home number with
    ''' +49 at 13 and mobile at 17.
    ''' </summary>
    Private Const Anna As String = "1;Dr.;;Anna;Berg;;anna@berg.example;;030 1234567;;Anna;Berg;;+49 89 555666;;;;0171 9876543"

    ''' <summary>
    ''' Queues the source for the file dialog and clicks the menu item. It checks that the last
    ''' message names the result file, then reads that file from the source's folder.
    ''' </summary>
    Private Shared Function Konvertiere(Eintrag As ToolStripMenuItem, Quelle As String, Ziel As String) As String
        Dateien.Enqueue(Quelle)
        Beantwortet(Sub() Eintrag.PerformClick())
        Assert.Contains(Path.GetFileName(Ziel), Meldungen.Last())
        Return File.ReadAllText(Path.Combine(Path.GetDirectoryName(Quelle), Ziel))
    End Function

    <Fact>
    Public Sub CSV_zu_MyPortal()
        Dim f As FrmMain = Start()
        Dim Text As String = Konvertiere(f.CVSToMyPortalToolStripMenuItem, Datei("liste.csv", Kopf, Anna), "cst_to_myportal.csv")
        ' The Replace calls bring both LF and CRLF endings to CRLF before comparing. Numbers
        ' starting with 0 lose only their spaces, while the +49 number keeps its +.
        Assert.Equal("Index; First name; Last name; Phone no. business ; Phone no. mobile; Phone no. home; E-mail address" & vbCrLf & "1;;Anna Berg;0301234567;01719876543;+4989555666;anna@berg.example" & vbCrLf, Text.Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf))
        ' Subitem 2 of the list shows the full name.
        Assert.Equal("Anna Berg", f.ListView1.Items(0).SubItems(2).Text)
    End Sub

    <Fact>
    Public Sub CSV_zu_Siemens_XML()
        Dim f As FrmMain = Start()
        Dim Text As String = Konvertiere(f.CSVToSiemensXMLToolStripMenuItem, Datei("liste.csv", Kopf, Anna), "csv_to_openscape_business.xml")
        Assert.Contains(">004989555666</Data>", Text)
        Assert.Contains(">Anna Berg (BT)</Data>", Text)
        Assert.EndsWith("</Workbook>", Text.Trim())
        ' One source row gives three list items, matching its three numbers.
        Assert.Equal(3, f.ListView1.Items.Count)
    End Sub

    <Fact>
    Public Sub CSV_zu_Siemens_XML_ohne_Kopfzeile()
        Dim f As FrmMain = Start()
        ' This menu item reads rows without a header: first name, last name, business, mobile,
        ' home.
        Dim Text As String = Konvertiere(f.CSVZuSiemensXMLToolStripMenuItem, Datei("liste.csv", "Anna;Berg;030 1234567;0171 9876543;+49 89 555666"), "csv_siemens.xml")
        ' The Replace turns the expected value into ">0301234567<", so a national number keeps its
        ' digits without spaces.
        Assert.Contains(">00301234567<".Replace("00301", "0301"), Text)
        Assert.Contains(">Anna Berg (MT)<", Text)
        Assert.Contains(">004989555666<", Text)
    End Sub

    <Fact>
    Public Sub CSV_zu_Google_Contacts()
        Dim f As FrmMain = Start()
        Dim Text As String = Konvertiere(f.KonvertiereCSVToGoogleContactsToolStripMenuItem, Datei("liste.csv", "Nachname;Vorname;Arbeit;Mobil", "Berg;Anna;030 1234567;0171 9876543"), "csv_to_google_contacts.csv")
        ' The output is comma-separated. The display name is last name before first name, the
        ' group field is "* myContacts", and the mobile and work numbers keep only their digits.
        Assert.Contains("Berg Anna,Anna,,Berg,,,,,,,,,,,,,,,,,,,,,,,,,* myContacts,* ,,Mobile,01719876543,Work,0301234567,Home,", Text)
    End Sub

    <Fact>
    Public Sub Adressbuch_zu_MyPortal()
        Dim f As FrmMain = Start()
        Dim Text As String = Konvertiere(f.ABExportToMyPortalToolStripMenuItem, Datei("liste.csv", Kopf, Anna), "ab_to_myportal.csv")
        ' Unlike the MyPortal conversion, the address-book variant formats the numbers the way the
        ' export does with formatting on.
        Assert.Contains("Dr.;Anna;Berg;Anna Berg;;;;;;;;anna@berg.example;;+49 (171) 9876543;;+49 (3012) 34567;;;;+49 (8955) 5666;;;;", Text)
    End Sub

    Private Const AuerswaldKopf As String = "Nr;Vorname;Nachname;Name;Firma;Typ1;Nummer1;Typ2;Nummer2;Typ3;Nummer3"
    ''' <summary>
    ''' Numbers come as type/number pairs from column 5 onward.
    ''' </summary>
    Private Const AuerswaldAnna As String = "1;Anna;Berg;Anna Berg;Berg & Co;Geschaeftlich;030 1234567;Mobil;0171 9876543;Geschaeftlich Fax;030 1234568"

    <Fact>
    Public Sub Auerswald_zu_Siemens_CSV()
        Dim f As FrmMain = Start()
        Dim Text As String = Konvertiere(f.CSVDateiKorrigierenFürSiemensToolStripMenuItem, Datei("auerswald.csv", AuerswaldKopf, AuerswaldAnna, "2;;;Firma Zentrale;;Sonstige;0800 123;Privat;+49 89 555666"), "auerswald_siemens.csv")
        ' Each number gets a line of its own with a 0 put before its digits, and +49 becomes 0049
        ' behind that 0. The name suffix follows the type: G, M, P, or none for Sonstige. The fax
        ' entry produces no line. The second row has no first or last name, so its Name column is
        ' used.
        Assert.Equal({"00301234567;Anna Berg G", "001719876543;Anna Berg M", "00800123;Firma Zentrale", "0004989555666;Firma Zentrale P"}, Text.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries))
        Assert.Equal("&Export", f.Button1.Text)
    End Sub

    <Fact>
    Public Sub Auerswald_zu_Siemens_XML()
        Dim f As FrmMain = Start()
        Dim Text As String = Konvertiere(f.AuerswaldCSVZuSiemensXMLToolStripMenuItem, Datei("auerswald.csv", AuerswaldKopf, AuerswaldAnna), "auerswald_siemens.xml")
        Assert.Contains("<Data ss:Type=""String"">2</Data>", Text)
        Assert.Contains(">001719876543<", Text)
        Assert.Contains(">Anna Berg M<", Text)
        Assert.EndsWith("</Workbook>", Text.Trim())
        Assert.False(mdlMain.Running)
    End Sub

    <Fact>
    Public Sub CSV_zu_Leib()
        Start()
        Dim Quelle As String = Datei("liste.csv", "Vorname;Nachname;Arbeit;Zentrale;Mobil;EMail", "Anna;Berg;030 1;030 2;+49 171 3;anna@berg.example")
        Dateien.Enqueue(Quelle)
        ' CSV_To_Leib is called directly with the target file name.
        Beantwortet(Sub() mdlExporter.CSV_To_Leib("leib.csv"))
        Dim Zeilen() As String = File.ReadAllLines(Path.Combine(Path.GetDirectoryName(Quelle), "leib.csv"))
        Assert.Equal(2, Zeilen.Length)
        ' Every field is quoted. "030 1" becomes "0301" and "+49 171 3" becomes "00491713".
        Assert.Equal("""1"",""0301"",""0302"","""",""00491713"","""",""Anna"",""Berg"","""",""0"",""0"","""","""",""anna@berg.example"","""",""""", Zeilen(1))
    End Sub

    <Fact>
    Public Sub Kurze_Zeile_bricht_mit_Meldung_ab()
        Dim f As FrmMain = Start()
        ' The too-short third row aborts the whole conversion with the cannot-open message.
        Dim Quelle As String = Datei("liste.csv", Kopf, Anna, "2;zu;kurz", Anna)
        Dateien.Enqueue(Quelle)
        Beantwortet(Sub() f.CVSToMyPortalToolStripMenuItem.PerformClick())
        Assert.Contains("kann nicht geöffnet werden", Meldungen.Last())
        Assert.False(mdlMain.Running)
        ' Running and the button text must be reset even after an aborted conversion.
        Assert.Equal("&Export", f.Button1.Text)
    End Sub

    <Fact>
    Public Sub Zeile_ohne_Trenner_beendet_das_Lesen_und_Testversion_endet_bei_19()
        Dim f As FrmMain = Start()
        Dim Zeilen As New List(Of String) From {"Nachname;Vorname;Arbeit;Mobil", "Berg;Anna;030 1;", "Ende", "Adler;Bernd;030 2;"}
        Dim Text As String = Konvertiere(f.KonvertiereCSVToGoogleContactsToolStripMenuItem, Datei("liste.csv", Zeilen.ToArray()), "csv_to_google_contacts.csv")
        Assert.Contains("Berg Anna", Text)
        ' The separator-less "Ende" line ends the reading, so the row after it is never converted.
        Assert.DoesNotContain("Adler", Text)

        Zeilen = Enumerable.Range(1, 25).Select(Function(i) "Name" & i & ";Vorname;030 " & i & ";").ToList()
        Zeilen.Insert(0, "Nachname;Vorname;Arbeit;Mobil")
        Text = Konvertiere(f.KonvertiereCSVToGoogleContactsToolStripMenuItem, Datei("liste.csv", Zeilen.ToArray()), "csv_to_google_contacts.csv")
        ' Of 25 rows, only 19 reach the file behind its header in the trial.
        Assert.Equal(1 + 19, Text.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Length)
    End Sub

    <Fact>
    Public Sub Unlesbare_Datei_und_abgebrochener_Dialog()
        Dim f As FrmMain = Start()
        ' A .csv name for the test process's memory: it exists, but reading it fails.
        Dim Unlesbar As String = Path.Combine(NeuerOrdner(), "unlesbar.csv")
        ' Creating the link needs the Unix "ln" tool.
        Process.Start("ln", "-s /proc/self/mem " & Unlesbar).WaitForExit()
        Dateien.Enqueue(Unlesbar)
        Beantwortet(Sub() f.CSVDateiKorrigierenFürSiemensToolStripMenuItem.PerformClick())
        Assert.Contains("kann nicht geöffnet werden", Meldungen.Last())
        Assert.False(mdlMain.Running)

        Meldungen.Clear()
        ' Dateien is now empty, so the file dialog gets "" and is closed. Nothing is converted and
        ' no message appears.
        Beantwortet(Sub() f.CVSToMyPortalToolStripMenuItem.PerformClick())
        Assert.Empty(Meldungen)
    End Sub

End Class
