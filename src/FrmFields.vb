''' <summary>
''' The field mapping of the CSV import: one combo box per Outlook field, in the order
''' Create_Contact reads them. Entry 0 is "Bitte wählen" (not imported); entry n is the file's
''' column n, so Create_Contact reads data(n - 1).
''' </summary>
Public Class FrmFields

    Private _Kopfzeile As String = ""

    ''' <summary>
    ''' The file's first line; its columns become the entries of every combo box.
    ''' </summary>
    Public Property Kopfzeile As String
        Get
            Return _Kopfzeile
        End Get
        Set(value As String)
            _Kopfzeile = If(value, "")
            Fill_Fields()
        End Set
    End Property

    ''' <summary>
    ''' Splits the first line as the import does: at the chosen separator where the line holds it,
    ''' else at ";" where present, else at ",".
    ''' </summary>
    Private Sub Fill_Fields()
        Dim Zeile As String = Replace(_Kopfzeile, Chr(34), "")
        Dim Delimiter As String = cmbDelimiter.Text
        Dim Spalten() As String
        If (InStr(Zeile, Delimiter) > 0) And (Delimiter <> "") Then
            Spalten = Split(Zeile, Delimiter)
        ElseIf InStr(Zeile, ";") > 0 Then
            Spalten = Split(Zeile, ";")
        Else
            Spalten = Split(Zeile, ",")
        End If

        For Each Feld As ComboBox In Me.Controls.OfType(Of ComboBox)().Where(Function(c) c IsNot cmbDelimiter)
            Feld.Items.Clear()
            Feld.Items.Add("Bitte wählen")
            Feld.Items.AddRange(Spalten)
            Feld.SelectedIndex = 0
        Next
    End Sub

    Private Sub cmbDelimiter_TextChanged(sender As Object, e As EventArgs) Handles cmbDelimiter.TextChanged
        Fill_Fields()
    End Sub

End Class
