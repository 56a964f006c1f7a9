''' <summary>
''' Edits the settings the exporters read: the name endings per phone field, the dialling
''' prefixes and the Vorwahl database. Saving writes them to the INI file under the names Lese_Einstellungen
''' reads and reads them back, so the next export uses them; Abbrechen changes nothing.
''' </summary>
Public Class frmSettings

    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtExtension1.Text = Extension1
        txtExtension2.Text = Extension2
        txtExtension3.Text = Extension3
        txtExtension4.Text = Extension4
        txtExtension5.Text = Extension5
        txtExtension6.Text = Extension6
        txtExtension7.Text = Extension7
        txtExtension8.Text = Extension8
        txtconCountrycode.Text = conCountrycode
        txtconAreaNr.Text = conAreaNr
        txtconLine.Text = conLine
        txtAmtskennziffer.Text = Amtskennziffer
        txtDatabaseName.Text = DatabaseName
        FrmMain.SetMyFormColors(Me, "")
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        For Each Feld As TextBox In Me.Controls.OfType(Of TextBox)()
            Write_INI(PKtName, CStr(Feld.Tag), Feld.Text)
        Next
        Lese_Einstellungen()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
