''' <summary>
''' The order form for a serial number: it shows the program, its price and this machine's
''' request code, and sends the order by mail.
''' </summary>
Public Class FrmSerienNummerAnfordern

    ''' <summary>
    ''' Shows the form. The request code is the drive's serial number, else the first disk's.
    ''' </summary>
    Public Sub StartMyForm(ByVal MySecretPhase As String)
        HDDSerial = GetDriveSerialNumber(Application.StartupPath)
        If HDDSerial = "" Then HDDSerial = GetHDDSerial(0)

        lblProgramm.Text = PKtName
        lblPreis.Text = "Preis: " & ProgrammPreis
        txtCode.Text = HDDSerial
        FrmMain.SetMyFormColors(Me, "")
        Me.ShowDialog()
    End Sub

    Private Sub btnBestellen_Click(sender As Object, e As EventArgs) Handles btnBestellen.Click
        Dim Bodytext As String = "Hallo, ich möchte das Programm " & PKtName & " zum Preis von " & ProgrammPreis & " erwerben."
        Bodytext &= vbNewLine & "Mein persönlicher Anforderungscode lautet: " & txtCode.Text
        SendOutlookMail("Bestellung " & PKtName, Bodytext, txtCode.Text)
        Me.Close()
    End Sub

End Class
