Imports OutlookKontakteExporter

''' <summary>
''' The VCard menu (one file per contact) and Extras > Export Outlook Kontakt Bilder.
''' </summary>
<Collection("Programm")>
Public Class VCardTests

    ''' <summary>
    ''' Builds the expected card path from the export folder, a per-version subfolder and the
    ''' contact's name, e.g. version 3 and "Anna Berg" give VCard3\Anna Berg.vcf.
    ''' </summary>
    Private Shared Function VCardDatei(Version As Integer, Name As String) As String
        Return Path.Combine(Exportordner, "VCard" & Version, Name & ".vcf")
    End Function

    Private Shared Function Bild() As String
        Return Datei("bild.jpg", "JPEG-Daten")
    End Function

    <Theory>
    <InlineData(2, "VERSION:2.1", "TEL;CELL:+49 (171) 9876543")>
    <InlineData(3, "VERSION:3.0", "TEL;TYPE=CELL:+49 (171) 9876543")>
    <InlineData(4, "VERSION:4.0", "EMAIL;TYPE=INTERNET:anna@berg.example")>
    Public Sub Jede_Version_schreibt_eine_Datei_je_Kontakt(Version As Integer, Kennung As String, Zeile As String)
        Dim f As FrmMain = Start()
        Kontakt("Anna", "Berg", Mobil:="0171 9876543", Firma:="Berg & Co", EMail:="anna@berg.example")
        Kontakt("Bernd", "Adler")
        ' Version minus 2 picks the submenu entry, so 2, 3 and 4 map to indexes 0, 1 and 2; the
        ' entries must stay in that order.
        Dim Eintrag As ToolStripMenuItem = CType(f.VCardToolStripMenuItem.DropDownItems(Version - 2), ToolStripMenuItem)
        Beantwortet(Sub() Eintrag.PerformClick())
        Dim Zeilen() As String = File.ReadAllLines(VCardDatei(Version, "Anna Berg"))
        ' The first five lines come in a fixed order: N holds family name, given name and three
        ' empty parts, while FN holds given name then family name.
        Assert.Equal({"BEGIN:VCARD", Kennung, "N:Berg;Anna;;;", "FN:Anna Berg", "ORG:Berg & Co"}, Zeilen.Take(5))
        ' The mobile number "0171 9876543" is expected as "+49 (171) 9876543", and only the TEL
        ' prefix differs between 2.1 and 3.0.
        Assert.Contains(Zeile, Zeilen)
        Assert.Equal("END:VCARD", Zeilen.Last())
        Assert.True(File.Exists(VCardDatei(Version, "Bernd Adler")))
        ' Both contacts, including the one without company or e-mail, get a list entry and a card.
        Assert.Equal(2, f.ListView1.Items.Count)
        Assert.Contains("Fertig, 2 Adressen", Meldungen.Last())
    End Sub

    <Fact>
    Public Sub Mit_und_ohne_Bilder()
        Dim f As FrmMain = Start()
        Dim Anna = Kontakt("Anna", "Berg")
        Anna.Attachments.Add(Bild())
        Anna.Save()

        ' "mit Bilder" is checked at the start, without a click.
        Assert.True(f.CheckBox3.Checked)
        Beantwortet(Sub() f.ExportiereVCardVersion3ToolStripMenuItem.PerformClick())
        Dim Text As String = File.ReadAllText(VCardDatei(3, "Anna Berg"))
        ' Bare LF becomes CRLF and the doubled CR is collapsed, so the check passes with either
        ' line ending; the Base64 data sits on a continuation line that starts with one space.
        Assert.Contains("PHOTO;TYPE=JPEG;ENCODING=BASE64:" & vbCrLf & " " & Convert.ToBase64String(File.ReadAllBytes(Bild())), Text.Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf))

        ' The picture beside the box toggles it.
        Klick(f.PictureBox2)
        Assert.False(f.CheckBox3.Checked)
        Beantwortet(Sub() f.ExportiereVCardVersion3ToolStripMenuItem.PerformClick())
        Assert.DoesNotContain("PHOTO", File.ReadAllText(VCardDatei(3, "Anna Berg")))
        ' With pictures off, no separate image file is written next to the card either.
        Assert.False(File.Exists(Path.Combine(Exportordner, "VCard3", "Anna Berg.jpg")))

        ' A type whose saved WithPicture is 0 clears the box, and the cards follow it.
        Klick(f.PictureBox2)
        mdlMain.Write_INI(mdlMain.PKtName, "WithPictureRadioButton2", "0")
        f.RadioButton2.Checked = True
        Assert.False(f.CheckBox3.Checked)
        Beantwortet(Sub() f.ExportiereVCardVersion3ToolStripMenuItem.PerformClick())
        Assert.DoesNotContain("PHOTO", File.ReadAllText(VCardDatei(3, "Anna Berg")))
    End Sub

    <Fact>
    Public Sub Ohne_Namen_keine_Datei_und_Testversion_endet_bei_20()
        Dim f As FrmMain = Start()
        Kontakt("", "")
        For i As Integer = 1 To 25
            Kontakt("Vorname" & i, "Nachname" & i)
        Next
        Beantwortet(Sub() f.ExportiereVCardVersion4ToolStripMenuItem.PerformClick())
        ' Twenty-six contacts exist, one without a name, yet exactly 20 files appear, so the
        ' test-version limit counts the cards written.
        Assert.Equal(20, Directory.GetFiles(Path.Combine(Exportordner, "VCard4")).Length)
        Assert.False(File.Exists(VCardDatei(4, "")))
    End Sub

    <Fact>
    Public Sub Kontaktbilder_unter_nummerierten_Namen()
        Dim f As FrmMain = Start()
        Dim Anna = Kontakt("Anna", "Berg")
        Anna.Attachments.Add(Bild())
        Anna.Attachments.Add(Datei("zweites.png", "PNG-Daten"))
        Anna.Save()
        Kontakt("Bernd", "Adler")
        Beantwortet(Sub() f.ExportBilderToolStripMenuItem.PerformClick())
        Dim Ordner As String = Path.Combine(Exportordner, "Bilder")
        ' Each attachment gets the contact name plus a running number starting at 1, and always
        ' the .jpg extension, even for the PNG.
        Assert.Equal({"Anna Berg-1.jpg", "Anna Berg-2.jpg"}, Directory.GetFiles(Ordner).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(d) d))
        Assert.Equal("PNG-Daten" & Environment.NewLine, File.ReadAllText(Path.Combine(Ordner, "Anna Berg-2.jpg")))
        ' The count is 1 although two files were written, so it counts contacts with pictures
        ' rather than files.
        Assert.Contains("Fertig, 1 Kontaktbilder", Meldungen.Last())
        ' After the run the button caption must be back to "&Export".
        Assert.Equal("&Export", f.Button1.Text)
    End Sub

    <Fact>
    Public Sub ResizeImage_verkleinert_und_behaelt_die_Quelle_bei_Fehlern()
        Dim Ordner As String = NeuerOrdner()
        Dim Quelle As String = Path.Combine(Ordner, "breit.png")
        Using b As New Drawing.Bitmap(2048, 1024)
            b.Save(Quelle, Drawing.Imaging.ImageFormat.Png)
        End Using
        Assert.True(mdlMain.ResizeImage(Quelle, Path.Combine(Ordner, "klein.jpg"), 1024))
        Using k As New Drawing.Bitmap(Path.Combine(Ordner, "klein.jpg"))
            ' The longer side is reduced to the limit and the aspect ratio is kept: 2048x1024 with
            ' limit 1024 gives 1024x512.
            Assert.Equal(New Drawing.Size(1024, 512), k.Size)
        End Using

        ' A target that cannot be written keeps the source, resized or copied.
        Dim Fehlt As String = Path.Combine(Ordner, "fehlt", "bild.jpg")
        ' The folder "fehlt" does not exist, so writing fails and the call returns False while the
        ' source stays in place.
        Assert.False(mdlMain.ResizeImage(Quelle, Fehlt, 1024, True))
        Assert.True(File.Exists(Quelle))
        Dim Kopiert As Boolean = True
        ' With a 4096 limit the image needs no shrinking, so this run takes the copy path, which
        ' fails on the same missing folder.
        Beantwortet(Sub() Kopiert = mdlMain.ResizeImage(Quelle, Fehlt, 4096, True))
        Assert.False(Kopiert)
        Assert.True(File.Exists(Quelle))
    End Sub

End Class
