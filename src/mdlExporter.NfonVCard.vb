' Exports Outlook contacts from an Outlook.Items collection to one of three targets: a
' semicolon-separated file with one line per phone number, one file holding many vCards, or a
' folder holding one .vcf file per contact. Every exporter walks the items, skips any that do not
' cast to ContactItem, takes the name from Formatiere_OutlookKontakt and each number from
' Get_Telefonnumber, and writes nothing for an empty result. Each contact also fills rows of
' FrmMain.ListView1 while the status label and progress bar advance. The loops stop early on
' CancelRunning or, in Trial mode, at 20 contacts or files. Outlook_To_VCARDS hands each contact
' to Write_VCard, which uses VCard_Typ to shape type parameters per vCard version.
Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Environment

Imports System.Drawing.Printing

Partial Module mdlExporter

    ''' <summary>
    ''' Writes DateiOut as a five-column list that matches the header, one line per non-empty phone
    ''' number of each contact. The name gets one of Extension1 to Extension8 as a suffix, depending
    ''' on which of the eight Outlook phone fields the number came from. Returns the counter i,
    ''' which starts at 1 and grows once per ContactItem, named or not, so 5 contacts without a
    ''' cancel give 6.
    ''' </summary>
    Public Function Outlook_To_Nfon(ByVal DateiOut As String, ByVal olKontakte As Outlook.Items, ByVal Teilnehmer As String, ByVal OutputFormat As String, _
                                    ByVal NamensFormat As String, ByVal Formatiere As Boolean, ByVal FileFormat As String) As Long

        Dim objItem As Object, objOutlookKontaktItem As Microsoft.Office.Interop.Outlook.ContactItem
        Dim tmpString As String = "", tmpTel As String = "", tmpDispName As String = ""
        Dim tmpLen As Integer = 0
        Dim i As Long
        ' An empty OutputFormat falls back to "I (V) N", which every Get_Telefonnumber call below
        ' then receives.
        If Len(OutputFormat) = 0 Then OutputFormat = "I (V) N"


        ' Maps the FileFormat text to an encoding; any other text gets Encoding.Default, the
        ' platform's default encoding.
        Dim enc As Object
        If FileFormat = "UTF-8" Then
            enc = System.Text.Encoding.UTF8
        ElseIf FileFormat = "Unicode" Then
            enc = System.Text.Encoding.Unicode
        ElseIf FileFormat = "ASCII" Then
            enc = System.Text.Encoding.ASCII
        Else
            enc = System.Text.Encoding.Default
        End If

        Application.DoEvents()
        ' The second argument True opens DateiOut for appending, so earlier content stays and the
        ' header line is added after it; a missing file is created.
        Dim objWriter As New System.IO.StreamWriter(DateiOut, True, enc)

        Dim header As String = "displayName;destination;visibleFor;vpnTargetNumber;vpnProvider"
        objWriter.WriteLine(header)

        i = 1
        For Each objItem In olKontakte
            'Kontakteinträge durchsuchen

            objOutlookKontaktItem = TryCast(objItem, Microsoft.Office.Interop.Outlook.ContactItem)
            ' Items that do not cast to ContactItem are skipped without advancing i, the progress
            ' bar or the status label.
            If objOutlookKontaktItem Is Nothing Then
            Else
                ' Selecting Button1 and calling DoEvents once per contact lets the form repaint
                ' and handle input during a long export.
                FrmMain.Button1.Select()
                Application.DoEvents()
                With FrmMain.ListView1.Items
                    tmpDispName = Formatiere_OutlookKontakt(objOutlookKontaktItem, NamensFormat)
                    ' A contact whose formatted name is empty gets no rows and no lines, but it
                    ' still counts toward i further down.
                    If tmpDispName = "" Then
                    Else
                        ' The same block repeats for each of the eight phone fields, and this
                        ' order sets the order of rows in the list and of lines in the file.
                        tmpTel = Get_Telefonnumber(objOutlookKontaktItem.PrimaryTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                        If tmpTel = "" Then 'oder ungültig

                        Else
                            tmpLen = Len(mdlMain.Extension1)
                            ' The name is cut to 50 minus the suffix length before the suffix is
                            ' added, so with a 3-character Extension1, mdlMain.Left is asked for
                            ' 47 characters of the name.
                            tmpString = mdlMain.Left(tmpDispName, 50 - tmpLen) & mdlMain.Extension1
                            ' One ListView row per number holds index i, the suffixed name, the
                            ' number and Teilnehmer, mirroring the file line, whose two trailing
                            ' semicolons leave vpnTargetNumber and vpnProvider empty. Every row of
                            ' one contact shows the same i.
                            With .Add(CStr(i))
                                .SubItems.Add(tmpString)
                                .SubItems.Add(tmpTel)
                                .SubItems.Add(Teilnehmer)
                                'Export
                                objWriter.WriteLine(tmpString & ";" & tmpTel & ";" & Teilnehmer & ";;")
                            End With
                        End If
                        ' The business number pairs with Extension2, and each following block
                        ' pairs its field with the next Extension, ending with
                        ' OtherTelephoneNumber and Extension8.
                        tmpTel = Get_Telefonnumber(objOutlookKontaktItem.BusinessTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)

                        If tmpTel = "" Then 'oder ungültig

                        Else
                            tmpLen = Len(mdlMain.Extension2)
                            tmpString = mdlMain.Left(tmpDispName, 50 - tmpLen) & mdlMain.Extension2
                            With .Add(CStr(i))
                                .SubItems.Add(tmpString)
                                .SubItems.Add(tmpTel)
                                .SubItems.Add(Teilnehmer)
                                'Export
                                objWriter.WriteLine(tmpString & ";" & tmpTel & ";" & Teilnehmer & ";;")
                            End With
                        End If
                        tmpTel = Get_Telefonnumber(objOutlookKontaktItem.Business2TelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)

                        If tmpTel = "" Then 'oder ungültig

                        Else
                            tmpLen = Len(mdlMain.Extension3)
                            tmpString = mdlMain.Left(tmpDispName, 50 - tmpLen) & mdlMain.Extension3
                            With .Add(CStr(i))
                                .SubItems.Add(tmpString)
                                .SubItems.Add(tmpTel)
                                .SubItems.Add(Teilnehmer)
                                'Export
                                objWriter.WriteLine(tmpString & ";" & tmpTel & ";" & Teilnehmer & ";;")
                            End With
                        End If
                        tmpTel = Get_Telefonnumber(objOutlookKontaktItem.HomeTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)

                        If tmpTel = "" Then 'oder ungültig

                        Else
                            tmpLen = Len(mdlMain.Extension4)
                            tmpString = mdlMain.Left(tmpDispName, 50 - tmpLen) & mdlMain.Extension4
                            With .Add(CStr(i))
                                .SubItems.Add(tmpString)
                                .SubItems.Add(tmpTel)
                                .SubItems.Add(Teilnehmer)
                                'Export
                                objWriter.WriteLine(tmpString & ";" & tmpTel & ";" & Teilnehmer & ";;")
                            End With
                        End If
                        tmpTel = Get_Telefonnumber(objOutlookKontaktItem.Home2TelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)

                        If tmpTel = "" Then 'oder ungültig

                        Else
                            tmpLen = Len(mdlMain.Extension5)
                            tmpString = mdlMain.Left(tmpDispName, 50 - tmpLen) & mdlMain.Extension5
                            With .Add(CStr(i))
                                .SubItems.Add(tmpString)
                                .SubItems.Add(tmpTel)
                                .SubItems.Add(Teilnehmer)
                                'Export
                                objWriter.WriteLine(tmpString & ";" & tmpTel & ";" & Teilnehmer & ";;")
                            End With
                        End If
                        tmpTel = Get_Telefonnumber(objOutlookKontaktItem.MobileTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)

                        If tmpTel = "" Then 'oder ungültig

                        Else
                            tmpLen = Len(mdlMain.Extension6)
                            tmpString = mdlMain.Left(tmpDispName, 50 - tmpLen) & mdlMain.Extension6
                            With .Add(CStr(i))
                                .SubItems.Add(tmpString)
                                .SubItems.Add(tmpTel)
                                .SubItems.Add(Teilnehmer)
                                'Export
                                objWriter.WriteLine(tmpString & ";" & tmpTel & ";" & Teilnehmer & ";;")
                            End With
                        End If
                        tmpTel = Get_Telefonnumber(objOutlookKontaktItem.CompanyMainTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)

                        If tmpTel = "" Then 'oder ungültig

                        Else
                            tmpLen = Len(mdlMain.Extension7)
                            tmpString = mdlMain.Left(tmpDispName, 50 - tmpLen) & mdlMain.Extension7
                            With .Add(CStr(i))
                                .SubItems.Add(tmpString)
                                .SubItems.Add(tmpTel)
                                .SubItems.Add(Teilnehmer)
                                'Export
                                objWriter.WriteLine(tmpString & ";" & tmpTel & ";" & Teilnehmer & ";;")
                            End With
                        End If
                        tmpTel = Get_Telefonnumber(objOutlookKontaktItem.OtherTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)


                        If tmpTel = "" Then 'oder ungültig

                        Else
                            tmpLen = Len(mdlMain.Extension8)
                            tmpString = mdlMain.Left(tmpDispName, 50 - tmpLen) & mdlMain.Extension8
                            With .Add(CStr(i))
                                .SubItems.Add(tmpString)
                                .SubItems.Add(tmpTel)
                                .SubItems.Add(Teilnehmer)
                                'Export
                                objWriter.WriteLine(tmpString & ";" & tmpTel & ";" & Teilnehmer & ";;")
                            End With
                        End If
                    End If
                End With
                ' The trial check runs before i is incremented, so a trial run stops after the
                ' contact with i = 20 and returns 20.
                If Trial Then
                    If i >= 20 Then Exit For
                End If
                ' A cancel also exits before the increment, so after a cancel the returned i
                ' equals the number of contacts handled, while a run that finishes returns one
                ' more than that.
                If CancelRunning Then Exit For
                i = i + 1
                ProgressBarValue()
                ' The status label shows the index of the next contact, since i has already been
                ' incremented.
                FrmMain.ToolStripStatusLabel1.Text = i
            End If
        Next
        ' The writer is closed here after the loop, which flushes the buffered lines into
        ' DateiOut.
        objWriter.Close()
        Outlook_To_Nfon = i

    End Function

    ''' <summary>
    ''' Appends every contact as a card to the single file DateiOut. Without Gigaset this is a vCard
    ''' 3.0 card with names, company, phones, addresses and e-mail. With Gigaset it is a short vCard
    ''' 2.1 card with a name of at most 16 characters, three numbers and e-mail. Counting, the trial
    ''' limit, the cancel check and the return value follow the same rules as in Outlook_To_Nfon.
    ''' </summary>
    Public Function Outlook_To_VCARD(ByVal DateiOut As String, ByVal olKontakte As Outlook.Items, ByVal Teilnehmer As String, ByVal OutputFormat As String, _
                                     ByVal NamensFormat As String, ByVal Formatiere As Boolean, ByVal FileFormat As String, ByVal Gigaset As Boolean) As Long


        Dim objItem As Object, objOutlookKontaktItem As Microsoft.Office.Interop.Outlook.ContactItem
        Dim tmpString As String = "", tmpTel As String = ""
        Dim i As Long


        Dim Documents As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        If Len(OutputFormat) = 0 Then OutputFormat = "I (V) N"

        Dim enc As Object
        If FileFormat = "UTF-8" Then
            enc = System.Text.Encoding.UTF8
        ElseIf FileFormat = "Unicode" Then
            enc = System.Text.Encoding.Unicode
        ElseIf FileFormat = "ASCII" Then
            enc = System.Text.Encoding.ASCII
        Else
            enc = System.Text.Encoding.Default
        End If

        Application.DoEvents()


        ' This file is also opened for appending, so cards from an earlier run stay in DateiOut
        ' ahead of the new ones.
        Dim objWriter As New System.IO.StreamWriter(DateiOut, True, enc)

        i = 1

        For Each objItem In olKontakte

            objOutlookKontaktItem = TryCast(objItem, Microsoft.Office.Interop.Outlook.ContactItem)
            If objOutlookKontaktItem Is Nothing Then
            Else

                FrmMain.Button1.Select()
                Application.DoEvents()
                Dim lvi As System.Windows.Forms.ListViewItem  'ListViewItem
                ' Unlike the Nfon export, the row is added before the name is looked at, so every
                ' contact gets exactly one row, even one with an empty name.
                lvi = FrmMain.ListView1.Items.Add(CStr(i))
                tmpString = Formatiere_OutlookKontakt(objOutlookKontaktItem, NamensFormat)

                ' The two branches fill different ListView columns: name, home, work and mobile
                ' here; name, mobile, work, home and e-mail in the Gigaset branch.
                If Gigaset = False Then
                    lvi.SubItems.Add(tmpString)

                    objWriter.WriteLine("BEGIN:VCARD")
                    objWriter.WriteLine("VERSION:3.0")
                    ' N and FN come from the raw first and last name, not the formatted one. N
                    ' holds the family name first, then the given name, and leaves the remaining
                    ' components empty.
                    objWriter.WriteLine("N:" & Trim(objOutlookKontaktItem.LastName) & ";" & Trim(objOutlookKontaktItem.FirstName) & ";;;")
                    ' The outer Trim drops the joining space when either part is empty; for
                    ' example, an empty first name and the last name "Smith" give "FN:Smith".
                    objWriter.WriteLine("FN:" & Trim(Trim(objOutlookKontaktItem.FirstName) & " " & Trim(objOutlookKontaktItem.LastName)))

                    If Trim(objOutlookKontaktItem.CompanyName) <> "" Then objWriter.WriteLine("ORG:" & Trim(objOutlookKontaktItem.CompanyName))

                    ' An empty number writes no TEL line, yet home, work and mobile still fill
                    ' their list columns, empty or not; the two fax numbers go only to the file.
                    tmpTel = Get_Telefonnumber(objOutlookKontaktItem.HomeTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If tmpTel <> "" Then objWriter.WriteLine("TEL;type=HOME;type=pref:" & tmpTel)
                    lvi.SubItems.Add(tmpTel)

                    tmpTel = Get_Telefonnumber(objOutlookKontaktItem.HomeFaxNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If tmpTel <> "" Then objWriter.WriteLine("TEL;type=HOME;type=FAX:" & tmpTel)

                    tmpTel = Get_Telefonnumber(objOutlookKontaktItem.BusinessTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If tmpTel <> "" Then objWriter.WriteLine("TEL;type=WORK:" & tmpTel)
                    lvi.SubItems.Add(tmpTel)

                    tmpTel = Get_Telefonnumber(objOutlookKontaktItem.BusinessFaxNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If tmpTel <> "" Then objWriter.WriteLine("TEL;type=WORK;type=FAX:" & tmpTel)

                    tmpTel = Get_Telefonnumber(objOutlookKontaktItem.MobileTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If tmpTel <> "" Then objWriter.WriteLine("TEL;type=CELL:" & tmpTel)
                    lvi.SubItems.Add(tmpTel)

                    ' An address is written when any of postal code, street or city is set. The
                    ' post box, extended address, region and country components stay empty, so
                    ' street, city and postal code land in the third, fourth and sixth positions.
                    If objOutlookKontaktItem.HomeAddressPostalCode <> "" Or objOutlookKontaktItem.HomeAddressStreet <> "" Or objOutlookKontaktItem.HomeAddressCity <> "" Then
                        objWriter.WriteLine("ADR;type=HOME;type=pref:;;" & objOutlookKontaktItem.HomeAddressStreet & ";" & objOutlookKontaktItem.HomeAddressCity & ";;" & objOutlookKontaktItem.HomeAddressPostalCode & ";")
                    End If
                    If objOutlookKontaktItem.BusinessAddressPostalCode <> "" Or objOutlookKontaktItem.BusinessAddressStreet <> "" Or objOutlookKontaktItem.BusinessAddressCity <> "" Then
                        objWriter.WriteLine("ADR;type=WORK;type=pref:;;" & objOutlookKontaktItem.BusinessAddressStreet & ";" & objOutlookKontaktItem.BusinessAddressCity & ";;" & objOutlookKontaktItem.BusinessAddressPostalCode & ";")
                    End If
                    'Email wird exportiert
                    If ValidateEmail(Trim(objOutlookKontaktItem.Email1Address)) <> "" Then
                        ' The address is written only when ValidateEmail returns a non-empty text
                        ' for the trimmed Email1Address.
                        objWriter.WriteLine("EMAIL;type=INTERNET;type=pref:" & Trim(objOutlookKontaktItem.Email1Address))
                    End If

                    objWriter.WriteLine("END:VCARD")

                Else

                    objWriter.WriteLine("BEGIN:VCARD")
                    objWriter.WriteLine("VERSION:2.1")

                    ' Names longer than 16 characters keep only their first 16; the length check
                    ' stops Substring from throwing on shorter names.
                    If Len(tmpString) > 16 Then tmpString = tmpString.Substring(0, 16)
                    ' The whole name goes into the second N component, and the family name
                    ' component stays empty.
                    objWriter.WriteLine("N:;" & tmpString)
                    lvi.SubItems.Add(tmpString)

                    tmpTel = Get_Telefonnumber(objOutlookKontaktItem.MobileTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If tmpTel <> "" Then objWriter.WriteLine("TEL;CELL:" & tmpTel)
                    lvi.SubItems.Add(tmpTel)

                    tmpTel = Get_Telefonnumber(objOutlookKontaktItem.BusinessTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If tmpTel <> "" Then objWriter.WriteLine("TEL;WORK:" & tmpTel)
                    lvi.SubItems.Add(tmpTel)

                    tmpTel = Get_Telefonnumber(objOutlookKontaktItem.HomeTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If tmpTel <> "" Then objWriter.WriteLine("TEL;HOME:" & tmpTel)
                    lvi.SubItems.Add(tmpTel)
                    If ValidateEmail(Trim(objOutlookKontaktItem.Email1Address)) <> "" Then
                        objWriter.WriteLine("EMAIL:" & Trim(objOutlookKontaktItem.Email1Address))
                    End If
                    ' The e-mail column shows what ValidateEmail returns for the untrimmed
                    ' address, while the check above it uses the trimmed one.
                    lvi.SubItems.Add(ValidateEmail(objOutlookKontaktItem.Email1Address))

                    objWriter.WriteLine("END:VCARD")
                End If

                If Trial Then
                    If i >= 20 Then Exit For
                End If

                If CancelRunning Then Exit For

                i = i + 1

                ProgressBarValue()

                FrmMain.ToolStripStatusLabel1.Text = i
            End If
        Next
        objWriter.Close()
        Outlook_To_VCARD = i

    End Function

    ''' <summary>
    ''' Writes one .vcf file per contact into OutlookExporter\VCard2, VCard3 or VCard4 under the
    ''' user's Documents folder, with Version choosing the folder. The counter i numbers the
    ''' contacts handed to Write_VCard, while k counts the files actually written; the trial limit
    ''' and the result both use k.
    ''' </summary>
    Public Function Outlook_To_VCARDS(ByVal olKontakte As Outlook.Items, ByVal Version As Integer, ByVal OutputFormat As String, ByVal NamensFormat As String, _
                                      ByVal Formatiere As Boolean, ByVal FileFormat As String) As Long
        Dim objItem As Object, objOutlookKontaktItem As Microsoft.Office.Interop.Outlook.ContactItem
        Dim i As Long, k As Integer
        Dim Documents As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Dim VCardPath As String = "", tmpResult As Boolean, Bilder As Boolean

        ' Pictures are included only when the MitBilder setting in the Settings section reads as
        ' the number 1; the default "0" and any other value leave Bilder False.
        If Val(Get_InI("Settings", "MitBilder", "0")) = 1 Then
            Bilder = True
        End If

        ' A Version other than 2, 3 or 4 leaves VCardPath empty when Create_Folder is called.
        Select Case Version
            Case 2
                VCardPath = AddBackslash(Documents, "\"c) & "OutlookExporter\VCard2"
            Case 3
                VCardPath = AddBackslash(Documents, "\"c) & "OutlookExporter\VCard3"
            Case 4
                VCardPath = AddBackslash(Documents, "\"c) & "OutlookExporter\VCard4"
        End Select


        ' If the folder cannot be created, a message names it and the function returns 0, since i
        ' has not been set yet.
        If Create_Folder(VCardPath) = False Then
            MsgBox("Verzeichnis " & VCardPath & " kann nicht erstellt werden", vbCritical + vbOKOnly, PKtName)
            Outlook_To_VCARDS = i
            Exit Function
        Else
            Cursor.Current = Cursors.WaitCursor
            i = 1
            For Each objItem In olKontakte
                objOutlookKontaktItem = TryCast(objItem, Microsoft.Office.Interop.Outlook.ContactItem)
                If objOutlookKontaktItem Is Nothing Then
                Else
                    FrmMain.Button1.Select()
                    Application.DoEvents()

                    ' i advances for every contact, written or not, so a contact without a name
                    ' leaves a gap in the row numbers.
                    tmpResult = Write_VCard(CInt(i), objOutlookKontaktItem, Version, VCardPath, Bilder, OutputFormat, NamensFormat, Formatiere, FileFormat)
                    i = i + 1
                    ProgressBarValue()
                    ' Only a True result from Write_VCard counts in k and updates the status
                    ' label.
                    If tmpResult Then
                        k = k + 1
                        FrmMain.ToolStripStatusLabel1.Text = k
                    End If

                    ' Here the trial limit counts written files, so the loop ends right after the
                    ' 20th file.
                    If Trial Then
                        If k >= 20 Then Exit For
                    End If

                    If CancelRunning Then Exit For
                End If
            Next
            Cursor.Current = Cursors.Default
            ' The progress bar is shown full while the pop-up reports the label's count and the
            ' folder, and is then reset to its minimum.
            FrmMain.ToolStripProgressBar1.Value = FrmMain.ToolStripProgressBar1.Maximum
            ShowPopUpForm("Fertig, " & FrmMain.ToolStripStatusLabel1.Text & " Adressen exportiert in " & vbCrLf & VCardPath, "OK", 5000)
            FrmMain.Label17.Visible = True
            FrmMain.ToolStripProgressBar1.Value = FrmMain.ToolStripProgressBar1.Minimum
            ' The result is read back from the status label with Val, so it equals k once at least
            ' one file has been written.
            Outlook_To_VCARDS = Val(FrmMain.ToolStripStatusLabel1.Text)
        End If
    End Function

    ''' <summary>
    ''' Writes one .vcf file for olKontakt into VCardPath, named after the formatted name, in vCard
    ''' 2.1, 3.0 or 4.0 as Version (2, 3, 4) says and in FileFormat's encoding. With Bilder the
    ''' contact's first picture goes in as PHOTO. Lists the contact as row Index of ListView1.
    ''' Returns True when the file was written; a contact without a name gives no file.
    ''' </summary>
    Public Function Write_VCard(ByVal Index As Integer, ByVal olKontakt As Outlook.ContactItem, ByVal Version As Integer, ByVal VCardPath As String, ByVal Bilder As Boolean, _
                                ByVal OutputFormat As String, ByVal NamensFormat As String, ByVal Formatiere As Boolean, ByVal FileFormat As String) As Boolean
        ' The formatted name serves as the file name, the FN value and the list text; an empty
        ' name ends the function with False before any file or row is made.
        Dim tmpName As String = Formatiere_OutlookKontakt(olKontakt, NamensFormat)
        Dim tmpTel As String
        Write_VCard = False
        If tmpName = "" Then Exit Function
        If Len(OutputFormat) = 0 Then OutputFormat = "I (V) N"

        Try
            ' Append is False, so an existing file of the same name is replaced, and two contacts
            ' with the same formatted name end up as one file holding the later one. Using closes
            ' the writer even when a step inside throws.
            Using objWriter As New System.IO.StreamWriter(AddBackslash(VCardPath, "\"c) & CheckDateiname(tmpName) & ".vcf", False, Get_FileEncoding(FileFormat))
                ' The row is added only after the file has been opened, so a file that cannot be
                ' created leaves no row.
                Dim lvi As System.Windows.Forms.ListViewItem = FrmMain.ListView1.Items.Add(CStr(Index))
                lvi.SubItems.Add(tmpName)

                objWriter.WriteLine("BEGIN:VCARD")
                ' Choose counts positions from 1: Version 2 gives index 1 and "2.1", 3 gives
                ' "3.0", and 4 gives "4.0". Any other Version makes Choose return Nothing, which
                ' leaves the value empty.
                objWriter.WriteLine("VERSION:" & Choose(Version - 1, "2.1", "3.0", "4.0"))
                objWriter.WriteLine("N:" & Trim(olKontakt.LastName) & ";" & Trim(olKontakt.FirstName) & ";;;")
                ' Unlike the combined export, FN here uses the formatted name, while N still comes
                ' from the raw last and first name.
                objWriter.WriteLine("FN:" & tmpName)
                If Trim(olKontakt.CompanyName) <> "" Then objWriter.WriteLine("ORG:" & Trim(olKontakt.CompanyName))

                tmpTel = Get_Telefonnumber(olKontakt.HomeTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                ' The type text depends on the version; for example, "HOME,VOICE" gives
                ' "TEL;HOME;VOICE:" in 2.1 and "TEL;TYPE=HOME,VOICE:" in 3.0 and 4.0.
                If tmpTel <> "" Then objWriter.WriteLine("TEL;" & VCard_Typ(Version, "HOME,VOICE") & ":" & tmpTel)
                ' Only the home, work and mobile numbers fill list columns; the two fax numbers go
                ' only to the file.
                lvi.SubItems.Add(tmpTel)
                tmpTel = Get_Telefonnumber(olKontakt.HomeFaxNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                If tmpTel <> "" Then objWriter.WriteLine("TEL;" & VCard_Typ(Version, "HOME,FAX") & ":" & tmpTel)
                tmpTel = Get_Telefonnumber(olKontakt.BusinessTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                If tmpTel <> "" Then objWriter.WriteLine("TEL;" & VCard_Typ(Version, "WORK,VOICE") & ":" & tmpTel)
                lvi.SubItems.Add(tmpTel)
                tmpTel = Get_Telefonnumber(olKontakt.BusinessFaxNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                If tmpTel <> "" Then objWriter.WriteLine("TEL;" & VCard_Typ(Version, "WORK,FAX") & ":" & tmpTel)
                tmpTel = Get_Telefonnumber(olKontakt.MobileTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                If tmpTel <> "" Then objWriter.WriteLine("TEL;" & VCard_Typ(Version, "CELL") & ":" & tmpTel)
                lvi.SubItems.Add(tmpTel)

                ' Addresses follow the same any-of-three rule as the combined export, but the
                ' country is written as the seventh component.
                If olKontakt.HomeAddressPostalCode <> "" Or olKontakt.HomeAddressStreet <> "" Or olKontakt.HomeAddressCity <> "" Then
                    objWriter.WriteLine("ADR;" & VCard_Typ(Version, "HOME") & ":;;" & olKontakt.HomeAddressStreet & ";" & olKontakt.HomeAddressCity & ";;" & olKontakt.HomeAddressPostalCode & ";" & olKontakt.HomeAddressCountry)
                End If
                If olKontakt.BusinessAddressPostalCode <> "" Or olKontakt.BusinessAddressStreet <> "" Or olKontakt.BusinessAddressCity <> "" Then
                    objWriter.WriteLine("ADR;" & VCard_Typ(Version, "WORK") & ":;;" & olKontakt.BusinessAddressStreet & ";" & olKontakt.BusinessAddressCity & ";;" & olKontakt.BusinessAddressPostalCode & ";" & olKontakt.BusinessAddressCountry)
                End If
                If ValidateEmail(Trim(olKontakt.Email1Address)) <> "" Then
                    objWriter.WriteLine("EMAIL;" & VCard_Typ(Version, "INTERNET") & ":" & Trim(olKontakt.Email1Address))
                End If

                ' The picture is saved beside the card first; WriteBase64 then deletes it.
                If Bilder AndAlso ExportKontaktFirstPicture(olKontakt, VCardPath, CheckDateiname(tmpName) & ".jpg") Then
                    WriteBase64(objWriter, AddBackslash(VCardPath, "\"c) & CheckDateiname(tmpName) & ".jpg")
                End If

                objWriter.WriteLine("END:VCARD")
            End Using
            ' Reached only when the Using block has completed, so the file is already closed when
            ' True is returned.
            Write_VCard = True
        Catch ex As Exception
            ' Any exception inside the Try returns False, and a row that was added before the
            ' failure stays in the list.
            Write_VCard = False
        End Try
    End Function

    ''' <summary>
    ''' The type parameters of a TEL, ADR or EMAIL line: "HOME;FAX" in vCard 2.1, "TYPE=HOME,FAX"
    ''' from 3.0 on.
    ''' </summary>
    Private Function VCard_Typ(ByVal Version As Integer, ByVal Typen As String) As String
        If Version = 2 Then
            ' Replace changes every comma, so a list of three types such as "HOME,VOICE,PREF"
            ' becomes three separate parameters.
            VCard_Typ = Replace(Typen, ",", ";")
        Else
            VCard_Typ = "TYPE=" & Typen
        End If
    End Function

End Module
