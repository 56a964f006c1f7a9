' Exports Outlook contacts into phone-book text files in four layouts: a semicolon list with a
' visibility column, a plain semicolon list, a comma-separated book with up to three numbers per
' line, and a quoted CSV that groups several numbers of one contact under a master entry. Each
' export picks an encoding from FileFormat and opens DateiOut for appending. It then walks the
' items, skips anything that is not a ContactItem, and builds the name with
' Formatiere_OutlookKontakt and each number with Get_Telefonnumber. Every written entry is also
' added to FrmMain.ListView1. The module flags Trial and CancelRunning can end the loop early, and
' every path closes the writer at ExitFunc and returns the Row counter.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Imports Outlook = Microsoft.Office.Interop.Outlook
Imports VB = Microsoft.VisualBasic

Partial Module mdlExporter

	''' <summary>
	''' Maps a phone-field code to the configured suffix mdlMain.Extension1 to Extension8, which the
	''' two semicolon exports append to the display name so that several entries of one contact can
	''' be told apart; for example "BT" yields Extension2.
	''' </summary>
	Public Function CustomerSubString(myValue As String) As String
		Select Case myValue
			Case "PT"
                Return mdlMain.Extension1
			Case "BT"
                Return mdlMain.Extension2
			Case "BT2"
                Return mdlMain.Extension3
			Case "HT"
                Return mdlMain.Extension4
			Case "HT2"
                Return mdlMain.Extension5
			Case "MT"
                Return mdlMain.Extension6
			Case "CT"
                Return mdlMain.Extension7
			Case "OT"
                Return mdlMain.Extension8
			' Any code not listed gives an empty suffix, so the name is written unchanged.
			Case Else
				Return ""
		End Select
	End Function

	''' <summary>
	''' Writes a three-column header, then one line per non-empty phone field of each contact, up to
	''' eight per contact, each ending with Teilnehmer as the visibility column; the return value is
	''' the contact counter Row, not the number of lines.
	''' </summary>
	Public Function Outlook_To_Siemens( _
	  DateiOut As String, _
	  olKontakte As Outlook.Items, _
	  Teilnehmer As String, _
	  OutputFormat As String, _
	  NamensFormat As String, _
	  Formatiere As Boolean, _
	  FileFormat As String, _
	  AddZero As Boolean) As Long

        Dim sName As String = ""
        Dim enc As Encoding
        Dim Row As Long

        ' An empty OutputFormat falls back to the default pattern before it is handed to
        ' Get_Telefonnumber for every field.
        If Len(OutputFormat) = 0 Then OutputFormat = "I (V) N"
        ' Only the exact strings "UTF-8", "Unicode" and "ASCII" select a specific encoding; any
        ' other value, including an empty one, uses Encoding.Default.
        If FileFormat = "UTF-8" Then
            enc = Encoding.UTF8
        ElseIf FileFormat = "Unicode" Then
            enc = Encoding.Unicode
        ElseIf FileFormat = "ASCII" Then
            enc = Encoding.ASCII
        Else
            enc = Encoding.Default
        End If

        ' Lets pending window messages run before the file is opened, so the form repaints first.
        Application.DoEvents()
        ' Append mode keeps existing content, so a second run adds another header and its rows
        ' below the first; a UTF-8 or Unicode byte-order mark is written only when the file starts
        ' out empty.
        Dim writer_csv As StreamWriter = New StreamWriter(DateiOut, True, enc)

        'Header Zeile schreiben
        Dim ts As String = "displayName;destination;visibleFor"
        ' The header names the three fields that every data line below carries, in the same order.
        writer_csv.WriteLine(ts)

        Row = 1
        ' Items that are not contacts make TryCast return Nothing and are passed over without
        ' touching Row, the progress bar or the status label.
        For Each myItem As Object In olKontakte
            Dim oItem As Outlook.ContactItem = TryCast(myItem, Outlook.ContactItem)
            If oItem IsNot Nothing Then

                ' Selecting the button and calling DoEvents once per contact keeps the form
                ' responsive during a long export.
                FrmMain.Button1.Select()
                Application.DoEvents()
                With FrmMain.ListView1.Items
                    ' The formatted name is built once per contact and reused with a different
                    ' suffix for each of the eight fields.
                    sName = Formatiere_OutlookKontakt(oItem, NamensFormat)
                    Dim strTNumber As String = ""

                    'Primaere Telefonnummer
                    strTNumber = Get_Telefonnumber(oItem.PrimaryTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    ' A field for which Get_Telefonnumber returns an empty string produces neither
                    ' a list row nor a file line, so a contact can add anywhere from zero to eight
                    ' entries.
                    If strTNumber <> "" Then
                        ' The list row's text is Row, so all entries of one contact share the same
                        ' first column.
                        With .Add(Row)
                            .SubItems.Add(sName & CustomerSubString("PT"))
                            .SubItems.Add(strTNumber)
                            .SubItems.Add(Teilnehmer)
                        End With
                        ' With name "Anna Berg", suffix " W", number "0301234" and Teilnehmer
                        ' "all", the line written is "Anna Berg W;0301234;all".
                        writer_csv.WriteLine(sName & CustomerSubString("PT") & ";" & strTNumber & ";" & Teilnehmer)
                    End If

                    'Bussines Telefonnummer
                    strTNumber = Get_Telefonnumber(oItem.BusinessTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If strTNumber <> "" Then
                        With .Add(Row)
                            .SubItems.Add(sName & CustomerSubString("BT"))
                            .SubItems.Add(strTNumber)
                            .SubItems.Add(Teilnehmer)
                        End With
                        writer_csv.WriteLine(sName & CustomerSubString("BT") & ";" & strTNumber & ";" & Teilnehmer)
                    End If

                    'Bussines 2 Telefonnummer
                    strTNumber = Get_Telefonnumber(oItem.Business2TelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If strTNumber <> "" Then
                        With .Add(Row)
                            .SubItems.Add(sName & CustomerSubString("BT2"))
                            .SubItems.Add(strTNumber)
                            .SubItems.Add(Teilnehmer)
                        End With
                        writer_csv.WriteLine(sName & CustomerSubString("BT2") & ";" & strTNumber & ";" & Teilnehmer)
                    End If

                    'Privat Telefonnummer
                    strTNumber = Get_Telefonnumber(oItem.HomeTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If strTNumber <> "" Then
                        With .Add(Row)
                            .SubItems.Add(sName & CustomerSubString("HT"))
                            .SubItems.Add(strTNumber)
                            .SubItems.Add(Teilnehmer)
                        End With
                        writer_csv.WriteLine(sName & CustomerSubString("HT") & ";" & strTNumber & ";" & Teilnehmer)
                    End If

                    'Privat 2 Telefonnummer
                    strTNumber = Get_Telefonnumber(oItem.Home2TelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If strTNumber <> "" Then
                        With .Add(Row)
                            .SubItems.Add(sName & CustomerSubString("HT2"))
                            .SubItems.Add(strTNumber)
                            .SubItems.Add(Teilnehmer)
                        End With
                        writer_csv.WriteLine(sName & CustomerSubString("HT2") & ";" & strTNumber & ";" & Teilnehmer)
                    End If

                    'Mobile Telefonnummer
                    strTNumber = Get_Telefonnumber(oItem.MobileTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If strTNumber <> "" Then
                        With .Add(Row)
                            .SubItems.Add(sName & CustomerSubString("MT"))
                            .SubItems.Add(strTNumber)
                            .SubItems.Add(Teilnehmer)
                        End With
                        writer_csv.WriteLine(sName & CustomerSubString("MT") & ";" & strTNumber & ";" & Teilnehmer)
                    End If

                    'Firmen Telefonnummer
                    strTNumber = Get_Telefonnumber(oItem.CompanyMainTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If strTNumber <> "" Then
                        With .Add(Row)
                            .SubItems.Add(sName & CustomerSubString("CT"))
                            .SubItems.Add(strTNumber)
                            .SubItems.Add(Teilnehmer)
                        End With
                        writer_csv.WriteLine(sName & CustomerSubString("CT") & ";" & strTNumber & ";" & Teilnehmer)
                    End If

                    'Sonstige Telefonnummer
                    strTNumber = Get_Telefonnumber(oItem.OtherTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If strTNumber <> "" Then
                        With .Add(Row)
                            .SubItems.Add(sName & CustomerSubString("OT"))
                            .SubItems.Add(strTNumber)
                            .SubItems.Add(Teilnehmer)
                        End With
                        writer_csv.WriteLine(sName & CustomerSubString("OT") & ";" & strTNumber & ";" & Teilnehmer)
                    End If
                End With

                ' The trial check runs after the current contact is fully written, so with Trial
                ' set at most 20 contacts reach the file and 20 is returned.
                If Trial AndAlso Row >= 20 Then
                    GoTo ExitFunc
                End If

                ' Cancellation is only checked between contacts, so a contact's lines are always
                ' written completely.
                If CancelRunning Then GoTo ExitFunc

                ' Row is bumped only after both checks pass; after N contacts finish normally the
                ' function returns N + 1, while a cancel after contact k returns k.
                Row = Row + 1
                mdlExporter.ProgressBarValue()
                FrmMain.ToolStripStatusLabel1.Text = "" & Row
            End If
        Next myItem

' The normal loop end and both early exits all land here, so the writer is closed and buffered
' lines are flushed on each of these paths.
ExitFunc:
        writer_csv.Close()

        Outlook_To_Siemens = Row

    End Function

    ''' <summary>
    ''' Same flow as the three-column export, but with a two-column header and lines of name plus
    ''' suffix and number only; Teilnehmer goes neither to the list nor to the file.
    ''' </summary>
    Public Function Outlook_To_CSV(
        DateiOut As String,
        olKontakte As Outlook.Items,
        Teilnehmer As String,
        OutputFormat As String,
        NamensFormat As String,
        Formatiere As Boolean,
        FileFormat As String
        ) As Long

        Dim sName As String = ""
        Dim Row As Long
        Dim enc As Encoding

        If Len(OutputFormat) = 0 Then
            OutputFormat = "I (V) N"
        End If

        If FileFormat = "UTF-8" Then
            enc = Encoding.UTF8
        ElseIf FileFormat = "Unicode" Then
            enc = Encoding.Unicode
        ElseIf FileFormat = "ASCII" Then
            enc = Encoding.ASCII
        Else
            enc = Encoding.Default
        End If
        Application.DoEvents()
        Dim writer_csv As StreamWriter = New StreamWriter(DateiOut, True, enc)

        'Header Zeile schreiben
        Dim ts As String = "displayName;destination"
        ' Two header fields, matching the name;number lines below.
        writer_csv.WriteLine(ts)

        Row = 1
        For Each myItem As Object In olKontakte
            ' TypeOf followed by CType filters non-contact items just as TryCast does in the other
            ' exports.
            If TypeOf myItem Is Outlook.ContactItem Then
                Dim oItem As Outlook.ContactItem = CType(myItem, Outlook.ContactItem)
                FrmMain.Button1.Select()
                Application.DoEvents()
                With FrmMain.ListView1.Items
                    sName = Formatiere_OutlookKontakt(oItem, NamensFormat)
                    Dim strTNumber As String = ""

                    'Primaere Telefonnummer
                    strTNumber = Get_Telefonnumber(oItem.PrimaryTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If strTNumber <> "" Then
                        With .Add(Row)
                            .SubItems.Add(sName & CustomerSubString("PT"))
                            .SubItems.Add(strTNumber)
                        End With

                        ' For name "Anna Berg", suffix " W" and number "0301234" the line is "Anna
                        ' Berg W;0301234".
                        writer_csv.WriteLine(sName & CustomerSubString("PT") & ";" & strTNumber)
                    End If

                    'Bussines Telefonnummer
                    strTNumber = Get_Telefonnumber(oItem.BusinessTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If strTNumber <> "" Then
                        With .Add(Row)
                            .SubItems.Add(sName & CustomerSubString("BT"))
                            .SubItems.Add(strTNumber)
                        End With

                        writer_csv.WriteLine(sName & CustomerSubString("BT") & ";" & strTNumber)
                    End If

                    'Bussines 2 Telefonnummer
                    strTNumber = Get_Telefonnumber(oItem.Business2TelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If strTNumber <> "" Then
                        With .Add(Row)
                            .SubItems.Add(sName & CustomerSubString("BT2"))
                            .SubItems.Add(strTNumber)
                        End With

                        writer_csv.WriteLine(sName & CustomerSubString("BT2") & ";" & strTNumber)
                    End If

                    'Home Telefonnummer
                    strTNumber = Get_Telefonnumber(oItem.HomeTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If strTNumber <> "" Then
                        With .Add(Row)
                            .SubItems.Add(sName & CustomerSubString("HT"))
                            .SubItems.Add(strTNumber)
                        End With

                        writer_csv.WriteLine(sName & CustomerSubString("HT") & ";" & strTNumber)
                    End If

                    'Home 2 Telefonnummer
                    strTNumber = Get_Telefonnumber(oItem.Home2TelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If strTNumber <> "" Then
                        With .Add(Row)
                            .SubItems.Add(sName & CustomerSubString("HT2"))
                            .SubItems.Add(strTNumber)
                        End With

                        writer_csv.WriteLine(sName & CustomerSubString("HT2") & ";" & strTNumber)
                    End If

                    'Mobile Telefonnummer
                    strTNumber = Get_Telefonnumber(oItem.MobileTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If strTNumber <> "" Then
                        With .Add(Row)
                            .SubItems.Add(sName & CustomerSubString("MT"))
                            .SubItems.Add(strTNumber)
                        End With
                        writer_csv.WriteLine(sName & CustomerSubString("MT") & ";" & strTNumber)
                    End If

                    'Firmen Telefonnummer
                    strTNumber = Get_Telefonnumber(oItem.CompanyMainTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If strTNumber <> "" Then
                        With .Add(Row)
                            .SubItems.Add(sName & CustomerSubString("CT"))
                            .SubItems.Add(strTNumber)
                        End With

                        writer_csv.WriteLine(sName & CustomerSubString("CT") & ";" & strTNumber)
                    End If

                    'Sonstige Telefonnummer
                    strTNumber = Get_Telefonnumber(oItem.OtherTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    If strTNumber <> "" Then
                        With .Add(Row)
                            .SubItems.Add(sName & CustomerSubString("OT"))
                            .SubItems.Add(strTNumber)
                        End With

                        writer_csv.WriteLine(sName & CustomerSubString("OT") & ";" & strTNumber)
                    End If
                End With

                ' Same cutoff as above: the check follows the write, so a trial run stops after
                ' the 20th contact.
                If Trial AndAlso Row >= 20 Then
                    GoTo ExitFunc
                End If

                If CancelRunning Then GoTo ExitFunc

                ' Row counts contacts rather than lines, so the returned value is the processed
                ' contact count plus one when the loop ends normally.
                Row = Row + 1
                mdlExporter.ProgressBarValue()
                FrmMain.ToolStripStatusLabel1.Text = "" & Row
            End If
        Next myItem

ExitFunc:
        writer_csv.Close()

        Outlook_To_CSV = Row

    End Function

	''' <summary>
	''' Writes one line per contact holding the quoted name, a constant 1, and the non-empty numbers
	''' among the primary, business and mobile fields; contacts with none of these are skipped and
	''' do not advance Row.
	''' </summary>
	Public Function Outlook_To_Panasonic( _
	  DateiOut As String, _
	  olKontakte As Outlook.Items, _
	  Teilnehmer As String, _
	  OutputFormat As String, _
	  NamensFormat As String, _
	  Formatiere As Boolean, _
	  FileFormat As String) As Long

        Dim Row As Long
        Dim sName As String
		Dim sNumber(2) As String
		Dim enc As Encoding
		Dim ItemsCount As Integer

		sName = ""
		' The caller's OutputFormat is overwritten, so this layout always formats numbers with the
		' fixed pattern.
		OutputFormat = "IVN"

		If FileFormat = "UTF-8" Then
			enc = Encoding.UTF8
		ElseIf FileFormat = "Unicode" Then
			enc = Encoding.Unicode
		ElseIf FileFormat = "ASCII" Then
			enc = Encoding.ASCII
		Else
			enc = Encoding.Default
		End If

		Application.DoEvents()
		Dim writer_csv As StreamWriter = New StreamWriter(DateiOut, True, enc)

		'Add CSV Header
		Dim ts As String = "; Panasonic Communications Co., Ltd. Phonebook DECT Version 2.00"
		' The first line is a fixed header; because the file is opened for appending, each run
		' adds it again.
		writer_csv.WriteLine(ts)

        Row = 1
		For Each myItem As Object In olKontakte
            Dim oItem As Outlook.ContactItem = TryCast(myItem, Outlook.ContactItem)
            If oItem IsNot Nothing Then
                FrmMain.Button1.Select()
                Application.DoEvents()
                With FrmMain.ListView1.Items
					' Reset for every contact; it decides whether anything is written and, further
					' down, whether Row advances.
					ItemsCount = 0
                    ' The name goes through MyLeft with a limit of 16; quote doubling happens
                    ' later, so the written name can end up longer than this value.
                    sName = mdlMain.MyLeft(Formatiere_OutlookKontakt(oItem, NamensFormat), 16)

                    ' Slot order is primary, business, mobile, and the list row shows them in that
                    ' order.
                    sNumber(0) = Get_Telefonnumber(oItem.PrimaryTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                    sNumber(1) = Get_Telefonnumber(oItem.BusinessTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                    sNumber(2) = Get_Telefonnumber(oItem.MobileTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)

					For i As Integer = 0 To 2
						If sNumber(i) <> "" Then
							ItemsCount = ItemsCount + 1
						End If
					Next
					'Mindestens eine Nummer vorhanden
					If ItemsCount >= 1 Then
						' The list row includes empty slots too, so its columns stay aligned even
						' when the file line has fewer numbers.
						With .Add(Row)
							.SubItems.Add(sName)
							.SubItems.Add(sNumber(0))
							.SubItems.Add(sNumber(1))
							.SubItems.Add(sNumber(2))
						End With
					Else
						'Keine Telefonnummer getroffen, deshalb Absatz ueberspringen.
						GoTo CsvSkip1
					End If

					'B;P;M
					'"Groß Britannien",1,"11111111111111111111111111111",222222222222,33333333333333333
					'PRI,BUS,1,0123456789ABCDEF,123456789ABCDEF,123456789ABCDEF,123456789ABCDEF

					' A quote inside the name is doubled, so the quoted field stays whole.
					sName = Replace(sName, """", """""")
					' The prefix ends in a comma, which the checks below use to tell whether a
					' number has already been added.
					ts = """" & sName & """,1,"
					' The first present number is appended right after the trailing comma and each
					' later one gets its own leading comma; numbers "", "0301" and "0172" for name
					' Anna give "\"Anna\",1,0301,0172", so empty slots leave no placeholder.
					If sNumber(0) <> "" Then
						If MyRight(ts, 1) = "," Then
							ts = ts & sNumber(0)
						Else
							ts = ts & "," & sNumber(0)
						End If
					End If

					If sNumber(1) <> "" Then
						If MyRight(ts, 1) = "," Then
							ts = ts & sNumber(1)
						Else
							ts = ts & "," & sNumber(1)
						End If
					End If

					If sNumber(2) <> "" Then
						If MyRight(ts, 1) = "," Then
							ts = ts & sNumber(2)
						Else
							ts = ts & "," & sNumber(2)
						End If
					End If

					' Exactly one line per contact that has at least one number.
					writer_csv.WriteLine(ts)
                End With
' Contacts without numbers jump here, bypassing the list and the file, but the trial and cancel
' checks still run for them.
CsvSkip1:

                ' Because skipped contacts also reach this check, the export stops at the first
                ' contact seen once Row has reached 20, whether that contact was written or not.
                If Trial AndAlso Row >= 20 Then
                    GoTo ExitFunc
                End If

                If CancelRunning Then GoTo ExitFunc

				' Only contacts that were written advance Row, so the return value is the
				' written-contact count plus one on normal completion.
				If ItemsCount >= 1 Then
                    Row = Row + 1
				End If
                mdlExporter.ProgressBarValue()
                FrmMain.ToolStripStatusLabel1.Text = "" & Row
            End If
        Next myItem

ExitFunc:
        writer_csv.Close()

        Outlook_To_Panasonic = Row


    End Function

    ''' <summary>
    ''' Writes quoted CSV rows from the home, business and mobile fields; a contact with exactly one
    ''' number gets a single self-contained row, while a contact with two or three gets a MASTER row
    ''' followed by one member row per number, linked by an eight-digit ID.
    ''' </summary>
    Public Function Outlook_To_SnomV8( _
        DateiOut As String, _
        olKontakte As Outlook.Items, _
        Teilnehmer As String, _
        OutputFormat As String, _
        NamensFormat As String, _
        Formatiere As Boolean, _
        FileFormat As String) As Long


        Dim Row As Long
        Dim sName As String
        Dim sNumber(2) As String
        Dim sMasterID As String = ""
        ' Source of the master IDs; it advances for every contact item, skipped ones included, so
        ' IDs within one run never repeat but may have gaps.
        Dim MasterPrimaryNumberCount As Long = 100001
        Dim enc As Encoding
        Dim PrimaryCount As Integer
        Dim PrimaryPackIndex As Integer

        sName = ""
        OutputFormat = "IVN"

        If FileFormat = "UTF-8" Then
            enc = Encoding.UTF8
        ElseIf FileFormat = "Unicode" Then
            enc = Encoding.Unicode
        ElseIf FileFormat = "ASCII" Then
            enc = Encoding.ASCII
        Else
            enc = Encoding.Default
        End If

        Application.DoEvents()
        Dim writer_csv As StreamWriter = New StreamWriter(DateiOut, True, enc)
        ' No header line is written in this layout, so each appended run adds data rows only.
        Dim RowFields As String = ""

        Row = 1
        For Each myItem As Object In olKontakte
            Dim oItem As Outlook.ContactItem = TryCast(myItem, Outlook.ContactItem)
            If oItem IsNot Nothing Then
                FrmMain.Button1.Select()
                Application.DoEvents()
                With FrmMain.ListView1.Items
                    ' The counter is left-padded with zeros through MyRight to eight characters;
                    ' the first contact gets "00100001".
                    sMasterID = MyRight("00000000" & MasterPrimaryNumberCount, 8)

                    sName = Formatiere_OutlookKontakt(oItem, NamensFormat)
                    PrimaryCount = 0
                    ' -1 means no number has been found yet; the loop below sets it to the index
                    ' of the first non-empty slot.
                    PrimaryPackIndex = -1

                    ' Slots are home, business and mobile, which map to the type labels "home",
                    ' "work" and "mobile" in the rows below.
                    sNumber(0) = Get_Telefonnumber(oItem.HomeTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                    sNumber(1) = Get_Telefonnumber(oItem.BusinessTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                    sNumber(2) = Get_Telefonnumber(oItem.MobileTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)

                    For i As Integer = 0 To 2
                        If sNumber(i) <> "" Then
                            PrimaryCount = PrimaryCount + 1
                            If PrimaryPackIndex = -1 Then
                                PrimaryPackIndex = i
                            End If
                        End If
                    Next
                    'Mindestens eine Nummer vorhanden
                    If PrimaryCount >= 1 Then
                        With .Add(Row)
                            .SubItems.Add(sName)
                            .SubItems.Add(sNumber(0))
                            .SubItems.Add(sNumber(1))
                            .SubItems.Add(sNumber(2))
                        End With
                    Else
                        'Keine Telefonnummer getroffen, deshalb Absatz ueberspringen.
                        GoTo CsvSkip1
                    End If

                    ' A quote inside the name is doubled, so the quoted fields stay whole.
                    sName = Replace(sName, """", """""")

                    ' With one number exactly one of these three branches matches; its row carries
                    ' the name in the first and fifth fields, the number in the second and that
                    ' slot's type label.
                    If PrimaryCount = 1 Then
                        If sNumber(0) <> "" Then
                            RowFields = """" & sName & """,""" & sNumber(0) & """,""" & """,""" & """,""" & sName & """,""" & """,""" & """,""" & """,""" & """,""" _
                                & """,""" & """,""" & """,""false"",""" & """,""home"",""" & """"
                            writer_csv.WriteLine(RowFields)
                        End If

                        If sNumber(1) <> "" Then
                            RowFields = """" & sName & """,""" & sNumber(1) & """,""" & """,""" & """,""" & sName & """,""" & """,""" & """,""" & """,""" & """,""" _
                                & """,""" & """,""" & """,""false"",""" & """,""work"",""" & """"
                            writer_csv.WriteLine(RowFields)
                        End If

                        If sNumber(2) <> "" Then
                            RowFields = """" & sName & """,""" & sNumber(2) & """,""" & """,""" & """,""" & sName & """,""" & """,""" & """,""" & """,""" & """,""" _
                                & """,""" & """,""" & """,""false"",""" & """,""mobile"",""" & """"
                            writer_csv.WriteLine(RowFields)
                        End If
                    ElseIf PrimaryCount > 1 Then
                        ' The master row's type label follows the first non-empty slot; for a
                        ' contact with business and mobile numbers, PrimaryPackIndex is 1 and the
                        ' label is "work".
                        If PrimaryPackIndex = 0 Then
                            RowFields = """" & sName & """,""" & sMasterID & """,""MASTER"",""" & """,""" & sName & """,""" & """,""" & """,""" & """,""" & """,""" _
                                & """,""" & """,""" & """,""false"",""" & """,""home"",""" & """"
                        ElseIf PrimaryPackIndex = 1 Then
                            RowFields = """" & sName & """,""" & sMasterID & """,""MASTER"",""" & """,""" & sName & """,""" & """,""" & """,""" & """,""" & """,""" _
                                & """,""" & """,""" & """,""false"",""" & """,""work"",""" & """"
                        ElseIf PrimaryPackIndex = 2 Then
                            RowFields = """" & sName & """,""" & sMasterID & """,""MASTER"",""" & """,""" & sName & """,""" & """,""" & """,""" & """,""" & """,""" _
                                & """,""" & """,""" & """,""false"",""" & """,""mobile"",""" & """"
                        End If

                        ' The master row holds the ID where a single row would hold the number,
                        ' and "MASTER" in the third field.
                        writer_csv.WriteLine(RowFields)

                        If sNumber(0) <> "" Then
                            ' Member rows leave the name empty, put "Member_Alias" in the fifth
                            ' field and the master ID in the sixth, which ties each number back to
                            ' the row written just above.
                            RowFields = """" & """,""" & sNumber(0) & """,""" & """,""" & """,""" & "Member_Alias" & """,""" & sMasterID & """,""" & """,""" & """,""" & """,""" & """,""" _
                                & """,""" & """,""false"",""" & """,""home"",""" & """"
                            writer_csv.WriteLine(RowFields)
                        End If

                        If sNumber(1) <> "" Then
                            RowFields = """" & """,""" & sNumber(1) & """,""" & """,""" & """,""" & "Member_Alias" & """,""" & sMasterID & """,""" & """,""" & """,""" & """,""" & """,""" _
                                & """,""" & """,""false"",""" & """,""work"",""" & """"
                            writer_csv.WriteLine(RowFields)
                        End If

                        If sNumber(2) <> "" Then
                            RowFields = """" & """,""" & sNumber(2) & """,""" & """,""" & """,""" & "Member_Alias" & """,""" & sMasterID & """,""" & """,""" & """,""" & """,""" & """,""" _
                                & """,""" & """,""false"",""" & """,""mobile"",""" & """"
                            writer_csv.WriteLine(RowFields)
                        End If
                    End If

' The label sits inside the With block, so skipped contacts leave it here and continue with the
' same checks as written ones.
CsvSkip1:
                End With

                If Trial AndAlso Row >= 20 Then
                    GoTo ExitFunc
                End If

                If CancelRunning Then GoTo ExitFunc

                ' As in the other layouts, only contacts that produced rows advance Row, while the
                ' ID counter below moves on for every contact item.
                If PrimaryCount >= 1 Then
                    Row = Row + 1
                End If
                MasterPrimaryNumberCount = MasterPrimaryNumberCount + 1

                mdlExporter.ProgressBarValue()
                FrmMain.ToolStripStatusLabel1.Text = "" & Row
            End If
        Next myItem

ExitFunc:
        writer_csv.Close()

        ' On normal completion this is the number of contacts that produced rows plus one; after
        ' an early exit it is the value Row had at that point.
        Outlook_To_SnomV8 = Row

    End Function

End Module
