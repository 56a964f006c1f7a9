' Exports the contacts of an Outlook item collection to five phone-book formats: a 39-column
' semicolon file, a short semicolon file of name and eight numbers, a Fritzbox XML phone book with
' optional contact pictures, and two Grandstream XML address books. Each export function walks the
' collection once and passes over items that are not contacts. For each contact it formats numbers
' with Get_Telefonnumber and the name with Formatiere_OutlookKontakt, adds a row to
' FrmMain.ListView1 and writes the contact to its open writer. Between contacts each loop pumps
' window messages, then leaves early when Trial is set and the counter has reached 20 or when
' CancelRunning is True, jumping to a label that closes the writer. Each export returns its
' counter Zaehler, and Create_Folder prepares the picture folder for the Fritzbox export.
Imports Microsoft.Office.Interop
Imports System.Text
Imports System.Xml

Partial Module mdlExporter
    '----------------------------------------------------------------------------------------------------------
    'Phone++
    Public Function Outlook_To_Outlook_CSV(ByVal DateiOut As String, ByVal olKontakte As Outlook.Items, _
                                           ByVal Teilnehmer As String, ByVal OutputFormat As String, _
                                           ByVal NamensFormat As String, _
                                           ByVal Formatiere As Boolean, ByVal FileFormat As String) As Long
        ' Writes one header line and then one semicolon row per Outlook contact, in the header's
        ' field order, so a new column must go into the header and the row at the same position.
        ' Zaehler starts at 1 and grows after each row. After three contacts and a normal end the
        ' function returns 4, a cancel after the third row returns 3, and in trial mode writing
        ' stops after the twentieth row with 20 returned.
        Dim olContact As Outlook.ContactItem
        Dim Name, Telefonnummer, CSVString As String
        Dim Zaehler As Long
        Dim objItem As Object
        Name = "" : Telefonnummer = ""

        ' An empty OutputFormat falls back to "I (V) N", and that value goes to Get_Telefonnumber
        ' for every number of every contact below.
        If Len(OutputFormat) = 0 Then OutputFormat = "I (V) N"
        Dim myEncoding
        ' FileFormat picks the encoding by exact match on "UTF-8", "Unicode" or "ASCII"; any other
        ' text, an empty string included, gives Encoding.Default.
        If FileFormat = "UTF-8" Then
            myEncoding = Encoding.UTF8
        ElseIf FileFormat = "Unicode" Then
            myEncoding = Encoding.Unicode
        ElseIf FileFormat = "ASCII" Then
            myEncoding = Encoding.ASCII
        Else
            myEncoding = Encoding.Default
        End If

        ' Lets the form repaint and handle queued input before the output file is opened.
        Application.DoEvents()

        'Kopfdaten schreiben
        Dim Ausgabedatei As New IO.StreamWriter(DateiOut, True, myEncoding)

        ' The StreamWriter opens DateiOut with append set to True. A missing file is created,
        ' while an existing file keeps its content and receives another header line followed by
        ' this run's rows.
        CSVString = ""
        ' Header names are the ContactItem property names. Columns 19 to 32 are phone numbers, 33
        ' is Profession, 34 to 36 are e-mail addresses, and the last three are Birthday, Gender
        ' and WebPage.
        CSVString = CSVString & "Title;FirstName;MiddleName;LastName;Suffix;CompanyName;Department;JobTitle;BusinessAddressStreet;BusinessAddressCity;BusinessAddressState" & _
                    ";BusinessAddressPostalCode;BusinessAddressCountry;HomeAddressStreet;HomeAddressCity"
        CSVString = CSVString & ";HomeAddressState;HomeAddressPostalCode;HomeAddressCountry;AssistantTelephoneNumber;BusinessFaxNumber" & _
                          ";BusinessTelephoneNumber;Business2TelephoneNumber;CarTelephoneNumber" & _
                          ";CompanyMainTelephoneNumber;HomeFaxNumber;HomeTelephoneNumber" & _
                          ";Home2TelephoneNumber"
        CSVString = CSVString & ";MobileTelephoneNumber;OtherFaxNumber;OtherTelephoneNumber;PagerNumber;PrimaryTelephoneNumber;Profession" & _
                    ";Email1Address;Email2Address;Email3Address;Birthday;Gender;WebPage"
        Ausgabedatei.WriteLine(CSVString)
        ' Zaehler is both the text of each new ListView row and the value returned at the end.
        Zaehler = 1

        ' Items of other Outlook types in the same folder, such as distribution lists, get no row
        ' and do not advance the counter.
        For Each objItem In olKontakte
            If TypeOf objItem Is Outlook.ContactItem Then
                olContact = objItem

                With FrmMain
                    ' Selecting Button1 and calling DoEvents for every contact keeps the window
                    ' responsive and lets queued input be handled before CancelRunning is read
                    ' below.
                    .Button1.Select()
                    Application.DoEvents()

                    ' The ListView row gets the counter as its text, then the formatted name and
                    ' eight numbers in this order: business, business 2, company main, home, home
                    ' 2, mobile, other and primary. Assistant, fax, car and pager numbers reach
                    ' only the file.
                    With .ListView1.Items.Add(CStr(Zaehler))
                        Name = Formatiere_OutlookKontakt(olContact, NamensFormat)
                        .SubItems.Add(Name)
                        ' Only the Title read is guarded. If it throws, the row starts with an
                        ' empty first field, so the row still has as many fields as the header.
                        Try
                            CSVString = Get_CSV_Value(olContact.Title)
                        Catch
                            CSVString = ""
                        End Try
                        ' Every text field is preceded by its own semicolon, so the n-th property
                        ' always lands in the n-th column, even when the values are empty.
                        CSVString = CSVString & ";" & Get_CSV_Value(olContact.FirstName)
                        CSVString = CSVString & ";" & Get_CSV_Value(olContact.MiddleName)
                        CSVString = CSVString & ";" & Get_CSV_Value(olContact.LastName)
                        CSVString = CSVString & ";" & Get_CSV_Value(olContact.Suffix)
                        CSVString = CSVString & ";" & Get_CSV_Value(olContact.CompanyName)
                        CSVString = CSVString & ";" & Get_CSV_Value(olContact.Department)
                        CSVString = CSVString & ";" & Get_CSV_Value(olContact.JobTitle)
                        CSVString = CSVString & ";" & Get_CSV_Value(olContact.BusinessAddressStreet)
                        CSVString = CSVString & ";" & Get_CSV_Value(olContact.BusinessAddressCity)
                        CSVString = CSVString & ";" & Get_CSV_Value(olContact.BusinessAddressState)
                        CSVString = CSVString & ";" & Get_CSV_Value(olContact.BusinessAddressPostalCode)
                        CSVString = CSVString & ";" & Get_CSV_Value(olContact.BusinessAddressCountry)
                        CSVString = CSVString & ";" & Get_CSV_Value(olContact.HomeAddressStreet)
                        CSVString = CSVString & ";" & Get_CSV_Value(olContact.HomeAddressCity)
                        CSVString = CSVString & ";" & Get_CSV_Value(olContact.HomeAddressState)
                        CSVString = CSVString & ";" & Get_CSV_Value(olContact.HomeAddressPostalCode)
                        CSVString = CSVString & ";" & Get_CSV_Value(olContact.HomeAddressCountry)
                        ' Numbers are written as Get_Telefonnumber returns them, with True as its
                        ' last argument in both CSV exports and False in the three XML exports.
                        Telefonnummer = Get_Telefonnumber(olContact.AssistantTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        Telefonnummer = Get_Telefonnumber(olContact.BusinessFaxNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        Telefonnummer = Get_Telefonnumber(olContact.BusinessTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        .SubItems.Add(Telefonnummer)
                        Telefonnummer = Get_Telefonnumber(olContact.Business2TelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        .SubItems.Add(Telefonnummer)
                        Telefonnummer = Get_Telefonnumber(olContact.CarTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        Telefonnummer = Get_Telefonnumber(olContact.CompanyMainTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        .SubItems.Add(Telefonnummer)
                        Telefonnummer = Get_Telefonnumber(olContact.HomeFaxNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        Telefonnummer = Get_Telefonnumber(olContact.HomeTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        .SubItems.Add(Telefonnummer)
                        Telefonnummer = Get_Telefonnumber(olContact.Home2TelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        .SubItems.Add(Telefonnummer)
                        Telefonnummer = Get_Telefonnumber(olContact.MobileTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        .SubItems.Add(Telefonnummer)
                        Telefonnummer = Get_Telefonnumber(olContact.OtherFaxNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        Telefonnummer = Get_Telefonnumber(olContact.OtherTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        .SubItems.Add(Telefonnummer)
                        Telefonnummer = Get_Telefonnumber(olContact.PagerNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        Telefonnummer = Get_Telefonnumber(olContact.PrimaryTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        .SubItems.Add(Telefonnummer)
                        ' Profession and WebPage get the same quoting check as the name and
                        ' address fields. The three e-mail columns take ValidateEmail's result
                        ' directly.
                        CSVString = CSVString & ";" & Get_CSV_Value(olContact.Profession)
                        CSVString = CSVString & ";" & ValidateEmail(olContact.Email1Address)
                        CSVString = CSVString & ";" & ValidateEmail(olContact.Email2Address)
                        CSVString = CSVString & ";" & ValidateEmail(olContact.Email3Address)
                        Try
                            ' Outlook stores "no birthday" as 1 January 4501. A failing read also
                            ' writes an empty column, so the row keeps all 39 fields.
                            If olContact.Birthday = #1/1/4501# Then
                                CSVString = CSVString & ";"
                            Else
                                CSVString = CSVString & ";" & olContact.Birthday
                            End If

                        Catch
                            CSVString = CSVString & ";"
                        End Try
                        ' CStr on the Gender enumeration yields its numeric value, not its member
                        ' name, so this column holds a number.
                        CSVString = CSVString & ";" & CStr(olContact.Gender)
                        CSVString = CSVString & ";" & Get_CSV_Value(olContact.WebPage)
                        Ausgabedatei.WriteLine(CSVString)
                    End With
                    '----------------------------------------------

                    If Trial AndAlso Zaehler >= 20 Then GoTo meinederror
                    ' Both early exits skip the rest of the loop and reach the label, where the
                    ' file is still closed. The trial test runs before the increment, so the
                    ' twentieth row is written before the stop.
                    If CancelRunning = True Then GoTo meinederror
                    ' Because the increment follows the checks, the status label shows the number
                    ' the next contact will get, for example 5 after the fourth row.
                    Zaehler = Zaehler + 1
                    ProgressBarValue()
                    .ToolStripStatusLabel1.Text = CStr(Zaehler)
                End With
            End If
        Next objItem
meinederror:

        ' Closing flushes the writer's buffer. It runs for a full pass and for both early exits.
        Ausgabedatei.Close()
        Outlook_To_Outlook_CSV = Zaehler
    End Function

    ''' <summary>
    ''' A text field of the semicolon-separated file: a value holding a semicolon, a quote or a
    ''' line break is put in quotes by Get_Kontakt_Value, with its quotes doubled. Other values stay
    ''' as they are.
    ''' </summary>
    Private Function Get_CSV_Value(ByVal MyValue As String) As String
        ' Carriage return and line feed are tested separately, so a value holding a lone CR or a
        ' lone LF is quoted just like one holding CRLF. A Nothing value gives InStr 0 in every
        ' test and is returned unchanged as Nothing, which concatenates as an empty field.
        If InStr(MyValue, ";") > 0 OrElse InStr(MyValue, """") > 0 OrElse InStr(MyValue, vbCr) > 0 OrElse InStr(MyValue, vbLf) > 0 Then
            Return Get_Kontakt_Value(MyValue)
        End If
        Return MyValue
    End Function
    '----------------------------------------------------------------------------------------------------------
    'Phone++ Simple
    Public Function Outlook_To_Simple(ByVal DateiOut As String, ByVal olKontakte As Outlook.Items, _
                                           ByVal Teilnehmer As String, ByVal OutputFormat As String, ByVal NamensFormat As String, _
                                           ByVal Formatiere As Boolean, ByVal FileFormat As String) As Long
        ' Writes a nine-column semicolon file of the formatted name and eight numbers. Encoding
        ' choice, append mode, the trial limit, the cancel test and the returned counter work as
        ' in the full export above. Every contact gets a row whatever its numbers hold.
        Dim CSVString, Name, Telefonnummer As String
        Dim Zaehler As Long
        Name = "" : Telefonnummer = ""
        ' Same fallback number format as the full export, used for all eight numbers.
        If Len(OutputFormat) = 0 Then OutputFormat = "I (V) N"

        Dim myEncoding
        If FileFormat = "UTF-8" Then
            myEncoding = Encoding.UTF8
        ElseIf FileFormat = "Unicode" Then
            myEncoding = Encoding.Unicode
        ElseIf FileFormat = "ASCII" Then
            myEncoding = Encoding.ASCII
        Else
            myEncoding = Encoding.Default
        End If

        Application.DoEvents()

        'Kopfdaten schreiben
        Dim Ausgabedatei As New IO.StreamWriter(DateiOut, True, myEncoding)

        ' The header has nine columns. Each row below appends exactly eight semicolon-prefixed
        ' numbers after the name, so an empty number still keeps its column.
        CSVString = "displayName;PrimaryTelephoneNumber;BusinessTelephoneNumber;Business2TelephoneNumber;HomeTelephoneNumber;Home2TelephoneNumber;MobileTelephoneNumber;CompanyMainTelephoneNumber;OtherTelephoneNumber"
        Ausgabedatei.WriteLine(CSVString)
        Zaehler = 1
        Dim objItem As Object
        ' Only ContactItem objects are exported, and any other item type leaves Zaehler unchanged.
        For Each objItem In olKontakte
            If TypeOf objItem Is Outlook.ContactItem Then
                Dim objKontakt As Outlook.ContactItem = objItem

                With FrmMain
                    .Button1.Select()
                    Application.DoEvents()

                    With .ListView1.Items.Add(CStr(Zaehler))
                        Name = Formatiere_OutlookKontakt(objKontakt, NamensFormat)
                        ' The row starts with the name exactly as Formatiere_OutlookKontakt
                        ' returns it. Here the name is not passed through Get_CSV_Value.
                        CSVString = Name
                        .SubItems.Add(Name)
                        ' The ListView columns follow the file columns one for one: the name, then
                        ' the numbers in header order.
                        Telefonnummer = Get_Telefonnumber(objKontakt.PrimaryTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        .SubItems.Add(Telefonnummer)
                        Telefonnummer = Get_Telefonnumber(objKontakt.BusinessTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        .SubItems.Add(Telefonnummer)
                        Telefonnummer = Get_Telefonnumber(objKontakt.Business2TelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        .SubItems.Add(Telefonnummer)
                        Telefonnummer = Get_Telefonnumber(objKontakt.HomeTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        .SubItems.Add(Telefonnummer)
                        Telefonnummer = Get_Telefonnumber(objKontakt.Home2TelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        .SubItems.Add(Telefonnummer)
                        Telefonnummer = Get_Telefonnumber(objKontakt.MobileTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        .SubItems.Add(Telefonnummer)
                        Telefonnummer = Get_Telefonnumber(objKontakt.CompanyMainTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        .SubItems.Add(Telefonnummer)
                        Telefonnummer = Get_Telefonnumber(objKontakt.OtherTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                        CSVString = CSVString & ";" & Telefonnummer
                        .SubItems.Add(Telefonnummer)
                        ' One line per contact, written before the trial and cancel checks, so a
                        ' cancel never drops the current contact's row.
                        Ausgabedatei.WriteLine(CSVString)
                    End With
                    '----------------------------------------------

                    If Trial AndAlso Zaehler >= 20 Then GoTo meinederror
                    If CancelRunning = True Then GoTo meinederror
                    Zaehler = Zaehler + 1
                    ProgressBarValue()
                    .ToolStripStatusLabel1.Text = CStr(Zaehler)
                End With
            End If
        Next
meinederror:

        Ausgabedatei.Close()
        Outlook_To_Simple = Zaehler
    End Function
    '----------------------------------------------------------------------------------------------------------
    'AVM Fritzbox
    Public Function Outlook_To_Fritzbox(ByVal DateiOut As String, ByVal olKontakte As Outlook.Items, ByVal WithPicture As Boolean, _
                                        ByVal Teilnehmer As String, ByVal OutputFormat As String, ByVal NamensFormat As String, _
                                        ByVal Formatiere As Boolean, ByVal FileFormat As String, ByVal PictureFolder As String) As Long
        ' Builds a Fritzbox phone book XML file from contacts that have a home, business or mobile
        ' number. It can also save each contact's first picture and link it through an imageURL
        ' element. Contacts without any of these three numbers get no ListView row and no XML
        ' element, do not advance Zaehler and do not count toward the trial limit.
        Dim Name As String = ""
        ' Index 0 holds the home number, 1 the business number and 2 the mobile number. The
        ' ListView columns and the number elements use the same order.
        Dim telefonnummer(2) As String
        Dim Zaehler As Long
        Dim objItem As Object
        Dim MyContact As Outlook.ContactItem
        Dim Pfad As String
        Dim Pfad2 As String = ""
        Dim PictureFilename = ""
        ' FritzPicturesPfad is the path prefix that goes into imageURL as the device sees it. It
        ' matters only when WithPicture is True.
        Dim FritzPicturesPfad As String = "file:///var/InternerSpeicher/FRITZ/fonpix-custom/"

        If Len(OutputFormat) = 0 Then OutputFormat = "I (V) N"

        ' Pfad is the folder part of DateiOut. Picture files are saved there or in a subfolder of
        ' it.
        Pfad = ExtractFilePath(DateiOut)

        If WithPicture Then
            If PictureFolder <> "" Then
                ' Create_Folder also returns True for an existing folder, so a second run reuses
                ' the same subfolder.
                If Create_Folder(AddBackslash(Pfad, "\"c) & PictureFolder) Then
                    Pfad2 = AddBackslash(Pfad, "\"c) & PictureFolder
                    FritzPicturesPfad = "file:///var/InternerSpeicher/FRITZ/" & PictureFolder & "/"
                Else
                    Pfad2 = Pfad
                    FritzPicturesPfad = "file:///var/InternerSpeicher/FRITZ/"
                End If
            Else
                If Create_Folder(AddBackslash(Pfad, "\"c) & "fonpix-custom") Then
                    Pfad2 = AddBackslash(Pfad, "\"c) & "fonpix-custom"
                    FritzPicturesPfad = "file:///var/InternerSpeicher/FRITZ/fonpix-custom/"
                Else
                    Pfad2 = Pfad
                    FritzPicturesPfad = "file:///var/InternerSpeicher/FRITZ/"
                End If
            End If
        End If

        Application.DoEvents()
        '------------------------------------------------------
        Dim objXMLdocument As New XmlTextWriter(DateiOut, Encoding.UTF8)
        ' This writer creates or overwrites DateiOut in UTF-8 and ignores FileFormat, unlike the
        ' CSV exports, which append. WriteStartDocument(True) marks the declaration
        ' standalone="yes".
        objXMLdocument.WriteStartDocument(True)                             ' Start document information
        objXMLdocument.Formatting = Formatting.Indented                        ' Print each element within a new line
        objXMLdocument.Indentation = 2
        ' phonebooks and phonebook stay open during the loop and are closed after the label, so a
        ' cancelled or trial run still ends with a well-formed file.
        objXMLdocument.WriteStartElement("phonebooks")                      ' Declare start element
        objXMLdocument.WriteStartElement("phonebook")                       ' Declare start element
        '----------------------------------------------------------------------------------------------
        'Get Contacts
        Zaehler = 1
        For Each objItem In olKontakte
            If TypeOf objItem Is Outlook.ContactItem Then
                MyContact = objItem

                With FrmMain
                    .Button1.Select()
                    Application.DoEvents()

                    ' All three numbers are formatted before the export decision, and the same
                    ' values feed both the ListView and the XML.
                    telefonnummer(0) = Get_Telefonnumber(MyContact.HomeTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    telefonnummer(1) = Get_Telefonnumber(MyContact.BusinessTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    telefonnummer(2) = Get_Telefonnumber(MyContact.MobileTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    ' One non-empty number is enough. A contact with only a mobile number is
                    ' exported with a single number element.
                    If telefonnummer(0) <> "" Or telefonnummer(1) <> "" Or telefonnummer(2) <> "" Then

                        With .ListView1.Items.Add(CStr(Zaehler))
                            ' Name feeds the trimmed realName element and also the picture file
                            ' name.
                            Name = Formatiere_OutlookKontakt(MyContact, NamensFormat)
                            .SubItems.Add(Name)
                            .SubItems.Add(telefonnummer(0))
                            .SubItems.Add(telefonnummer(1))
                            .SubItems.Add(telefonnummer(2))
                            ' The ListView shows ValidateEmail's result, while the XML below
                            ' writes the address only when that result is non-empty.
                            .SubItems.Add(ValidateEmail(MyContact.Email1Address))

                            ' Each contact element holds, in this order, category, person,
                            ' telephony, services and setup. Every WriteStartElement here needs
                            ' its matching WriteEndElement, or the closing calls after the loop
                            ' would end the wrong elements.
                            objXMLdocument.WriteStartElement("contact")
                            objXMLdocument.WriteStartElement("category")
                            ' category is written as 0 for every contact.
                            objXMLdocument.WriteString("0")
                            objXMLdocument.WriteEndElement()
                            objXMLdocument.WriteStartElement("person")
                            objXMLdocument.WriteStartElement("realName")
                            objXMLdocument.WriteString(Trim(Name))
                            objXMLdocument.WriteEndElement()
                            If WithPicture Then
                                ' Spaces are removed from the cleaned name before "-0.jpg" is
                                ' appended, so a name that CheckDateiname leaves as "Anna Berg"
                                ' becomes AnnaBerg-0.jpg. Two contacts whose names reduce to the
                                ' same text get the same file name and imageURL.
                                PictureFilename = Replace(CheckDateiname(Name), " ", "") & "-0.jpg"
                                ' imageURL is written only when ExportKontaktFirstPicture returns
                                ' True, so a contact without a saved picture has no such element.
                                If ExportKontaktFirstPicture(MyContact, Pfad2, PictureFilename) Then
                                    objXMLdocument.WriteStartElement("imageURL")
                                    objXMLdocument.WriteString(FritzPicturesPfad & PictureFilename)
                                    objXMLdocument.WriteEndElement()
                                End If
                            End If
                            ' Closes person, so imageURL, when present, sits inside it after
                            ' realName.
                            objXMLdocument.WriteEndElement()
                            '------------------------------------------------------------------------
                            objXMLdocument.WriteStartElement("telephony")
                            ' A number element is written only for a non-empty number, with type
                            ' home, work or mobile taken from the array index.
                            If telefonnummer(0) <> "" Then
                                objXMLdocument.WriteStartElement("number")
                                objXMLdocument.WriteAttributeString("type", "home")
                                objXMLdocument.WriteString(telefonnummer(0))
                                objXMLdocument.WriteEndElement()
                            End If
                            If telefonnummer(1) <> "" Then
                                objXMLdocument.WriteStartElement("number")
                                objXMLdocument.WriteAttributeString("type", "work")
                                objXMLdocument.WriteString(telefonnummer(1))
                                objXMLdocument.WriteEndElement()
                            End If
                            If telefonnummer(2) <> "" Then
                                objXMLdocument.WriteStartElement("number")
                                objXMLdocument.WriteAttributeString("type", "mobile")
                                ' Only the mobile number carries prio 1, whichever other numbers
                                ' the contact has.
                                objXMLdocument.WriteAttributeString("prio", "1")
                                objXMLdocument.WriteString(telefonnummer(2))
                                objXMLdocument.WriteEndElement()
                            End If
                            objXMLdocument.WriteEndElement()
                            '-------------------------------------------------------------------
                            objXMLdocument.WriteStartElement("services")
                            objXMLdocument.WriteStartElement("email")
                            ' The email element is always present and stays empty when
                            ' ValidateEmail returns an empty string. Otherwise the raw
                            ' Email1Address text is written, not ValidateEmail's result.
                            If ValidateEmail(MyContact.Email1Address) <> "" Then objXMLdocument.WriteString(MyContact.Email1Address)
                            objXMLdocument.WriteEndElement()
                            objXMLdocument.WriteEndElement()
                            '-------------------------------------------------------------------
                            objXMLdocument.WriteStartElement("setup")
                            objXMLdocument.WriteStartElement("ringTone")
                            objXMLdocument.WriteEndElement()
                            objXMLdocument.WriteStartElement("ringVolume")
                            objXMLdocument.WriteEndElement()
                            objXMLdocument.WriteEndElement()
                            ' Closes contact, leaving phonebook open for the next one.
                            objXMLdocument.WriteEndElement()
                        End With


                        ' These checks sit inside the number test, so only exported contacts
                        ' advance Zaehler. Ten contacts of which seven have numbers return 8 after
                        ' a full run.
                        If Trial AndAlso Zaehler >= 20 Then GoTo meinederror
                        If CancelRunning = True Then GoTo meinederror
                        Zaehler = Zaehler + 1
                        ProgressBarValue()
                        .ToolStripStatusLabel1.Text = CStr(Zaehler)
                    End If
                End With
            End If
        Next
meinederror:
        '-----------------------------------------------
        objXMLdocument.WriteEndElement()    ' Close phonebook element
        ' Closes phonebooks after phonebook above. WriteEndDocument then closes anything still
        ' open, and Flush and Close push the buffered text to the file.
        objXMLdocument.WriteEndElement()    ' Close the element complete
        objXMLdocument.WriteEndDocument()   ' End document
        objXMLdocument.Flush()              ' Flush the created document
        objXMLdocument.Close()              ' Close the instance of document
        '---------------------------------------------------------
        If WithPicture Then
            ' After the export, a file named ContactPicture.jpg in the picture folder is deleted
            ' if present. The per-contact -0.jpg files are kept.
            If File_Exist(AddBackslash(Pfad2, "\"c) & "ContactPicture.jpg") Then File_Delete(AddBackslash(Pfad2, "\"c) & "ContactPicture.jpg")
        End If
        ' After a full run the result is one more than the number of exported contacts. After a
        ' trial or cancel stop it equals that number.
        Outlook_To_Fritzbox = Zaehler
    End Function

    '----------------------------------------------------------------------------------------------------------
    'GrandStream GXV3140
    Public Function Outlook_To_GrandStreamGXV(ByVal DateiOut As String, ByVal olKontakte As Outlook.Items, ByVal Teilnehmer As String, _
                                            ByVal OutputFormat As String,
                                           ByVal NamensFormat As String, _
                                           ByVal Formatiere As Boolean, ByVal FileFormat As String) As Long
        ' Writes a Grandstream AddressBook XML file with a version element and one Contact per
        ' contact that has a home, business or mobile number, each number as a typed Phone
        ' element. As in the Fritzbox export, contacts without numbers are skipped entirely, the
        ' writer overwrites DateiOut in UTF-8, and FileFormat is not read.
        Dim Name As String = ""
        Dim telefonnummer(2) As String
        Dim Zaehler As Long
        Dim objItem As Object
        Dim MyContact As Outlook.ContactItem

        ' The caller's OutputFormat is replaced before any number is formatted, so every number
        ' here uses "IVN".
        OutputFormat = "IVN"
        Application.DoEvents()
        '------------------------------------------------------
        Dim objXMLdocument As New XmlTextWriter(DateiOut, Encoding.UTF8)
        ' The declaration is written as a processing instruction named xml, with the UTF-8
        ' encoding spelled out. Since WriteStartDocument is not called, no WriteEndDocument
        ' follows later.
        objXMLdocument.Formatting = Formatting.Indented
        objXMLdocument.WriteProcessingInstruction("xml", "version=""1.0"" encoding=""UTF-8""") ' Start document information
        objXMLdocument.Indentation = 4
        objXMLdocument.WriteStartElement("AddressBook")                                       ' Declare start element
        objXMLdocument.WriteStartElement("version")                       ' Declare start element
        objXMLdocument.WriteString("1")
        objXMLdocument.WriteEndElement()
        '----------------------------------------------------
        FrmMain.ListView1.Items.Clear()
        ' Only this export empties the ListView before its loop. The other four add their rows
        ' after any rows already there.
        Zaehler = 1
        For Each objItem In olKontakte
            If TypeOf objItem Is Outlook.ContactItem Then
                MyContact = objItem

                With FrmMain
                    .Button1.Select()
                    Application.DoEvents()

                    telefonnummer(0) = Get_Telefonnumber(MyContact.HomeTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    telefonnummer(1) = Get_Telefonnumber(MyContact.BusinessTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    telefonnummer(2) = Get_Telefonnumber(MyContact.MobileTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If telefonnummer(0) <> "" Or telefonnummer(1) <> "" Or telefonnummer(2) <> "" Then

                        ' For this format the ListView row shows the trimmed first and last name
                        ' in separate columns, followed by the three numbers.
                        With .ListView1.Items.Add(CStr(Zaehler))
                            Name = Formatiere_OutlookKontakt(MyContact, NamensFormat)
                            .SubItems.Add(Trim(MyContact.FirstName))
                            .SubItems.Add(Trim(MyContact.LastName))
                            .SubItems.Add(telefonnummer(0))
                            .SubItems.Add(telefonnummer(1))
                            .SubItems.Add(telefonnummer(2))

                            ' A Contact holds FirstName, LastName and up to three Phone elements.
                            ' Each Phone has a type attribute, the number and an accountindex of
                            ' 0.
                            objXMLdocument.WriteStartElement("Contact")
                            'Firstname
                            If Trim(MyContact.FirstName) = "" Then
                                ' A blank first name is written as a single space rather than left
                                ' empty. A contact with neither first nor last name therefore gets
                                ' a space in both elements.
                                objXMLdocument.WriteElementString("FirstName", " ")
                            Else
                                objXMLdocument.WriteElementString("FirstName", Trim(MyContact.FirstName))
                            End If
                            'Lastname
                            If Trim(MyContact.LastName) = "" Then
                                objXMLdocument.WriteElementString("LastName", " ")
                            Else
                                objXMLdocument.WriteElementString("LastName", Trim(MyContact.LastName))
                            End If

                            ' Home, Work and Mobile map to indexes 0, 1 and 2, and an empty number
                            ' produces no Phone element.
                            If telefonnummer(0) <> "" Then
                                objXMLdocument.WriteStartElement("Phone")
                                objXMLdocument.WriteAttributeString("type", "Home")
                                objXMLdocument.WriteElementString("phonenumber", telefonnummer(0))
                                objXMLdocument.WriteElementString("accountindex", "0")
                                objXMLdocument.WriteEndElement()
                            End If

                            If telefonnummer(1) <> "" Then
                                objXMLdocument.WriteStartElement("Phone")
                                objXMLdocument.WriteAttributeString("type", "Work")
                                objXMLdocument.WriteElementString("phonenumber", telefonnummer(1))
                                objXMLdocument.WriteElementString("accountindex", "0")
                                objXMLdocument.WriteEndElement()
                            End If

                            If telefonnummer(2) <> "" Then
                                objXMLdocument.WriteStartElement("Phone")
                                objXMLdocument.WriteAttributeString("type", "Mobile")
                                objXMLdocument.WriteElementString("phonenumber", telefonnummer(2))
                                objXMLdocument.WriteElementString("accountindex", "0")
                                objXMLdocument.WriteEndElement()
                            End If

                            ' Closes Contact, so AddressBook stays the only open element between
                            ' contacts.
                            objXMLdocument.WriteEndElement()
                            '----------------------------------------------------
                        End With


                        ' As in the Fritzbox export, only contacts with a number advance Zaehler
                        ' and count toward the limit of 20 in trial mode.
                        If Trial AndAlso Zaehler >= 20 Then GoTo meinederror
                        If CancelRunning = True Then GoTo meinederror
                        Zaehler = Zaehler + 1
                        ProgressBarValue()
                        .ToolStripStatusLabel1.Text = CStr(Zaehler)
                    End If
                End With
            End If
        Next
meinederror:
        '-----------------------------------------------
        objXMLdocument.WriteEndElement()    ' Close the element complete
        ' The WriteEndElement just above closes AddressBook. version was closed before the loop,
        ' so AddressBook was the only element still open.
        objXMLdocument.Flush()              ' Flush the created document
        objXMLdocument.Close()              ' Close the instance of document
        '-----------------------------

        Outlook_To_GrandStreamGXV = Zaehler
    End Function

    '----------------------------------------------------------------------------------------------------------
    'GrandStream GXP21xx
    Public Function Outlook_To_GrandStreamGXP(ByVal DateiOut As String, ByVal olKontakte As Outlook.Items, ByVal Teilnehmer As String, _
                                            ByVal OutputFormat As String,
                                           ByVal NamensFormat As String, _
                                           ByVal Formatiere As Boolean, ByVal FileFormat As String) As Long
        ' Writes a Grandstream AddressBook XML file in which each non-empty number becomes a
        ' Contact of its own. LastName holds the formatted name, a space and Extension4,
        ' Extension2 or Extension6 for home, business or mobile, and FirstName is a single space.
        ' A contact with a home and a mobile number yields two Contact elements, while the
        ' ListView gets one row and Zaehler grows by one.
        Dim Name As String = ""
        Dim telefonnummer(2) As String
        Dim Zaehler As Long
        Dim objItem As Object
        Dim MyContact As Outlook.ContactItem

        ' As in the GXV export, the caller's OutputFormat is replaced, so every number is
        ' formatted with "IVN".
        OutputFormat = "IVN"
        Application.DoEvents()
        '------------------------------------------------------
        Dim objXMLdocument As New XmlTextWriter(DateiOut, Encoding.UTF8)
        ' The writer uses UTF-8, the encoding that this declaration, naming none, implies.
        objXMLdocument.WriteProcessingInstruction("xml", "version=""1.0""") ' Start document information
        objXMLdocument.Formatting = Formatting.Indented                        ' Print each element within a new line
        objXMLdocument.Indentation = 4
        ' Unlike the GXV file, no version element precedes the contacts, and AddressBook is the
        ' only element open during the loop.
        objXMLdocument.WriteStartElement("AddressBook")                      ' Declare start element
        '----------------------------------------------------------------------------------------------
        'Get Contacts
        Zaehler = 1
        For Each objItem In olKontakte
            If TypeOf objItem Is Outlook.ContactItem Then
                MyContact = objItem

                With FrmMain
                    .Button1.Select()
                    Application.DoEvents()

                    telefonnummer(0) = Get_Telefonnumber(MyContact.HomeTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    telefonnummer(1) = Get_Telefonnumber(MyContact.BusinessTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    telefonnummer(2) = Get_Telefonnumber(MyContact.MobileTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If telefonnummer(0) <> "" Or telefonnummer(1) <> "" Or telefonnummer(2) <> "" Then

                        With .ListView1.Items.Add(CStr(Zaehler))
                            Name = Formatiere_OutlookKontakt(MyContact, NamensFormat)
                            .SubItems.Add(Trim(MyContact.FirstName))
                            .SubItems.Add(Trim(MyContact.LastName))
                            .SubItems.Add(telefonnummer(0))
                            .SubItems.Add(telefonnummer(1))
                            .SubItems.Add(telefonnummer(2))

                            ' Each number check below writes a complete Contact, opening and
                            ' closing it, so any combination of the three numbers gives one to
                            ' three independent elements.
                            If telefonnummer(0) <> "" Then
                                objXMLdocument.WriteStartElement("Contact")
                                ' The Phone elements in this export carry no type attribute. The
                                ' kind of number shows only through the suffix on LastName.
                                objXMLdocument.WriteElementString("LastName", Name & " " & Extension4)
                                objXMLdocument.WriteElementString("FirstName", " ")
                                objXMLdocument.WriteStartElement("Phone")
                                objXMLdocument.WriteElementString("phonenumber", telefonnummer(0))
                                objXMLdocument.WriteElementString("accountindex", "0")
                                objXMLdocument.WriteEndElement()
                                objXMLdocument.WriteEndElement()
                            End If
                            If telefonnummer(1) <> "" Then
                                objXMLdocument.WriteStartElement("Contact")
                                objXMLdocument.WriteElementString("LastName", Name & " " & Extension2)
                                objXMLdocument.WriteElementString("FirstName", " ")
                                objXMLdocument.WriteStartElement("Phone")
                                objXMLdocument.WriteElementString("phonenumber", telefonnummer(1))
                                objXMLdocument.WriteElementString("accountindex", "0")
                                objXMLdocument.WriteEndElement()
                                objXMLdocument.WriteEndElement()
                            End If
                            If telefonnummer(2) <> "" Then
                                objXMLdocument.WriteStartElement("Contact")
                                objXMLdocument.WriteElementString("LastName", Name & " " & Extension6)
                                objXMLdocument.WriteElementString("FirstName", " ")
                                objXMLdocument.WriteStartElement("Phone")
                                objXMLdocument.WriteElementString("phonenumber", telefonnummer(2))
                                objXMLdocument.WriteElementString("accountindex", "0")
                                objXMLdocument.WriteEndElement()
                                objXMLdocument.WriteEndElement()
                            End If
                        End With


                        ' Only contacts with at least one number advance Zaehler, however many
                        ' Contact elements they produced.
                        If Trial AndAlso Zaehler >= 20 Then GoTo meinederror
                        If CancelRunning = True Then GoTo meinederror
                        Zaehler = Zaehler + 1
                        ProgressBarValue()
                        .ToolStripStatusLabel1.Text = CStr(Zaehler)
                    End If
                End With
            End If
        Next
meinederror:
        '-----------------------------------------------
        objXMLdocument.WriteEndElement()    ' Close phonebook element
        ' The WriteEndElement above closes AddressBook before the writer is flushed and closed,
        ' for full runs and early exits alike.
        objXMLdocument.Flush()              ' Flush the created document
        objXMLdocument.Close()              ' Close the instance of document

        ' Returns the counter with the same meaning as in the other XML exports.
        Outlook_To_GrandStreamGXP = Zaehler
    End Function

    ''' <summary>
    ''' Returns True when the folder already exists or has just been created. Returns False when
    ''' CreateDirectory throws, for example on an invalid path or missing rights, and the exception
    ''' is dropped.
    ''' </summary>
    Public Function Create_Folder(ByVal myPath As String) As Boolean
        If Not System.IO.Directory.Exists(myPath) Then
            Try
                ' CreateDirectory also creates any missing parent folders, so a nested path
                ' succeeds in one call.
                System.IO.Directory.CreateDirectory(myPath)
                Return True
            Catch ex As Exception
                Return False
            End Try
        Else
            Return True
        End If
    End Function

End Module
