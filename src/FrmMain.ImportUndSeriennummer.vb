' Imports CSV rows into an Outlook contact folder and, for the main form, saves its options, picks
' the input file and handles serial number entry. Four reader functions differ only in the text
' encoding they open the file with. Each reads line by line, strips quotes and splits the line
' into fields, then hands each data row to Create_Contact while updating the status label and
' progress bar and honouring the shared CancelRunning flag. Save_Defaults writes the form's
' options to the INI file, Select_CSV_Datei picks the input file, and the two menu handlers
' request or enter a serial number only while no import is Running.
Imports System.Text
Imports System.IO
Imports Microsoft.Office.Interop
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the file as ASCII and returns one more than the number of contacts created, or -1 when
    ''' any exception is raised. For example, three rows that Create_Contact accepts give 4, and an
    ''' empty file gives 1. The header flag and delimiter come from frm.
    ''' </summary>
    Private Function Read_File_ASCII(frm As FrmFields, olKontaktordner As Outlook.MAPIFolder, FilePath As String) As Integer

        Dim Zeile As String
        Dim Rec() As String

        Dim n As Integer = 1
        Dim nrecords As Integer
        Dim nFieldsCount As Integer

        ' A row is imported only when nrecords is above 0 before its increment. A start of 0
        ' therefore skips the header row, and a start of 1 skips none.
        If frm.CheckBox1.Checked Then
            nrecords = 0
        Else
            nrecords = 1
        End If

        ' The typed delimiter is used only when it occurs in the line; otherwise the line falls
        ' back to semicolon, then comma, so rows of one file may be split differently.
        Dim Delimiter As String = frm.cmbDelimiter.Text

        'ASCII Format
        Dim file As StreamReader = Nothing
        Try
            ' This StreamReader constructor still honours a byte order mark, so a file with a BOM
            ' is decoded by that encoding instead of ASCII.
            file = New StreamReader(FilePath, Encoding.ASCII)

            Do
                Button1.Select()

                Zeile = file.ReadLine
                ' End of file leaves the loop here, so the Loop Until test below never ends the
                ' loop by itself.
                If Zeile Is Nothing Then
                    Exit Do
                End If

                ' All double quotes are removed before splitting, so a quoted field is still cut
                ' at the delimiter. For example, "Meier, Hans";x becomes Meier, Hans;x, which
                ' gives Meier, Hans and x with ";" typed, but Meier and Hans;x with "," typed.
                Zeile = Replace$(Zeile, Chr(34), "", 1, -1)

                If (InStr(Zeile, Delimiter) > 0) And (Delimiter <> "") Then
                    Rec = Split(Zeile, Delimiter)
                ElseIf (InStr(Zeile, ";") > 0) Then
                    Rec = Split(Zeile, ";")
                Else
                    Rec = Split(Zeile, ",")
                End If

                ' UBound is the highest index, one less than the field count, so a line without
                ' any delimiter, including a blank line, gives 0.
                nFieldsCount = UBound(Rec)

                ' Such a line ends the whole import rather than being skipped, so rows after a
                ' blank line are never read.
                If nFieldsCount < 1 Then
                    Exit Do
                End If

                If nrecords > 0 Then

                    ' Only rows that Create_Contact reports as created advance n, so the status
                    ' label shows the running count of imported contacts, not of lines read.
                    If Create_Contact(olKontaktordner, Rec, FrmFields) Then
                        ToolStripStatusLabel1.Text = n
                        n += 1
                    End If

                End If

                ' The header row is counted too, so the progress update below runs once per line
                ' read.
                nrecords += 1
                ProgressBarValue()
                ' Cancellation is checked after each line; the file is still closed and the
                ' partial count returned.
                If CancelRunning Then
                    Exit Do
                End If

            Loop Until Zeile Is Nothing

            file.Close()

            Read_File_ASCII = n

        Catch ex As Exception
            ' Any failure, including one thrown by Create_Contact in the middle of the loop, lands
            ' here, is reported as an open failure and returns -1 instead of the count of rows
            ' already imported.
            Read_File_ASCII = -1
            If file IsNot Nothing Then file.Close()
            MsgBox("Fehler: Datei " & vbCrLf & FilePath & vbCrLf & " kann nicht geöffnet werden", MsgBoxStyle.OkOnly, PKtName)
        End Try

    End Function

    ''' <summary>
    ''' Same procedure as Read_File_ASCII but decoded with Encoding.Default, the system's ANSI code
    ''' page on .NET Framework. The parsing logic is duplicated, so a change to it must be made in
    ''' all four readers.
    ''' </summary>
    Private Function Read_File_Default(frm As FrmFields, olKontaktordner As Outlook.MAPIFolder, FilePath As String) As Integer

        Dim Zeile As String
        Dim Rec() As String

        Dim n As Integer = 1
        Dim nrecords As Integer
        Dim nFieldsCount As Integer

        If frm.CheckBox1.Checked Then
            nrecords = 0
        Else
            nrecords = 1
        End If

        Dim Delimiter As String = frm.cmbDelimiter.Text

        'ANSI Format
        Dim file As StreamReader = Nothing
        Try
            file = New StreamReader(FilePath, Encoding.Default)

            Do
                Button1.Select()

                Zeile = file.ReadLine
                If Zeile Is Nothing Then
                    Exit Do
                End If

                Zeile = Replace$(Zeile, Chr(34), "", 1, -1)

                ' InStr finds an empty delimiter at position 1, so the Delimiter <> "" test is
                ' what stops an empty combo box text from being chosen.
                If (InStr(Zeile, Delimiter) > 0) And (Delimiter <> "") Then
                    Rec = Split(Zeile, Delimiter)
                ElseIf (InStr(Zeile, ";") > 0) Then
                    Rec = Split(Zeile, ";")
                Else
                    Rec = Split(Zeile, ",")
                End If

                nFieldsCount = UBound(Rec)

                If nFieldsCount < 1 Then
                    Exit Do
                End If

                If nrecords > 0 Then

                    If Create_Contact(olKontaktordner, Rec, FrmFields) Then
                        ToolStripStatusLabel1.Text = n
                        n += 1
                    End If

                End If

                nrecords += 1
                ProgressBarValue()
                If CancelRunning Then
                    Exit Do
                End If

            Loop Until Zeile Is Nothing

            file.Close()

            Read_File_Default = n

        Catch ex As Exception
            Read_File_Default = -1
            If file IsNot Nothing Then file.Close()
            MsgBox("Fehler: Datei " & vbCrLf & FilePath & vbCrLf & " kann nicht geöffnet werden", MsgBoxStyle.OkOnly, PKtName)
        End Try

    End Function
    ''' <summary>
    ''' UTF-16 little-endian variant using Encoding.Unicode; otherwise identical to the other
    ''' readers.
    ''' </summary>
    Private Function Read_File_Unicode(frm As FrmFields, olKontaktordner As Outlook.MAPIFolder, FilePath As String) As Integer

        Dim Zeile As String
        Dim Rec() As String

        Dim n As Integer = 1
        Dim nrecords As Integer
        Dim nFieldsCount As Integer

        If frm.CheckBox1.Checked Then
            nrecords = 0
        Else
            nrecords = 1
        End If

        Dim Delimiter As String = frm.cmbDelimiter.Text

        'Unicode Format
        Dim file As StreamReader = Nothing
        Try
            file = New StreamReader(FilePath, Encoding.Unicode)

            Do
                Button1.Select()

                Zeile = file.ReadLine
                If Zeile Is Nothing Then
                    Exit Do
                End If

                Zeile = Replace$(Zeile, Chr(34), "", 1, -1)

                If (InStr(Zeile, Delimiter) > 0) And (Delimiter <> "") Then
                    Rec = Split(Zeile, Delimiter)
                ElseIf (InStr(Zeile, ";") > 0) Then
                    Rec = Split(Zeile, ";")
                Else
                    Rec = Split(Zeile, ",")
                End If

                nFieldsCount = UBound(Rec)

                If nFieldsCount < 1 Then
                    Exit Do
                End If

                ' With nrecords starting at 0 only the first line fails this test, since nrecords
                ' only grows.
                If nrecords > 0 Then

                    If Create_Contact(olKontaktordner, Rec, FrmFields) Then
                        ToolStripStatusLabel1.Text = n
                        n += 1
                    End If

                End If

                nrecords += 1
                ProgressBarValue()
                If CancelRunning Then
                    Exit Do
                End If

            Loop Until Zeile Is Nothing

            file.Close()

            Read_File_Unicode = n

        Catch ex As Exception
            Read_File_Unicode = -1
            If file IsNot Nothing Then file.Close()
            MsgBox("Fehler: Datei " & vbCrLf & FilePath & vbCrLf & " kann nicht geöffnet werden", MsgBoxStyle.OkOnly, PKtName)
        End Try

    End Function
    ''' <summary>
    ''' UTF-8 variant using Encoding.UTF8; a UTF-8 byte order mark at the start is consumed rather
    ''' than becoming part of the first field.
    ''' </summary>
    Private Function Read_File_UTF8(frm As FrmFields, olKontaktordner As Outlook.MAPIFolder, FilePath As String) As Integer

        Dim Zeile As String
        Dim Rec() As String

        Dim n As Integer = 1
        Dim nrecords As Integer
        Dim nFieldsCount As Integer

        If frm.CheckBox1.Checked Then
            nrecords = 0
        Else
            nrecords = 1
        End If

        Dim Delimiter As String = frm.cmbDelimiter.Text

        'UTF-8 Format
        Dim file As StreamReader = Nothing
        Try
            file = New StreamReader(FilePath, Encoding.UTF8)

            Do
                Button1.Select()

                Zeile = file.ReadLine
                If Zeile Is Nothing Then
                    Exit Do
                End If

                Zeile = Replace$(Zeile, Chr(34), "", 1, -1)

                If (InStr(Zeile, Delimiter) > 0) And (Delimiter <> "") Then
                    Rec = Split(Zeile, Delimiter)
                ElseIf (InStr(Zeile, ";") > 0) Then
                    Rec = Split(Zeile, ";")
                Else
                    Rec = Split(Zeile, ",")
                End If

                nFieldsCount = UBound(Rec)

                If nFieldsCount < 1 Then
                    Exit Do
                End If

                If nrecords > 0 Then

                    If Create_Contact(olKontaktordner, Rec, FrmFields) Then
                        ToolStripStatusLabel1.Text = n
                        n += 1
                    End If

                End If

                nrecords += 1
                ProgressBarValue()
                If CancelRunning Then
                    Exit Do
                End If


            Loop Until Zeile Is Nothing

            ' Reached on end of file or cancel; on the error path the reader is closed in the
            ' Catch instead, since there is no Finally.
            file.Close()

            Read_File_UTF8 = n

        Catch ex As Exception
            Read_File_UTF8 = -1
            If file IsNot Nothing Then file.Close()
            MsgBox("Fehler: Datei " & vbCrLf & FilePath & vbCrLf & " kann nicht geöffnet werden", MsgBoxStyle.OkOnly, PKtName)
        End Try

    End Function

    ''' <summary>
    ''' Strips every trailing comma, e.g. "a,b,," becomes "a,b". Once the string is empty, Mid$ with
    ''' start 0 throws, which the empty Catch swallows, so ",," and "" both come back as "".
    ''' </summary>
    Private Function RemoveLastKomma(ByVal MyValue As String) As String

        Dim _newstring As String = MyValue

        Try
            Do While Mid$(_newstring, Len(_newstring), 1) = ","

                If Mid$(_newstring, Len(_newstring), 1) = "," Then
                    _newstring = _newstring.Substring(0, _newstring.Length - 1)
                End If

            Loop

        Catch ex As Exception

        End Try

        Return _newstring

    End Function
    ''' <summary>
    ''' Writes the form's options to the INI section named PKtName. Every key except Typ and
    ''' OutlookSelect gets MyValue appended, so each type keeps its own set; Typ records which type
    ''' was saved last and OutlookSelect is shared by all types. Checkboxes are stored as "1" or
    ''' "0".
    ''' </summary>
    Public Sub Save_Defaults(MyValue As String)

        Write_INI(PKtName, "Typ", MyValue)
        Write_INI(PKtName, "Output" & MyValue, TextBox1.Text)
        Write_INI(PKtName, "Teilnehmer" & MyValue, TextBox2.Text)
        Write_INI(PKtName, "Namensformat" & MyValue, ComboBox1.SelectedIndex)
        Write_INI(PKtName, "OutputFormat" & MyValue, ComboBox2.SelectedIndex)
        Write_INI(PKtName, "Sortiert" & MyValue, ComboBox3.SelectedIndex)
        Write_INI(PKtName, "Folder" & MyValue, TextBox3.Text)

        If CheckBox1.Checked Then
            Write_INI(PKtName, "FormatiereNummer" & MyValue, "1")
        Else
            Write_INI(PKtName, "FormatiereNummer" & MyValue, "0")
        End If

        If CheckBox2.Checked Then
            Write_INI(PKtName, "OutlookSelect", "1")
        Else
            Write_INI(PKtName, "OutlookSelect", "0")
        End If
        If CheckBox3.Checked Then
            Write_INI(PKtName, "WithPicture" & MyValue, "1")
        Else
            Write_INI(PKtName, "WithPicture" & MyValue, "0")
        End If
        If CheckBox4.Checked Then
            Write_INI(PKtName, "AddZero" & MyValue, "1")
        Else
            Write_INI(PKtName, "AddZero" & MyValue, "0")
        End If

    End Sub
    ''' <summary>
    ''' Returns the chosen path, or "" when the dialog is cancelled or an existing file's extension
    ''' is not .csv; the extension is compared upper-cased, so .Csv passes.
    ''' </summary>
    Private Function Select_CSV_Datei() As String

        Select_CSV_Datei = ""
        Dim strFile As String

        OpenFileDialog1.Filter = "gültige Dateien (*.csv)|*.csv"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.FileName = ""

        OpenFileDialog1.ShowDialog()
        strFile = OpenFileDialog1.FileName

        If strFile <> "" Then

            ' A path that does not exist skips the extension check and is returned as is.
            If System.IO.File.Exists(strFile) Then

                Dim EX As String = UCase$(Get_FileExtension(strFile))

                ' Only ".CSV" falls through to the assignment below; every other extension exits
                ' with the "" set at the start.
                Select Case EX
                    Case ".CSV"
                    Case ".XLS"
                        Exit Function
                    Case ".XLSX"
                        Exit Function
                    Case Else
                        Exit Function
                End Select

            End If

            Select_CSV_Datei = strFile

        End If

    End Function

    ''' <summary>
    ''' Opens the request form only when no import is Running; DoEvents first lets pending window
    ''' messages be processed.
    ''' </summary>
    Private Sub SeriennummerAnfordernToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeriennummerAnfordernToolStripMenuItem.Click

        If Running = False Then
            Application.DoEvents()

            FrmSerienNummerAnfordern.StartMyForm(secretPhase)

        End If

    End Sub

    Private Sub SeriennummerEingebenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeriennummerEingebenToolStripMenuItem.Click

        If Running Then
            Exit Sub
        End If

        ' InputBox returns "" when cancelled, and that empty text is still passed to the
        ' validator.
        Dim Serial_Nummer As String = InputBox("", PKtName)

        Dim validator As New SKGL.Validate With
        {
            .secretPhase = secretPhase,
            .Key = Serial_Nummer
        }

        ' On a valid key the key is saved to the registry, trial mode ends and both serial number
        ' menu items are disabled, so a key cannot be entered again in this session.
        If validator.IsValid = True Then

            '.. write string value
            Call CreateRegistryString("ProductKey", Serial_Nummer)

            Trial = False
            Me.Text = PKtName

            MsgBox("Vielen Dank für Ihren Kauf", MsgBoxStyle.Information, PKtName)
            ToolStripStatusLabel2.Text = Serial_Nummer

            SeriennummerAnfordernToolStripMenuItem.Enabled = False
            SeriennummerEingebenToolStripMenuItem.Enabled = False

        Else
            MsgBox("Das ist kein gültiger Produktkey", MsgBoxStyle.Information, PKtName)
        End If

    End Sub


    Private Sub StatusStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles StatusStrip1.ItemClicked

    End Sub
End Class
