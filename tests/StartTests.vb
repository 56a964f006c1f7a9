Imports OutlookKontakteExporter

''' <summary>
''' The program's start, the colour switch, the INI file and the path helpers.
''' </summary>
<Collection("Programm")>
Public Class StartTests

    <Fact>
    Public Sub Start_baut_das_Hauptfenster()
        ' Start leaves the defaults: trial mode, the first type selected and the " (MT)" mobile
        ' extension.
        Dim f As FrmMain = Start()
        Assert.Contains("Vorname Nachname", f.ComboBox1.Items.Cast(Of String)())
        Assert.Equal({"UTF-8", "Unicode", "ASCII", "ANSI"}, f.ComboBox2.Items.Cast(Of String)())
        Assert.Equal({"Vorname", "Nachname"}, f.ComboBox3.Items.Cast(Of String)())
        Assert.True(mdlMain.Trial)
        Assert.Contains("Testversion", f.Text)
        Assert.True(f.RadioButton1.Checked)
        Assert.NotNull(f.PictureBox1.Image)
        Assert.Equal(" (MT)", mdlMain.Extension6)
    End Sub

    <Fact>
    Public Sub Hell_und_Dunkel()
        Dim f As FrmMain = Start()
        ' Dark mode sets the fixed dark colours, swaps the menu checks and stores ColorMode "1" in
        ' section Settings.
        f.DunkelToolStripMenuItem.PerformClick()
        Assert.Equal(Drawing.Color.FromArgb(45, 45, 48).ToArgb(), f.BackColor.ToArgb())
        Assert.Equal(Drawing.Color.FromArgb(30, 30, 30).ToArgb(), f.TextBox1.BackColor.ToArgb())
        Assert.True(f.DunkelToolStripMenuItem.Checked)
        Assert.False(f.HellToolStripMenuItem.Checked)
        Assert.Equal("1", mdlMain.Get_InI("Settings", "ColorMode", ""))

        f.HellToolStripMenuItem.PerformClick()
        ' Light mode goes back to the system control colour and stores ColorMode "0".
        Assert.Equal(Drawing.SystemColors.Control.ToArgb(), f.BackColor.ToArgb())
        Assert.True(f.HellToolStripMenuItem.Checked)
        Assert.Equal("0", mdlMain.Get_InI("Settings", "ColorMode", ""))
    End Sub

    <Fact>
    Public Sub INIDatei_liest_was_sie_schrieb()
        Dim Ini As New INIDatei With {.Pfad = Path.Combine(NeuerOrdner(), "test.ini")}
        ' A missing key returns the default given in the call.
        Assert.Equal("fehlt", Ini.WertLesen("A", "x", "fehlt", 1024))
        Ini.WertSchreiben("A", "x", "1")
        Ini.WertSchreiben("B", "x", " zwei ")
        Ini.WertSchreiben("A", "y", "3")
        ' Section and key names match without regard to case. Writing "a"/"X" overwrote A/x and
        ' left the key spelled "X" under the existing "[A]".
        Ini.WertSchreiben("a", "X", "4")
        Assert.Equal("4", Ini.WertLesen("A", "x", "", 1024))
        Assert.Equal(" zwei ", Ini.WertLesen("B", "x", "", 1024))
        Assert.Equal("3", Ini.WertLesen("A", "y", "", 1024))
        ' The size counts one character for a terminator, so 3 yields only the first two
        ' characters of " zwei ".
        Assert.Equal(" z", Ini.WertLesen("B", "x", "", 3))
        Assert.Equal({"[A]", "X=4", "y=3", "[B]", "x= zwei "}, File.ReadAllLines(Ini.Pfad))
    End Sub

    ''' <summary>A database field as Fill writes it: its type code, value and size.</summary>
    Public Class Feld
        Public Property Type As Integer
        Public Property Value As Object
        Public Property DefinedSize As Integer = 50
    End Class

    <Fact>
    Public Sub Fill_schreibt_Datum_und_Null()
        Dim Datum As New Feld With {.Type = 7}
        ' With type code 7 a date is written as dd.MM.yyyy, both returned and stored in Value.
        Assert.Equal("03.04.1980", mdlDatabase.Fill(Datum, #4/3/1980#))
        Assert.Equal("03.04.1980", Datum.Value)
        Dim Leer As New Feld With {.Type = 7}
        mdlDatabase.Fill(Leer, "kein Datum")
        ' A value that cannot be read as a date stores DBNull.
        Assert.Equal(DBNull.Value, Leer.Value)
    End Sub

    <Fact>
    Public Sub Dateipfade_mit_beiden_Trennern()
        ' Both "/" and "\" count as separators. A name with neither gives an empty path.
        Assert.Equal("/home/anna/", mdlMain.ExtractFilePath("/home/anna/liste.csv"))
        Assert.Equal("liste.csv", mdlMain.ExtractFileName("/home/anna/liste.csv"))
        Assert.Equal("C:\daten\", mdlMain.ExtractFilePath("C:\daten\liste.csv"))
        Assert.Equal("liste.csv", mdlMain.ExtractFileName("C:\daten\liste.csv"))
        Assert.Equal("", mdlMain.ExtractFilePath("liste.csv"))
    End Sub

End Class
