Imports OutlookKontakteExporter

Public Class ExportTests

    <Fact>
    Public Sub NFon()
        Dim f As FrmMain = Start()
        Kontakt("Anna", "Berg", Geschaeftlich:="030 1234567", Mobil:="0171 9876543")
        f.RadioButton1.Checked = True
        Beantwortet(Sub() f.Button1.PerformClick())
        Dim Zeilen() As String = File.ReadAllLines(Path.Combine(Exportordner, "nfon.csv"))
        Assert.Equal("displayName;destination;visibleFor;vpnTargetNumber;vpnProvider", Zeilen(0))
        Assert.Contains(Zeilen, Function(z) z = "Anna Berg (BT);+49 (3012) 34567;11,12,17;;")
    End Sub

End Class
