' Converts a contact CSV picked in the main form's open-file dialog into one of three phone-list
' formats. The output goes next to the input file under the name passed in DateiOut, and each
' converter returns a row count, 0 when nothing ran, or -1 after a failure. The three CSV_To_
' functions open the same way: they return while the shared Running flag is set, accept only a
' .csv pick, delete any earlier output and then stream the source line by line.
' CSV_To_MyPortalSmart and CSV_To_OpenScape also drive Running and CancelRunning during the loop,
' fill frmMain.ListView1 as they write and reset the flags and button caption at the end. The
' remaining helpers clean phone-number strings, and FoundVorwahl asks an OLE DB table how many
' leading digits of a number begin a stored code.
Imports System.Data.OleDb
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic.FileIO

Partial Module mdlExporter
    ''' <summary>
    ''' Reads a semicolon-separated file with columns first name, last name, business, second
    ''' business, mobile and e-mail, and writes a comma-separated file with the 16 quoted customer_
    ''' columns of the header below. Only rows with at least one of the three numbers are written.
    ''' This converter checks Running but never sets it.
    ''' </summary>
    Public Function CSV_To_Leib(DateiOut As String) As Long
        Dim tmp_phone_business As String
        Dim tmp_phone_business2 As String
        Dim tmp_phone_private As String
        Dim tmp_phone_mobile As String
        Dim tmp_title As String
        ' Next customer_id to write. It rises only for written rows, so the status label always
        ' shows one more than the rows exported.
        Dim tmp_customer_id As Integer = 1

        Dim tmp_Zeilennummer As Integer

        Dim tmp_firstname As String
        Dim tmp_lastname As String
        Dim tmp_email As String
        Dim tmp_company As String

        Dim tmp_Changed As Boolean

        Dim tmp_ZeileOut As String
        Dim ImportDatei As String
        Dim tmp_myCsvFileWriter As StreamWriter

        CSV_To_Leib = 0
        If Running = True Then Exit Function

        frmMain.OpenFileDialog1.Filter = "gültige Dateien (*.csv)|*.csv"
        frmMain.OpenFileDialog1.FilterIndex = 1
        frmMain.OpenFileDialog1.FileName = ""
        frmMain.OpenFileDialog1.ShowDialog()
        ImportDatei = frmMain.OpenFileDialog1.FileName
        ' A cancelled dialog leaves FileName empty, so the function returns 0.
        If ImportDatei = "" Then Exit Function

        ' Only a .csv extension falls through, and every other extension returns 0. A path that
        ' does not exist skips this check and fails later when the parser opens it, which ends in
        ' the -1 branch.
        If File.Exists(ImportDatei) Then
            Select Case UCase(Get_FileExtension(ImportDatei))
                Case Is = ".CSV"
                Case Is = ".XLS", Is = ".XLSX"
                    Exit Function
                Case Else
                    Exit Function
            End Select
        End If
        ' The status label is reset to 0, and DoEvents lets the form repaint before the work
        ' starts.
        frmMain.ToolStripStatusLabel1.Text = 0
        System.Windows.Forms.Application.DoEvents()

        ' The folder under My Documents is created, but the output path below is built from the
        ' input file's folder.
        tmp_Changed = Create_Folder(AddBackslash(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "\"c) & "OutlookExporter")

        ' DateiOut arrives as a bare file name and is placed in the folder of the chosen input
        ' file.
        DateiOut = AddBackslash(ExtractFilePath(ImportDatei), "\"c) & DateiOut
        ' An earlier output is deleted first. If the delete reports failure, the function returns
        ' 0 and writes nothing.
        If File_Exist(DateiOut) = True Then
            tmp_Changed = File_Delete(DateiOut)
        Else
            tmp_Changed = True
        End If

        If tmp_Changed = False Then
            Exit Function
        End If
        tmp_Zeilennummer = 1
        ' Append mode has no effect on old content here because the file was just removed.
        ' Encoding.UTF8 makes StreamWriter write a byte-order mark first.
        tmp_myCsvFileWriter = New StreamWriter(DateiOut, True, Encoding.UTF8)

        tmp_ZeileOut = "customer_id,customer_business,customer_business2,customer_home,customer_mobile,customer_title," & "customer_firstname,customer_surname,customer_company,customer_external_id,customer_external_source," & "customer_xmppid,customer_fax,customer_email,customer_city,customer_street_address"
        tmp_myCsvFileWriter.WriteLine(tmp_ZeileOut)


        Try
            ' The source is decoded with Encoding.Default. TextFieldParser honours quoted fields,
            ' so a semicolon inside quotes stays in its field.
            Using parser As New TextFieldParser(ImportDatei, Encoding.Default)
                parser.TextFieldType = FieldType.Delimited
                parser.SetDelimiters(";")
                Dim currentRow As String()

                'Loop through all fields in the file. 
                'If any lines are corrupt, report an error and continue parsing. 
                While Not parser.EndOfData
                    Try
                        currentRow = parser.ReadFields()

                        ' Columns 2, 3 and 4 hold business, second business and mobile. A row with
                        ' fewer than six fields throws an index error here or at column 5. The
                        ' inner Catch does not take that error, so the outer handler ends the
                        ' whole run with -1.
                        tmp_phone_business = Trim(OnlyNumbers(currentRow(2)))
                        tmp_phone_business2 = Trim(OnlyNumbers(currentRow(3)))
                        tmp_phone_mobile = Trim(OnlyNumbers(currentRow(4)))
                        tmp_phone_private = ""

                        ' Any + still present after OnlyNumbers becomes the 00 international
                        ' prefix.
                        tmp_phone_business = Replace(tmp_phone_business, "+", "00")
                        tmp_phone_business2 = Replace(tmp_phone_business2, "+", "00")
                        tmp_phone_mobile = Replace(tmp_phone_mobile, "+", "00")
                        tmp_phone_private = Replace(tmp_phone_private, "+", "00")

                        tmp_title = ""

                        ' Commas are removed from the first name and replaced by spaces in the
                        ' last name before the names go into the comma-separated output.
                        tmp_firstname = Replace(currentRow(0), ",", "")
                        tmp_lastname = Replace(currentRow(1), ",", " ")
                        tmp_company = ""
                        tmp_email = currentRow(5)

                        ' A contact is written only when mobile, business or second business is
                        ' non-empty.
                        If tmp_phone_mobile <> "" Or tmp_phone_business <> "" Or tmp_phone_business2 <> "" Then
                            ' Values follow the header order, each wrapped in double quotes. Home
                            ' stays empty, external_id and external_source are fixed to 0, and the
                            ' always-empty private number lands under customer_fax.
                            tmp_ZeileOut = """" & tmp_customer_id & ""","
                            tmp_ZeileOut = tmp_ZeileOut & """" & tmp_phone_business & ""","
                            tmp_ZeileOut = tmp_ZeileOut & """" & tmp_phone_business2 & ""","
                            tmp_ZeileOut &= """"","
                            tmp_ZeileOut = tmp_ZeileOut & """" & tmp_phone_mobile & ""","
                            tmp_ZeileOut = tmp_ZeileOut & """" & tmp_title & ""","
                            tmp_ZeileOut = tmp_ZeileOut & """" & tmp_firstname & ""","
                            tmp_ZeileOut = tmp_ZeileOut & """" & tmp_lastname & ""","
                            tmp_ZeileOut = tmp_ZeileOut & """" & tmp_company & ""","
                            tmp_ZeileOut &= """0"","
                            tmp_ZeileOut &= """0"","
                            tmp_ZeileOut &= """"","
                            tmp_ZeileOut = tmp_ZeileOut & """" & tmp_phone_private & ""","
                            tmp_ZeileOut = tmp_ZeileOut & """" & tmp_email & ""","
                            tmp_ZeileOut &= """"","
                            tmp_ZeileOut &= """"""
                            tmp_myCsvFileWriter.WriteLine(tmp_ZeileOut)
                            tmp_customer_id = tmp_customer_id + 1
                        End If
                        frmMain.ToolStripStatusLabel1.Text = tmp_customer_id
                        tmp_Zeilennummer = tmp_Zeilennummer + 1
                    Catch tmp_ex As MalformedLineException
                        ' A malformed line is reported and skipped. Neither tmp_Zeilennummer nor
                        ' customer_id advances for it.
                        MsgBox("Line " & tmp_ex.Message & "is not valid and will be skipped.")
                    End Try
                End While
            End Using
        Catch tmp_Ex As Exception
            ' Closing releases the partial output file.
            CSV_To_Leib = -1
            ' The function returns -1 without the export message, and whatever was written so far
            ' stays on disk.
            tmp_myCsvFileWriter.Close()
            MsgBox("Fehler: Datei " & vbCrLf & ImportDatei & vbCrLf & " kann nicht geöffnet werden", vbOKOnly, PKtName)
            Exit Function
        End Try

        tmp_myCsvFileWriter.Close()

        ' tmp_Zeilennummer starts at 1 and rises for every row read without a malformed-line error,
        ' including the header and rows without numbers. A header plus 10 rows returns 12.
        CSV_To_Leib = tmp_Zeilennummer

        MsgBox("Daten in " & vbCrLf & DateiOut & vbCrLf & " exportiert", vbOKOnly, PKtName)

    End Function

    ''' <summary>
    ''' Reads an export with a header line and at least 18 columns and writes a semicolon-separated
    ''' list with a running index. Columns 3 and 4 hold first and last name, 6 the e-mail, 8 the
    ''' business number, 13 the private number and 17 the mobile number.
    ''' </summary>
    Public Function CSV_To_MyPortalSmart(DateiOut As String, OutputFormat As String) As Long
        Dim Changed As Boolean = False
        Dim tmp_dateinummer As Integer = 1
        Dim tmp_Dateiname As String = ""
        Dim tmpstr_Ordner As String
        Dim Felder As String()
        Dim tmpstr_myline As String
        Dim tmp_myStreamWriter As StreamWriter

        CSV_To_MyPortalSmart = 0
        If Running = True Then Exit Function

        frmMain.OpenFileDialog1.Filter = "gültige Dateien (*.csv)|*.csv"
        frmMain.OpenFileDialog1.FilterIndex = 1
        frmMain.OpenFileDialog1.FileName = ""
        frmMain.OpenFileDialog1.ShowDialog()
        tmp_Dateiname = frmMain.OpenFileDialog1.FileName
        If tmp_Dateiname = "" Then Exit Function

        If File.Exists(tmp_Dateiname) Then
            Select Case UCase(Get_FileExtension(tmp_Dateiname))
                Case Is = ".CSV"
                Case Is = ".XLS", Is = ".XLSX"
                    Exit Function
                Case Else
                    Exit Function
            End Select
        End If
        frmMain.ToolStripStatusLabel1.Text = 0
        System.Windows.Forms.Application.DoEvents()

        tmpstr_Ordner = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Changed = Create_Folder(AddBackslash(tmpstr_Ordner, "\"c) & "OutlookExporter")
        If Changed = True Then
            tmpstr_Ordner = AddBackslash(tmpstr_Ordner, "\"c) & "OutlookExporter"
        End If
        tmpstr_Ordner = ExtractFilePath(tmp_Dateiname)

        DateiOut = AddBackslash(tmpstr_Ordner, "\"c) & DateiOut
        If File_Exist(DateiOut) = True Then
            Changed = File_Delete(DateiOut)
        Else
            Changed = True
        End If

        If Changed = False Then
            Exit Function
        End If
        frmMain.ListviewHeaders(101)

        ' Encoding.Default is used for both reading and writing here, unlike the UTF-8 output of
        ' the other two converters.
        tmp_myStreamWriter = New StreamWriter(DateiOut, True, Encoding.Default)
        tmpstr_myline = "Index; First name; Last name; Phone no. business ; Phone no. mobile; Phone no. home; E-mail address"
        tmp_myStreamWriter.WriteLine(tmpstr_myline)

        Dim tmpstr_Dataset As String = ""
        Dim tmp_Linecounter As Integer = 1
        Dim tmp_Datasetcounter As Integer = 0
        Dim tmpstr_Telefonnummer_geschäftlich As String = ""
        Dim tmpstr_Telefonnummer_privat As String = ""
        Dim tmpstr_Telefonnummer_mobil As String = ""

        Dim tmpstr_SourceSeperator As String
        Dim tmp_item As ListViewItem

        ' Running blocks a second export while this loop runs. CancelRunning is checked once per
        ' line and ends the loop early. Both flags are reset after the Try on the success path and
        ' on the failure path.
        frmMain.Button1.Text = "Stop"
        Running = True
        CancelRunning = False
        tmpstr_SourceSeperator = ";"

        Dim sr As StreamReader = Nothing
        Try
            sr = New StreamReader(tmp_Dateiname, Encoding.Default)
            Do
                frmMain.Button1.Select()
                tmpstr_Dataset = sr.ReadLine()
                If tmpstr_Dataset Is Nothing Then
                    Exit Do
                End If
                ' All double quotes are removed before splitting, so a quoted field that contains
                ' the separator is split apart.
                tmpstr_Dataset = Replace(tmpstr_Dataset, Chr(34), "")
                ' The separator is always ';'. A line with a semicolon is split on it, and any
                ' other line falls back to commas.
                If InStr(tmpstr_Dataset, tmpstr_SourceSeperator) > 0 And tmpstr_SourceSeperator <> "" Then
                    Felder = Split(tmpstr_Dataset, tmpstr_SourceSeperator)
                Else
                    If InStr(tmpstr_Dataset, ";") > 0 Then
                        Felder = Split(tmpstr_Dataset, ";")
                    Else
                        Felder = Split(tmpstr_Dataset, ",")
                    End If
                End If

                ' A line that yields a single field ends reading. VB Split returns one empty
                ' element for a blank line, so the first blank line stops the export.
                If UBound(Felder) <= 0 Then
                    Exit Do
                Else
                    ' tmp_Datasetcounter is 0 only for the first split line, and that line is
                    ' skipped as the header.
                    If tmp_Datasetcounter > 0 Then ' Erste Zeile enthält den Header
                        tmpstr_myline = ""
                        ' A data line with fewer than 18 fields throws an index error here, which
                        ' goes to the outer Catch and returns -1.
                        tmpstr_Telefonnummer_geschäftlich = Trim(OnlyNumbers(Felder(8)))
                        tmpstr_Telefonnummer_privat = Trim(OnlyNumbers(Felder(13)))
                        tmpstr_Telefonnummer_mobil = Trim(OnlyNumbers(Felder(17)))
                        If tmpstr_Telefonnummer_geschäftlich <> "" Or tmpstr_Telefonnummer_privat <> "" Or tmpstr_Telefonnummer_mobil <> "" Then
                            ' For example, a contact A B with business number 030123 and no other
                            ' numbers or e-mail gives 1;;A B;030123;;;. The first-name column
                            ' stays empty, and the joined name, passed through MyLeft with 16,
                            ' fills the last-name column.
                            tmpstr_myline = tmpstr_myline & tmp_dateinummer
                            tmpstr_myline = tmpstr_myline & ";"
                            tmpstr_myline = tmpstr_myline & ";" & MyLeft(Trim(Felder(3) & " " & Felder(4)), 16)
                            tmpstr_myline = tmpstr_myline & ";" & tmpstr_Telefonnummer_geschäftlich
                            tmpstr_myline = tmpstr_myline & ";" & tmpstr_Telefonnummer_mobil
                            tmpstr_myline = tmpstr_myline & ";" & tmpstr_Telefonnummer_privat
                            tmpstr_myline = tmpstr_myline & ";" & Trim(Felder(6))

                            tmp_myStreamWriter.WriteLine(tmpstr_myline)

                            ' The list shows private before mobile, the reverse of the order in
                            ' the file.
                            tmp_item = frmMain.ListView1.Items.Add(tmp_Linecounter)
                            tmp_item.SubItems.Add(tmp_dateinummer)
                            tmp_item.SubItems.Add(MyLeft(Trim(Felder(3) & " " & Felder(4)), 16))
                            tmp_item.SubItems.Add(tmpstr_Telefonnummer_geschäftlich)
                            tmp_item.SubItems.Add(tmpstr_Telefonnummer_privat)
                            tmp_item.SubItems.Add(tmpstr_Telefonnummer_mobil)
                            tmp_item.SubItems.Add(Trim(Felder(6)))

                            ' tmp_dateinummer and tmp_Linecounter both start at 1 and rise
                            ' together only for written rows, so they stay equal.
                            tmp_dateinummer = tmp_dateinummer + 1
                            frmMain.ToolStripStatusLabel1.Text = tmp_Linecounter
                            tmp_Linecounter += 1
                        End If
                    End If
                    tmp_Datasetcounter += 1
                    ' In trial mode the loop stops when tmp_Linecounter reaches 20, which happens
                    ' after 19 written rows.
                    If Trial Then
                        If tmp_Linecounter >= 20 Then
                            Exit Do
                        End If
                    End If
                    Call ProgressBarValue()

                    If CancelRunning = True Then
                        Exit Do
                    End If
                End If
            Loop While Not tmpstr_Dataset Is Nothing
            sr.Close()
            tmp_myStreamWriter.Close()
            ' The result is written rows plus one, so 10 written rows give 11.
            CSV_To_MyPortalSmart = tmp_Linecounter
            MsgBox("Daten in " & vbCrLf & DateiOut & vbCrLf & " exportiert", vbOKOnly, PKtName)
        Catch tmp_Ex As Exception
            ' On any error the output is closed as written so far and -1 is returned.
            CSV_To_MyPortalSmart = -1
            If sr IsNot Nothing Then sr.Close()
            tmp_myStreamWriter.Close()
            MsgBox("Fehler: Datei " & vbCrLf & tmp_Dateiname & vbCrLf & " kann nicht geöffnet werden", vbOKOnly, PKtName)
        End Try
        frmMain.Button1.Text = "&Export"
        Running = False
        CancelRunning = False
    End Function
    ''' <summary>
    ''' Reads the same column layout as CSV_To_MyPortalSmart but writes one phone-book entry per
    ''' number through Openscape_Header, Openscape_Line and Openscape_Footer. One contact can
    ''' therefore produce up to three entries.
    ''' </summary>
    Public Function CSV_To_OpenScape(DateiOut As String, OutputFormat As String) As Long
        Dim Changed As Boolean = False
        Dim tmp_dateinummer As Integer = 1
        Dim tmp_Dateiname As String = ""
        Dim tmp_Name As String = ""
        Dim tmp_Telefonname As String = ""
        Dim tmp_Count As Integer = 0
        Dim tmpstr_Ordner As String
        Dim Felder As String()

        CSV_To_OpenScape = 0
        If Running = True Then Exit Function

        frmMain.OpenFileDialog1.Filter = "gültige Dateien (*.csv)|*.csv"
        frmMain.OpenFileDialog1.FilterIndex = 1
        frmMain.OpenFileDialog1.FileName = ""
        frmMain.OpenFileDialog1.ShowDialog()
        tmp_Dateiname = frmMain.OpenFileDialog1.FileName
        If tmp_Dateiname = "" Then Exit Function

        If File.Exists(tmp_Dateiname) Then
            Select Case UCase(Get_FileExtension(tmp_Dateiname))
                Case Is = ".CSV"
                Case Is = ".XLS", Is = ".XLSX"
                    Exit Function
                Case Else
                    Exit Function
            End Select
        End If
        frmMain.ListviewHeaders(100)
        frmMain.ToolStripStatusLabel1.Text = 0
        System.Windows.Forms.Application.DoEvents()

        tmpstr_Ordner = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Changed = Create_Folder(AddBackslash(tmpstr_Ordner, "\"c) & "OutlookExporter")
        If Changed = True Then
            tmpstr_Ordner = AddBackslash(tmpstr_Ordner, "\"c) & "OutlookExporter"
        End If
        tmpstr_Ordner = ExtractFilePath(tmp_Dateiname)

        DateiOut = AddBackslash(tmpstr_Ordner, "\"c) & DateiOut
        If File_Exist(DateiOut) = True Then
            Changed = File_Delete(DateiOut)
        Else
            Changed = True
        End If

        If Changed = False Then
            Exit Function
        End If

        Dim tmpstr_Dataset As String = ""
        Dim tmp_Linecounter As Integer = 1
        Dim tmp_Datasetcounter As Integer = 0

        Dim tmpstr_SourceSeperator As String = ""
        Dim tmpstr_Telefonnummer_geschäftlich As String = ""
        Dim tmpstr_Telefonnummer_privat As String = ""
        Dim tmpstr_Telefonnummer_mobil As String = ""

        Dim tmp_item As ListViewItem
        Dim tmp_myStreamWriter As StreamWriter

        ' The UTF-8 output is opened before the Try, and the header is written before any source
        ' line is read.
        tmp_myStreamWriter = New StreamWriter(DateiOut, True, Encoding.UTF8)

        Openscape_Header(tmp_myStreamWriter)

        frmMain.Button1.Text = "Stop"
        Running = True
        CancelRunning = False
        tmpstr_SourceSeperator = ";"

        Dim sr As StreamReader = Nothing
        Try
            sr = New StreamReader(tmp_Dateiname, Encoding.Default)
            Do
                frmMain.Button1.Select()
                tmpstr_Dataset = sr.ReadLine()
                If tmpstr_Dataset Is Nothing Then
                    Exit Do
                End If
                tmpstr_Dataset = Replace(tmpstr_Dataset, Chr(34), "")
                If InStr(tmpstr_Dataset, tmpstr_SourceSeperator) > 0 And tmpstr_SourceSeperator <> "" Then
                    Felder = Split(tmpstr_Dataset, tmpstr_SourceSeperator)
                Else
                    If InStr(tmpstr_Dataset, ";") > 0 Then
                        Felder = Split(tmpstr_Dataset, ";")
                    Else
                        Felder = Split(tmpstr_Dataset, ",")
                    End If
                End If

                If UBound(Felder) <= 0 Then
                    Exit Do
                Else
                    If tmp_Datasetcounter > 0 Then ' Erste Zeile enthält den Header
                        tmpstr_Telefonnummer_geschäftlich = Trim(OnlyNumbers(Felder(8)))
                        tmpstr_Telefonnummer_privat = Trim(OnlyNumbers(Felder(13)))
                        tmpstr_Telefonnummer_mobil = Trim(OnlyNumbers(Felder(17)))

                        tmpstr_Telefonnummer_geschäftlich = Replace(tmpstr_Telefonnummer_geschäftlich, "+", "00")
                        tmpstr_Telefonnummer_privat = Replace(tmpstr_Telefonnummer_privat, "+", "00")
                        tmpstr_Telefonnummer_mobil = Replace(tmpstr_Telefonnummer_mobil, "+", "00")

                        ' The joined name is shared by all entries of this contact. Each entry
                        ' shortens it and appends its own suffix.
                        tmp_Name = Trim(Felder(3) & " " & Felder(4))
                        If tmpstr_Telefonnummer_geschäftlich <> "" Then
                            ' The name is cut to 16 minus the suffix length before the suffix is
                            ' appended. With a 3-character suffix, a 20-character name keeps its
                            ' first 13 characters. A suffix longer than 16 makes Left throw, which
                            ' ends the run with -1.
                            tmp_Count = Len(Extension2)
                            tmp_Telefonname = Left(tmp_Name, 16 - tmp_Count) & Extension2
                            Openscape_Line(tmp_myStreamWriter, tmp_dateinummer, tmpstr_Telefonnummer_geschäftlich, tmp_Telefonname)
                            ' All list items of one contact carry the same tmp_Linecounter, while
                            ' tmp_dateinummer numbers each entry.
                            tmp_item = frmMain.ListView1.Items.Add(tmp_Linecounter)
                            tmp_item.SubItems.Add(tmp_dateinummer)
                            tmp_item.SubItems.Add(tmpstr_Telefonnummer_geschäftlich)
                            tmp_item.SubItems.Add(tmp_Telefonname)
                            tmp_dateinummer = tmp_dateinummer + 1
                        End If
                        If tmpstr_Telefonnummer_privat <> "" Then
                            tmp_Count = Len(Extension6)
                            tmp_Telefonname = Left(tmp_Name, 16 - tmp_Count) & Extension6
                            Openscape_Line(tmp_myStreamWriter, tmp_dateinummer, tmpstr_Telefonnummer_privat, tmp_Telefonname)
                            tmp_item = frmMain.ListView1.Items.Add(tmp_Linecounter)
                            tmp_item.SubItems.Add(tmp_dateinummer)
                            tmp_item.SubItems.Add(tmpstr_Telefonnummer_privat)
                            tmp_item.SubItems.Add(tmp_Telefonname)
                            tmp_dateinummer = tmp_dateinummer + 1
                        End If
                        If tmpstr_Telefonnummer_mobil <> "" Then
                            tmp_Count = Len(Extension1)
                            tmp_Telefonname = Left(tmp_Name, 16 - tmp_Count) & Extension1
                            Openscape_Line(tmp_myStreamWriter, tmp_dateinummer, tmpstr_Telefonnummer_mobil, tmp_Telefonname)
                            tmp_item = frmMain.ListView1.Items.Add(tmp_Linecounter)
                            tmp_item.SubItems.Add(tmp_dateinummer)
                            tmp_item.SubItems.Add(tmpstr_Telefonnummer_mobil)
                            tmp_item.SubItems.Add(tmp_Telefonname)
                            tmp_dateinummer = tmp_dateinummer + 1
                        End If

                        ' tmp_Linecounter rises for every data line, including lines without any
                        ' number, unlike in CSV_To_MyPortalSmart.
                        frmMain.ToolStripStatusLabel1.Text = tmp_Linecounter
                        tmp_Linecounter += 1
                    End If
                    tmp_Datasetcounter += 1
                    ' The 8000 limit is checked only after a whole contact. A contact that starts
                    ' at entry 7999 can add three entries, so the file holds at most 8001 entries.
                    ' In trial mode, 19 data lines are read.
                    If (Trial AndAlso tmp_Linecounter >= 20) OrElse tmp_dateinummer >= 8000 Then
                        Exit Do
                    End If
                    Call ProgressBarValue()

                    If CancelRunning = True Then
                        Exit Do
                    End If
                End If
            Loop While Not tmpstr_Dataset Is Nothing
            sr.Close()
            ' The footer is written only on success. The error path closes the file without it.
            Openscape_Footer(tmp_myStreamWriter)
            tmp_myStreamWriter.Close()
            ' The result is the number of data lines read plus one, not the number of entries.
            CSV_To_OpenScape = tmp_Linecounter
            MsgBox("Daten in " & vbCrLf & DateiOut & vbCrLf & " exportiert", vbOKOnly, PKtName)
        Catch tmp_Ex As Exception
            CSV_To_OpenScape = -1
            If sr IsNot Nothing Then sr.Close()
            tmp_myStreamWriter.Close()
            MsgBox("Fehler: Datei " & vbCrLf & tmp_Dateiname & vbCrLf & " kann nicht geöffnet werden", vbOKOnly, PKtName)
        End Try
        frmMain.Button1.Text = "&Export"
        Running = False
        CancelRunning = False
    End Function
    ''' <summary>
    ''' Finds the longest leading part of myValue that begins at least one Ortsnetzkennzahl in
    ''' sVorwahlen. It queries prefixes of growing length and stops at the first length with no
    ''' match or once the whole value has been tried.
    ''' </summary>
    Private Function FoundVorwahl(ByVal myValue As String) As String
        Dim conn As New OleDbConnection
        Dim Vorwahl_Cmd As New OleDbCommand
        Dim drOT As OleDbDataReader
        Dim tmp_Changed As Boolean = True
        Dim tmp_myValue As String
        Dim I As Integer = 1
        Dim tmp_Counter As Integer = 1
        Try

            conn.ConnectionString = MyVorwahlDatabaseConnect
            conn.Open()

            Try
                ' tmp_Changed becomes True only when the current prefix matches, so the loop
                ' continues only while each longer prefix still finds a row.
                Do While tmp_Changed = True
                    'Ausschluss von Rekursion
                    tmp_Changed = False
                    If I <= Len(myValue) Then
                        tmp_myValue = Mid(myValue, 1, I)

                        Vorwahl_Cmd.Connection = conn
                        Vorwahl_Cmd.CommandText =
                                    "SELECT Top 1 * FROM sVorwahlen where ([Ortsnetzkennzahl] Like (?))"
                        Vorwahl_Cmd.Parameters.Clear()
                        Vorwahl_Cmd.Parameters.AddWithValue("@Ortsnetzkennzahl", tmp_myValue & "%")

                        drOT = Vorwahl_Cmd.ExecuteReader()

                        ' TOP 1 returns at most one row, so tmp_Counter rises by one for each
                        ' prefix length that matches.
                        If drOT.HasRows Then
                            While drOT.Read
                                tmp_Changed = True
                                tmp_Counter = tmp_Counter + 1
                            End While
                        End If
                        drOT.Close()
                    End If
                    I = I + 1
                Loop

            Catch ex As Exception

            End Try
            ' Errors are swallowed at both levels, and the result then reflects only the lengths
            ' matched before the failure. A connection that cannot open leaves tmp_Counter at 1.
            conn.Close()
        Catch ex As Exception

        End Try
        ' For example, with myValue 0301234, if 0, 03 and 030 match but 0301 does not, tmp_Counter
        ' ends at 4 and the result is 030. With no match, Mid with length 0 returns an empty
        ' string.
        FoundVorwahl = Mid(myValue, 1, tmp_Counter - 1)

    End Function

    ''' <summary>
    ''' With Formatiere False the number comes back untouched, not even trimmed. Otherwise a blank
    ''' or Nothing input yields an empty string, and a non-blank one goes through RemoveCharacters
    ''' and CreateTelefonNumber. When that yields nothing or throws, ReturnOrg chooses between the
    ''' trimmed original and an empty string.
    ''' </summary>
    Private Function Get_Telefonnumber(Telefonnummer As String, DBCheck As Boolean, OutputFormat As String, Formatiere As Boolean, Optional ReturnOrg As Boolean = True) As String
        Get_Telefonnumber = ""
        ' Keeps the raw input for the fallback, because Telefonnummer is overwritten below.
        Dim tmp_Telefonnummer As String = Telefonnummer
        If Formatiere = True Then
            Try
                If Trim(Telefonnummer) <> "" Then
                    Telefonnummer = RemoveCharacters(Telefonnummer)
                    Telefonnummer = CreateTelefonNumber(Telefonnummer, DBCheck, OutputFormat, False)
                    If Telefonnummer <> "" Then
                        Get_Telefonnumber = Trim(Telefonnummer)
                    Else
                        If ReturnOrg = True Then
                            Get_Telefonnumber = Trim(tmp_Telefonnummer)
                        Else
                            Get_Telefonnumber = ""
                        End If
                    End If
                End If
            Catch tmp_Ex As Exception
                If ReturnOrg = True Then
                    Get_Telefonnumber = Trim(tmp_Telefonnummer)
                Else
                    Get_Telefonnumber = ""
                End If
            End Try
        Else
            Get_Telefonnumber = Telefonnummer
        End If
    End Function
    ''' <summary>
    ''' Normalises a number to digits with 00 in place of a leading +, optionally preceded by
    ''' Amtskennziffer. Empty or Nothing input and any exception give an empty string. The value is
    ''' echoed to the console before and after RemoveCharacters.
    ''' </summary>
    Private Function Get_Telefonnumber_Siemens(Telefonnummer As String, AddZero As Boolean) As String

        Try
            If Not String.IsNullOrEmpty(Telefonnummer) Then
                Console.WriteLine(Telefonnummer)
                Telefonnummer = RemoveCharacters(Telefonnummer)
                Console.WriteLine(Telefonnummer)
                Telefonnummer = FixPhoneNumber(Telefonnummer)
                Telefonnummer = Trim(Telefonnummer)
                Dim tmp_Result As String
                ' For example, a cleaned value of +4930123 becomes 004930123, with Amtskennziffer
                ' in front when AddZero is True. Any other + also becomes 00, and a value without
                ' a leading + goes through OnlyNumbers.
                If MyLeft(Telefonnummer, 3) = "+49" Then
                    tmp_Result = Telefonnummer.Replace("+49", "0049")
                    If AddZero = True Then
                        tmp_Result = Amtskennziffer & tmp_Result
                    End If
                ElseIf MyLeft(Telefonnummer, 1) = "+" Then
                    tmp_Result = Telefonnummer.Replace("+", "00")
                    If AddZero = True Then
                        tmp_Result = Amtskennziffer & tmp_Result
                    End If
                Else
                    tmp_Result = OnlyNumbers(Telefonnummer)
                    If AddZero = True Then
                        tmp_Result = Amtskennziffer & tmp_Result
                    End If
                End If
                Get_Telefonnumber_Siemens = tmp_Result
            Else
                Get_Telefonnumber_Siemens = ""
            End If

        Catch tmp_Ex As Exception
            Get_Telefonnumber_Siemens = ""
        End Try
    End Function
    ''' <summary>
    ''' Deletes the ASCII letters, Ä Ö Ü ä ö ü ß and the marks . , ! ? ; : while keeping digits,
    ''' spaces, + and -. For example, "Tel.: 030 12-34" becomes " 030 12-34" with a leading space.
    ''' Passing Nothing makes Regex.Replace throw ArgumentNullException.
    ''' </summary>
    Public Function Remove_Zeichen(MyValue As String) As String
        Remove_Zeichen = Regex.Replace(MyValue, "[ABCDEDFGHIJKLMNOPQRSTUVWXYZÄÜÖabcdefghijklmnopqrestuvwxyzäöüß\.,!?;:]", "")
    End Function

End Module
