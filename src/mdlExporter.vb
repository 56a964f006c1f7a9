' Converts contact lists in semicolon- or comma-separated text into other phone-book formats and
' writes each result next to the source file. The first three functions ask for the source file
' through FrmMain.OpenFileDialog1 and return 0 at once while Running is set. They then delete any
' earlier output and read the source row by row, updating the status label as they go. The two
' AuerswaldCSV functions take the path as an argument and share Read_AuerswaldCSV, which collects
' every entry before a writer opens. The XML writers emit Openscape_Header, then one
' Openscape_Line per number, then Openscape_Footer.
Imports Microsoft.VisualBasic.FileIO
Imports System
Imports System.IO
Imports System.Reflection
Imports System.Data
Imports System.Text
Imports System.Windows.Forms
Imports System.Security

Imports System.Runtime.InteropServices

Imports System.Xml.XPath


Partial Module mdlExporter
    Public ImagePath As String

    Public SVorwahlenExist As Boolean = False
    ''' <summary>
    ''' Each loop that reads rows with ReadLine polls this flag once per row. Setting it True stops
    ''' the conversion after the current row, and everything gathered or written up to then is kept.
    ''' </summary>
    Public CancelRunning As Boolean = False

#Region "Export Programs"

    ''' <summary>
    ''' Returns 0 when refused or when no file is chosen, and -1 when reading fails. Otherwise it
    ''' returns LineCount, which starts at 1 and rises after each written row, so three written rows
    ''' return 4. DateiOut is only a file name; it is joined to the source folder below.
    ''' </summary>
    Function Tormedor_To_MyPortalSmart(ByVal DateiOut As String, ByVal OutputFormat As String) As Long
        Dim Datei As String
        Dim ResultOK As Boolean
        Tormedor_To_MyPortalSmart = 0
        If Running Then Exit Function
        With FrmMain.OpenFileDialog1
            .Filter = "gültige Dateien (*.csv)|*.csv"
            .FilterIndex = 1
            .FileName = ""
            .ShowDialog()
        End With
        Datei = FrmMain.OpenFileDialog1.FileName
        ' An empty FileName means the dialog was closed without a choice.
        If Datei = "" Then Exit Function
        If File.Exists(Datei) Then
            ' Only .CSV lets an existing file through; every other extension returns 0 before
            ' anything is created.
            Select Case UCase(Get_FileExtension(Datei))
                Case ".CSV"
                Case ".XLS"
                    Exit Function
                Case ".XLSX"
                    Exit Function
                Case Else
                    Exit Function
            End Select
        End If
        FrmMain.ToolStripStatusLabel1.Text = 0
        Application.DoEvents()
        ResultOK = Create_Folder(AddBackslash(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "\"c) & "OutlookExporter")
        ' The output goes into the folder of the chosen source file, not into the folder created
        ' above.
        DateiOut = AddBackslash(ExtractFilePath(Datei), "\"c) & DateiOut
        ' The writer below opens in append mode, so without this delete a second run would add its
        ' rows after those of the previous run.
        If File_Exist(DateiOut) Then ResultOK = File_Delete(DateiOut) Else ResultOK = True
        If Not ResultOK Then Exit Function

        ' Output is UTF-8, while the source is read in the system code page (Encoding.Default)
        ' below.
        Dim MyFile As New System.IO.StreamWriter(DateiOut, True, System.Text.Encoding.UTF8)
        ' The header names double as placeholders: each data row starts from the same text and
        ' swaps every name for its value.
        Dim OutLine As String = "contact_title;contact_firstname;contact_surname;contact_company" & _
                                ";contact_address_1;contact_address_2;contact_address_3" & _
                                ";contact_state;contact_country;contact_postcode;contact_phone_extension" & _
                                ";contact_email;contact_phone_assistant" & _
                                ";contact_phone_business_1;contact_phone_business_2" & _
                                ";contact_phone_company;contact_phone_home_1;contact_phone_home_2" & _
                                ";contact_phone_home_fax;contact_phone_mobile;contact_phone_pager" & _
                                ";contact_phone_office_fax;contact_xmppid;contact_city"
        MyFile.WriteLine(OutLine)

        Dim LineCount As Integer = 1
        Dim Line As Integer = 0
        Dim LineContainer() As String
        Dim Zeile As String
        Dim ST As String = ";"  'Separator

        Dim fs As System.IO.StreamReader
        Try
            fs = New System.IO.StreamReader(Datei, System.Text.Encoding.Default)
            Do
                FrmMain.Button1.Select()
                Zeile = fs.ReadLine
                If Zeile Is Nothing Then Exit Do
                ' All double quotes are dropped before splitting, so a quoted field that holds a
                ' separator becomes two columns and shifts every later index.
                Zeile = Replace(Zeile, """", "")
                ' Because ST is ";", a line with any semicolon is split on ";" and any other line
                ' on ","; for example "a,b,c" gives three columns.
                If InStr(Zeile, ST) > 0 And ST <> "" Then LineContainer = Split(Zeile, ST) Else If InStr(Zeile, ";") > 0 Then LineContainer = Split(Zeile, ";") Else LineContainer = Split(Zeile, ",")
                ' A line without a separator, such as an empty line, gives a single element and
                ' ends the whole read rather than being skipped.
                If UBound(LineContainer) <= 0 Then
                    Exit Do
                End If

                ' Row 0 is the source header and is never converted.
                If Line > 0 Then
                    ' The template is rebuilt for each row because the Replace calls of the
                    ' previous row consumed its placeholders.
                    OutLine = "contact_title;contact_firstname;contact_surname;contact_company" & _
                                ";contact_address_1;contact_address_2;contact_address_3"
                    OutLine = OutLine & ";contact_state;contact_country;contact_postcode;contact_phone_extension" & _
                                ";contact_email;contact_phone_assistant"
                    OutLine = OutLine & ";contact_phone_business_1;contact_phone_business_2" & _
                                ";contact_phone_company;contact_phone_home_1;contact_phone_home_2"
                    OutLine = OutLine & ";contact_phone_home_fax;contact_phone_mobile;contact_phone_pager" & _
                                ";contact_phone_office_fax;contact_xmppid;contact_city"
                    ' Source columns 8, 13 and 17 become the company, mobile and first business
                    ' phone. A row with fewer than 18 columns raises an index error here, which
                    ' the Catch below turns into -1.
                    Dim Phone1 As String = Trim(OnlyNumbers(LineContainer(8)))
                    Dim Phone2 As String = Trim(OnlyNumbers(LineContainer(13)))
                    Dim Phone3 As String = Trim(OnlyNumbers(LineContainer(17)))
                    Dim Phone4 As String = Trim(OnlyNumbers(LineContainer(7)))
                    Phone1 = Get_Telefonnumber(Phone1, False, OutputFormat, True, False)
                    Phone2 = Get_Telefonnumber(Phone2, False, OutputFormat, True, False)
                    Phone3 = Get_Telefonnumber(Phone3, False, OutputFormat, True, False)
                    Get_Telefonnumber(Phone4, False, OutputFormat, True, False)
                    ' Only rows with at least one of the three phone numbers are written and
                    ' counted.
                    If Phone1 <> "" Or Phone2 <> "" Or Phone3 <> "" Then
                        ' Name fields are trimmed and cut by MyLeft to 16. A value can never
                        ' contain ";" because the row was split on it (or had none), so the output
                        ' columns stay aligned.
                        OutLine = Replace(OutLine, "contact_title", MyLeft(Trim(LineContainer(1)), 16))                                    'Title
                        OutLine = Replace(OutLine, "contact_firstname", MyLeft(Trim(LineContainer(10)), 16))                               '"Vorname"
                        OutLine = Replace(OutLine, "contact_surname", MyLeft(Trim(LineContainer(11)), 16))                                 '"Name"
                        ' Columns 3 and 4 are joined with a space before trimming, so an empty
                        ' column 4 leaves no trailing blank.
                        OutLine = Replace(OutLine, "contact_company", MyLeft(Trim(LineContainer(3) & " " & LineContainer(4)), 16))  '"Firma"
                        OutLine = Replace(OutLine, "contact_address_1", "")
                        OutLine = Replace(OutLine, "contact_address_2", "")
                        OutLine = Replace(OutLine, "contact_address_3", "")
                        OutLine = Replace(OutLine, "contact_state", "")
                        OutLine = Replace(OutLine, "contact_country", "")
                        OutLine = Replace(OutLine, "contact_postcode", "")
                        OutLine = Replace(OutLine, "contact_phone_extension", "")
                        OutLine = Replace(OutLine, "contact_email", Trim(LineContainer(6)))                                                'Email 1
                        OutLine = Replace(OutLine, "contact_phone_assistant", "")
                        OutLine = Replace(OutLine, "contact_phone_business_1", Phone3)
                        OutLine = Replace(OutLine, "contact_phone_business_2", "")
                        OutLine = Replace(OutLine, "contact_phone_company", Phone1)
                        OutLine = Replace(OutLine, "contact_phone_home_1", "")
                        OutLine = Replace(OutLine, "contact_phone_home_2", "")
                        OutLine = Replace(OutLine, "contact_phone_home_fax", "")
                        OutLine = Replace(OutLine, "contact_phone_mobile", Phone2)
                        OutLine = Replace(OutLine, "contact_phone_pager", "")
                        OutLine = Replace(OutLine, "contact_phone_office_fax", "")
                        OutLine = Replace(OutLine, "contact_xmppid", "")
                        OutLine = Replace(OutLine, "contact_city", "")
                        MyFile.WriteLine(OutLine)
                        FrmMain.ToolStripStatusLabel1.Text = LineCount
                        LineCount += 1
                    End If
                End If
                Line += 1

                ' In trial mode LineCount reaches 20 after 19 written rows, and the read stops
                ' there.
                If Trial Then
                    If LineCount >= 20 Then Exit Do
                End If
                ProgressBarValue()

                If CancelRunning Then Exit Do
            Loop While Not Zeile Is Nothing
            fs.Close()
            MyFile.Close()
            Tormedor_To_MyPortalSmart = LineCount
            MsgBox("Daten in " & vbCrLf & DateiOut & vbCrLf & " exportiert", vbOKOnly, PKtName)
        Catch
            Tormedor_To_MyPortalSmart = -1
            If fs IsNot Nothing Then fs.Close()
            MyFile.Close()
            MsgBox("Fehler: Datei " & vbCrLf & Datei & vbCrLf & " kann nicht geöffnet werden", vbOKOnly, PKtName)
        End Try
    End Function

    ''' <summary>
    ''' Follows the same dialog, delete, trial and cancel flow as Tormedor_To_MyPortalSmart and
    ''' returns the same values. It reads column 0 as family name, column 1 as given name, column 2
    ''' as work phone and column 3 as mobile phone.
    ''' </summary>
    Function CSV_To_GoogleContacts(ByVal DateiOut As String) As Long
        Dim Datei As String
        Dim ResultOK As Boolean
        CSV_To_GoogleContacts = 0
        If Running Then Exit Function
        With FrmMain.OpenFileDialog1
            .Filter = "gültige Dateien (*.csv)|*.csv"
            .FilterIndex = 1
            .FileName = ""
            .ShowDialog()
        End With
        Datei = FrmMain.OpenFileDialog1.FileName
        If Datei = "" Then Exit Function
        If File.Exists(Datei) Then
            Select Case UCase(Get_FileExtension(Datei))
                Case ".CSV"
                Case ".XLS"
                    Exit Function
                Case ".XLSX"
                    Exit Function
                Case Else
                    Exit Function
            End Select
        End If
        FrmMain.ToolStripStatusLabel1.Text = 0
        Application.DoEvents()
        ResultOK = Create_Folder(AddBackslash(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "\"c) & "OutlookExporter")
        DateiOut = AddBackslash(ExtractFilePath(Datei), "\"c) & DateiOut
        If File_Exist(DateiOut) Then ResultOK = File_Delete(DateiOut) Else ResultOK = True
        If Not ResultOK Then Exit Function

        Dim MyFile As New System.IO.StreamWriter(DateiOut, True, System.Text.Encoding.UTF8)
        Dim OutLine As String = "Name,Given Name,Additional Name,Family Name,Yomi Name,Given Name Yomi,Additional Name Yomi,Family Name Yomi,Name Prefix,Name Suffix,Initials,Nickname,Short Name,Maiden Name,Birthday,Gender,Location,Billing Information,Directory Server,Mileage,Occupation,Hobby,Sensitivity,Priority,Subject,Notes,Language,Photo,Group Membership,E-mail - Type,E-mail - Value,Phone 1 - Type,Phone 1 - Value,Phone 2 - Type,Phone 2 - Value,Phone 3 - Type,Phone 3 - Value"
        MyFile.WriteLine(OutLine)

        Dim LineCount As Integer = 1
        Dim Line As Integer = 0
        Dim LineContainer() As String
        Dim Zeile As String
        Dim ST As String = ";"  'Separator

        Dim Phone1 As String
        Dim Phone2 As String
        Dim Phone3 As String

        Dim fs As System.IO.StreamReader
        Try
            fs = New System.IO.StreamReader(Datei, System.Text.Encoding.Default)
            Do
                FrmMain.Button1.Select()
                Zeile = fs.ReadLine
                If Zeile Is Nothing Then Exit Do
                Zeile = Replace(Zeile, """", "")
                If InStr(Zeile, ST) > 0 And ST <> "" Then LineContainer = Split(Zeile, ST) Else If InStr(Zeile, ";") > 0 Then LineContainer = Split(Zeile, ";") Else LineContainer = Split(Zeile, ",")
                If UBound(LineContainer) <= 0 Then
                    Exit Do
                End If

                If Line > 0 Then
                    ' The numbers pass only through OnlyNumbers and are not reformatted. Phone3 is
                    ' always empty, so a row is written only when column 2 or 3 yields a number.
                    Phone1 = Trim(OnlyNumbers(LineContainer(2)))
                    Phone2 = Trim(OnlyNumbers(LineContainer(3)))
                    Phone3 = ""
                    ' The display name puts column 0 before column 1: columns "A" and "B" give "A
                    ' B".
                    Dim name As String = Trim(LineContainer(0) & " " & LineContainer(1))
                    Dim first As String = LineContainer(1)
                    Dim last As String = LineContainer(0)
                    Dim Notizen As String = ""

                    If Phone1 <> "" Or Phone2 <> "" Or Phone3 <> "" Then
                        ' The output holds 37 comma-separated fields, matching the header. The run
                        ' of commas places "* myContacts" in Group Membership and "* " in E-mail -
                        ' Type, and the always-empty Notizen fills E-mail - Value. Then come the
                        ' type/value pairs Mobile=Phone2, Work=Phone1 and Home=Phone3.
                        OutLine = name & _
                        "," & first & _
                        ",," & _
                        last & _
                        ",,,,,,,,,,,,,,,,,,,,,,,,,* myContacts,* ," & Notizen & _
                        ",Mobile" & _
                        "," & Phone2 & _
                        ",Work" & _
                        "," & Phone1 & _
                        ",Home" & _
                        "," & Phone3
                        MyFile.WriteLine(OutLine)
                        FrmMain.ToolStripStatusLabel1.Text = LineCount
                        LineCount += 1
                    End If
                End If
                Line += 1

                If Trial Then
                    If LineCount >= 20 Then Exit Do
                End If
                ProgressBarValue()

                If CancelRunning Then Exit Do
            Loop While Not Zeile Is Nothing
            fs.Close()
            MyFile.Close()
            CSV_To_GoogleContacts = LineCount
            MsgBox("Daten in " & vbCrLf & DateiOut & vbCrLf & " exportiert", vbOKOnly, PKtName)
        Catch
            CSV_To_GoogleContacts = -1
            If fs IsNot Nothing Then fs.Close()
            MyFile.Close()
            MsgBox("Fehler: Datei " & vbCrLf & Datei & vbCrLf & " kann nicht geöffnet werden", vbOKOnly, PKtName)
        End Try
    End Function

    ''' <summary>
    ''' x is the running speed-dial number passed to Openscape_Line. It starts at 1 and rises once
    ''' per written number across all rows, not once per row.
    ''' </summary>
    Function CSV_To_SiemensXML(ByVal DateiOut As String) As Long
        Dim x As Integer = 1
        Dim Datei As String
        Dim ResultOK As Boolean
        CSV_To_SiemensXML = 0
        If Running Then Exit Function
        With FrmMain.OpenFileDialog1
            .Filter = "gültige Dateien (*.csv)|*.csv"
            .FilterIndex = 1
            .FileName = ""
            .ShowDialog()
        End With
        Datei = FrmMain.OpenFileDialog1.FileName
        If Datei = "" Then Exit Function
        If File.Exists(Datei) Then
            Select Case UCase(Get_FileExtension(Datei))
                Case ".CSV"
                Case ".XLS"
                    Exit Function
                Case ".XLSX"
                    Exit Function
                Case Else
                    Exit Function
            End Select
        End If
        FrmMain.ToolStripStatusLabel1.Text = 0
        Application.DoEvents()
        ResultOK = Create_Folder(AddBackslash(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "\"c) & "OutlookExporter")
        DateiOut = AddBackslash(ExtractFilePath(Datei), "\"c) & DateiOut
        If File_Exist(DateiOut) Then ResultOK = File_Delete(DateiOut) Else ResultOK = True
        If Not ResultOK Then Exit Function

        Dim Name As String
        Dim ShortName As String
        Dim Linecount As Integer = 1
        Dim len1 As Integer
        Dim ToNummer1 As String
        Dim ToNummer2 As String
        Dim ToNummer3 As String

        Dim MyFile As New System.IO.StreamWriter(DateiOut, True, System.Text.Encoding.UTF8)

        ' The header goes out before parsing, so even a failed read leaves a file that starts with
        ' it.
        Openscape_Header(MyFile)

        Try
            ' Unlike the other readers, TextFieldParser honours quoted fields, so a ";" inside
            ' quotes does not split a column. The first row is not skipped; it yields entries only
            ' where OnlyNumbers leaves something of its columns 2 to 4.
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(Datei, System.Text.Encoding.Default)
                MyReader.TextFieldType = FieldType.Delimited
                MyReader.SetDelimiters(";")
                Dim currentRow As String()
                'Loop through all fields in the file. 
                'If any lines are corrupt, report an error and continue parsing. 
                While Not MyReader.EndOfData
                    Try
                        currentRow = MyReader.ReadFields()
                        ToNummer1 = Trim(OnlyNumbers(currentRow(2)))   '"Geschäftlich"
                        ToNummer2 = Trim(OnlyNumbers(currentRow(3)))   '"Mobiltelefon"
                        ToNummer3 = Trim(OnlyNumbers(currentRow(4)))   '"Privat"
                        ' Any "+" still present after OnlyNumbers becomes the international prefix
                        ' 00, so +4930 turns into 004930.
                        ToNummer1 = Replace(ToNummer1, "+", "00")
                        ToNummer2 = Replace(ToNummer2, "+", "00")
                        ToNummer3 = Replace(ToNummer3, "+", "00")

                        Name = Trim(currentRow(0) & " " & currentRow(1))
                        ' Each number gets a suffix (Extension2, Extension6 or Extension1)
                        ' appended to the name cut to 16 minus the suffix length, which keeps
                        ' ShortName at 16 characters or fewer. With a 2-character suffix, the
                        ' first 14 characters of the name are kept.
                        If ToNummer1 <> "" Then
                            len1 = Len(Extension2)
                            ShortName = Left(Name, 16 - len1) & Extension2
                            Openscape_Line(MyFile, x, ToNummer1, ShortName)
                            x += 1
                        End If
                        ' The second number is skipped when it equals the first, and the third
                        ' when it equals either, so one row never lists the same number twice.
                        If ToNummer2 <> "" And ToNummer2 <> ToNummer1 Then
                            len1 = Len(Extension6)
                            ShortName = Left(Name, 16 - len1) & Extension6
                            Openscape_Line(MyFile, x, ToNummer2, ShortName)
                            x += 1
                        End If
                        If ToNummer3 <> "" And ToNummer3 <> ToNummer1 And ToNummer3 <> ToNummer2 Then
                            len1 = Len(Extension1)
                            ShortName = Left(Name, 16 - len1) & Extension1
                            Openscape_Line(MyFile, x, ToNummer3, ShortName)
                            x += 1
                        End If
                        ' The status label shows the next speed-dial number, not the row count.
                        FrmMain.ToolStripStatusLabel1.Text = x

                        Linecount += 1
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try
                End While
            End Using
        Catch
            CSV_To_SiemensXML = -1
            ' The footer is still written, so the partial file ends properly before it is closed.
            Openscape_Footer(MyFile)
            MyFile.Close()
            MsgBox("Fehler: Datei " & vbCrLf & Datei & vbCrLf & " kann nicht geöffnet werden", vbOKOnly, PKtName)
            Exit Function
        End Try

        Openscape_Footer(MyFile)
        MyFile.Close()

        ' Linecount counts every parsed row, including the header and rows without numbers,
        ' starting from 1; a header plus three rows returns 5.
        CSV_To_SiemensXML = Linecount

        MsgBox("Daten in " & vbCrLf & DateiOut & vbCrLf & " exportiert", vbOKOnly, PKtName)

    End Function

    ''' <summary>
    ''' Converts the Auerswald phone-book CSV Datei into "number;comment" lines, one per phone
    ''' column, written beside it as auerswald_siemens.csv in FileFormat's encoding. Returns the
    ''' lines written, 0 when refused and -1 when the file cannot be read.
    ''' </summary>
    Function AuerswaldCSV_to_CSV(ByVal Datei As String, ByVal NamensFormat As String, ByVal FileFormat As String) As Long
        ' The output name is fixed. The writer opens with append False, so an earlier file is
        ' overwritten without a separate delete.
        Dim DateiOut As String = AddBackslash(ExtractFilePath(Datei), "\"c) & "auerswald_siemens.csv"
        Dim Eintraege As List(Of String)
        Try
            ' All entries are read before the output is opened, so a read failure returns -1
            ' without creating or touching the output file. An empty list still produces an empty
            ' file and returns 0.
            Eintraege = Read_AuerswaldCSV(Datei, NamensFormat)
            Using MyFile As New System.IO.StreamWriter(DateiOut, False, Get_FileEncoding(FileFormat))
                For Each Eintrag As String In Eintraege
                    MyFile.WriteLine(Eintrag)
                Next
            End Using
        Catch
            MsgBox("Fehler: Datei " & vbCrLf & Datei & vbCrLf & " kann nicht geöffnet werden", vbOKOnly, PKtName)
            Return -1
        End Try
        MsgBox("Daten in " & vbCrLf & DateiOut & vbCrLf & " exportiert", vbOKOnly, PKtName)
        Return Eintraege.Count
    End Function

    ''' <summary>
    ''' The same rows as AuerswaldCSV_to_CSV, written beside Datei as auerswald_siemens.xml, the
    ''' Siemens speed-dial workbook: one row per number with its running speed-dial number.
    ''' </summary>
    Function AuerswaldCSV_to_SiemensXML(ByVal Datei As String, ByVal NamensFormat As String) As Long
        Dim DateiOut As String = AddBackslash(ExtractFilePath(Datei), "\"c) & "auerswald_siemens.xml"
        Dim Eintraege As List(Of String)
        Try
            Eintraege = Read_AuerswaldCSV(Datei, NamensFormat)
            Using MyFile As New System.IO.StreamWriter(DateiOut, False, System.Text.Encoding.UTF8)
                Openscape_Header(MyFile)
                ' The speed-dial number equals the entry's 1-based position in the list, so it
                ' runs on across rows.
                For x As Integer = 1 To Eintraege.Count
                    ' Teile(0) is passed as the number and Teile(1) as the name. Anything after a
                    ' second ";" is dropped, and an entry without ";" raises an error that returns
                    ' -1.
                    Dim Teile() As String = Split(Eintraege(x - 1), ";")
                    Openscape_Line(MyFile, x, Teile(0), Teile(1))
                Next
                Openscape_Footer(MyFile)
            End Using
        Catch
            MsgBox("Fehler: Datei " & vbCrLf & Datei & vbCrLf & " kann nicht geöffnet werden", vbOKOnly, PKtName)
            Return -1
        End Try
        MsgBox("Daten in " & vbCrLf & DateiOut & vbCrLf & " exportiert", vbOKOnly, PKtName)
        Return Eintraege.Count
    End Function

    ''' <summary>
    ''' The encoding a file format of the main window names, as the exporters choose it: any name
    ''' other than UTF-8, Unicode and ASCII means the system code page.
    ''' </summary>
    Private Function Get_FileEncoding(ByVal FileFormat As String) As System.Text.Encoding
        If FileFormat = "UTF-8" Then
            ' With Encoding.UTF8 and Encoding.Unicode (UTF-16 little-endian), StreamWriter starts
            ' a new file with a byte-order mark. ASCII writes "?" for every character outside the
            ' ASCII range.
            Return System.Text.Encoding.UTF8
        ElseIf FileFormat = "Unicode" Then
            Return System.Text.Encoding.Unicode
        ElseIf FileFormat = "ASCII" Then
            Return System.Text.Encoding.ASCII
        Else
            Return System.Text.Encoding.Default
        End If
    End Function

    ''' <summary>
    ''' Reads the Auerswald CSV: the first line is the header; in each row after it every phone
    ''' column (number at 6, 8, 10 …, its type at the column before) goes through Get_AuerswaldData.
    ''' A line without separator ends the read. Status counter, progress bar, trial limit and
    ''' cancel work as in the other conversions.
    ''' </summary>
    Private Function Read_AuerswaldCSV(ByVal Datei As String, ByVal NamensFormat As String) As List(Of String)
        Dim Eintraege As New List(Of String)
        Dim LineCount As Integer = 1
        Dim Line As Integer = 0
        Dim LineContainer() As String
        Dim Zeile As String
        Dim Eintrag As String
        Dim Geschrieben As Boolean

        FrmMain.ToolStripStatusLabel1.Text = 0
        Using fs As New System.IO.StreamReader(Datei, System.Text.Encoding.Default)
            Do
                FrmMain.Button1.Select()
                Zeile = fs.ReadLine
                If Zeile Is Nothing Then Exit Do
                Zeile = Replace(Zeile, """", "")
                ' Only ";" and "," are tried; there is no separator variable here as in the other
                ' readers.
                If InStr(Zeile, ";") > 0 Then LineContainer = Split(Zeile, ";") Else LineContainer = Split(Zeile, ",")
                If UBound(LineContainer) <= 0 Then
                    Exit Do
                End If

                If Line > 0 Then
                    Geschrieben = False
                    ' Type and number pairs start at column 5/6. With 11 columns (UBound 10),
                    ' Welcher takes 6, 8 and 10; with fewer than 7 columns the loop does not run
                    ' and the row adds nothing.
                    For Welcher As Integer = 6 To UBound(LineContainer) Step 2
                        Eintrag = Get_AuerswaldData(Welcher, LineContainer, NamensFormat)
                        If Eintrag <> "" Then
                            Eintraege.Add(Eintrag)
                            Geschrieben = True
                        End If
                    Next
                    ' LineCount counts rows, not entries, so the trial stop after 19 productive
                    ' rows can still leave more than 19 entries in the list.
                    If Geschrieben Then
                        FrmMain.ToolStripStatusLabel1.Text = LineCount
                        LineCount += 1
                    End If
                End If
                Line += 1

                If Trial Then
                    If LineCount >= 20 Then Exit Do
                End If
                ProgressBarValue()

                ' On cancel the entries gathered so far are returned, and the calling writer still
                ' writes them.
                If CancelRunning Then Exit Do
            Loop
        End Using
        Return Eintraege
    End Function

#End Region

End Module
