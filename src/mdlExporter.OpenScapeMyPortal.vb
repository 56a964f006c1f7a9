' Exports Outlook contacts into two phone-book formats, filling the main form's list view with the
' same rows as they are written. The first format is an Excel XML spreadsheet of speed-dial
' entries: Openscape_Header writes the workbook prologue, styles, named columns and heading row,
' Openscape_Line adds one row per phone number, and Openscape_Footer closes the open elements, so
' they must run in that order on one writer. The second format is a semicolon-separated file with
' one line per contact, written directly by its export function. Both exports number their rows
' with a counter separate from the contact counter they return, and both stop early on trial mode
' or cancellation.
Option Strict Off
Option Explicit On
Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook


Partial Module mdlExporter
    ''' <summary>
    ''' Writes everything that comes before the data rows: XML prologue, workbook settings, styles,
    ''' named ranges, the open Worksheet and Table elements, an empty first row and the heading row.
    ''' The Table is left open for Openscape_Line rows and must be closed by Openscape_Footer. Any
    ''' exception while writing is discarded, so the caller carries on with whatever part of the
    ''' header was written.
    ''' </summary>
    Sub Openscape_Header(ByVal objWriter As System.IO.StreamWriter)
        Try
            Dim strLine As String

            ' The mso-application processing instruction tells Windows to open the XML file with
            ' Excel rather than as plain XML.
            strLine = "<?xml version=""1.0""?>"
            objWriter.WriteLine(strLine)
            strLine = "<?mso-application progid=""Excel.Sheet""?>"
            objWriter.WriteLine(strLine)
            ' The default namespace plus the o, x and ss prefixes are needed because the later
            ' elements use ss: and x: attributes; the Workbook element stays open until the
            ' footer.
            strLine = "<Workbook xmlns=""urn:schemas-microsoft-com:office:spreadsheet"""
            objWriter.WriteLine(strLine)
            strLine = "xmlns:o=""urn:schemas-microsoft-com:office:office"""
            objWriter.WriteLine(strLine)
            strLine = "xmlns:x=""urn:schemas-microsoft-com:office:excel"""
            objWriter.WriteLine(strLine)
            strLine = "xmlns:ss=""urn:schemas-microsoft-com:office:spreadsheet"""
            objWriter.WriteLine(strLine)
            strLine = "xmlns:html=""http://www.w3.org/TR/REC-html40"">"
            objWriter.WriteLine(strLine)
            strLine = "<ExcelWorkbook xmlns=""urn:schemas-microsoft-com:office:excel"">"
            objWriter.WriteLine(strLine)
            strLine = "<WindowHeight>13545</WindowHeight>"
            objWriter.WriteLine(strLine)
            strLine = "<WindowWidth>15960</WindowWidth>"
            objWriter.WriteLine(strLine)
            strLine = "<WindowTopX>0</WindowTopX>"
            objWriter.WriteLine(strLine)
            strLine = "<WindowTopY>15</WindowTopY>"
            objWriter.WriteLine(strLine)
            strLine = "<ProtectStructure>False</ProtectStructure>"
            objWriter.WriteLine(strLine)
            strLine = "<ProtectWindows>False</ProtectWindows>"
            objWriter.WriteLine(strLine)
            strLine = "</ExcelWorkbook>"
            objWriter.WriteLine(strLine)
            ' Three styles are defined on top of Default: s22 for the table and columns, s24 for
            ' data cells and s40 for heading cells; all three use number format "@", so Excel
            ' keeps phone numbers as text and leading zeros and plus signs survive.
            strLine = "<Styles>"
            objWriter.WriteLine(strLine)
            strLine = "<Style ss:ID=""Default"" ss:Name=""Normal"">"
            objWriter.WriteLine(strLine)
            strLine = "<Alignment ss:Vertical=""Bottom""/>"
            objWriter.WriteLine(strLine)
            strLine = "<Borders/>"
            objWriter.WriteLine(strLine)
            strLine = "<Font x:CharSet=""161"" ss:Size=""11""/>"
            objWriter.WriteLine(strLine)
            strLine = "<Interior/>"
            objWriter.WriteLine(strLine)
            strLine = "<NumberFormat/>"
            objWriter.WriteLine(strLine)
            strLine = "<Protection/>"
            objWriter.WriteLine(strLine)
            strLine = "</Style>"
            objWriter.WriteLine(strLine)
            strLine = "<Style ss:ID=""s22"">"
            objWriter.WriteLine(strLine)
            strLine = "<Alignment ss:Horizontal=""Center"" ss:Vertical=""Top"" ss:WrapText=""1""/>"
            objWriter.WriteLine(strLine)
            strLine = "<NumberFormat ss:Format=""@""/>"
            objWriter.WriteLine(strLine)
            strLine = "</Style>"
            objWriter.WriteLine(strLine)
            strLine = "<Style ss:ID=""s24"">"
            objWriter.WriteLine(strLine)
            strLine = "<Alignment ss:Horizontal=""Center"" ss:Vertical=""Top"" ss:WrapText=""1""/>"
            objWriter.WriteLine(strLine)
            strLine = "<NumberFormat ss:Format=""@""/>"
            objWriter.WriteLine(strLine)
            strLine = "</Style>"
            objWriter.WriteLine(strLine)
            ' s40 is the heading style: bold font, solid fill and a continuous border of weight 2
            ' on all four sides.
            strLine = "<Style ss:ID=""s40"">"
            objWriter.WriteLine(strLine)
            strLine = "<Alignment ss:Horizontal=""Center"" ss:Vertical=""Top"" ss:WrapText=""1""/>"
            objWriter.WriteLine(strLine)
            strLine = "<Borders>"
            objWriter.WriteLine(strLine)
            strLine = "<Border ss:Position=""Bottom"" ss:LineStyle=""Continuous"" ss:Weight=""2""/>"
            objWriter.WriteLine(strLine)
            strLine = "<Border ss:Position=""Left"" ss:LineStyle=""Continuous"" ss:Weight=""2""/>"
            objWriter.WriteLine(strLine)
            strLine = "<Border ss:Position=""Right"" ss:LineStyle=""Continuous"" ss:Weight=""2""/>"
            objWriter.WriteLine(strLine)
            strLine = "<Border ss:Position=""Top"" ss:LineStyle=""Continuous"" ss:Weight=""2""/>"
            objWriter.WriteLine(strLine)
            strLine = "</Borders>"
            objWriter.WriteLine(strLine)
            strLine = "<Font x:CharSet=""161"" x:Family=""Swiss"" ss:Size=""11"" ss:Bold=""1""/>"
            objWriter.WriteLine(strLine)
            strLine = "<Interior ss:Color=""#33CCCC"" ss:Pattern=""Solid""/>"
            objWriter.WriteLine(strLine)
            strLine = "<NumberFormat ss:Format=""@""/>"
            objWriter.WriteLine(strLine)
            strLine = "</Style>"
            objWriter.WriteLine(strLine)
            strLine = "</Styles>"
            objWriter.WriteLine(strLine)
            ' RefersTo uses R1C1 notation, so each name covers a whole column: spddialling column
            ' 2, spdnumber column 3 and spdname column 4, matching the NamedCell tags that every
            ' heading and data row attaches to its cells.
            strLine = "<Names>"
            objWriter.WriteLine(strLine)
            strLine = "<NamedRange ss:Name=""spddialling"" ss:RefersTo=""=SpeedDialNumbers!C2""/>"
            objWriter.WriteLine(strLine)
            strLine = "<NamedRange ss:Name=""spdname"" ss:RefersTo=""=SpeedDialNumbers!C4""/>"
            objWriter.WriteLine(strLine)
            strLine = "<NamedRange ss:Name=""spdnumber"" ss:RefersTo=""=SpeedDialNumbers!C3""/>"
            objWriter.WriteLine(strLine)
            strLine = "</Names>"
            objWriter.WriteLine(strLine)
            strLine = "<Worksheet ss:Name=""SpeedDialNumbers"">"
            objWriter.WriteLine(strLine)
            ' ExpandedColumnCount is 6 and ExpandedRowCount is 10000, declared in advance because
            ' rows are streamed out after this header.
            strLine = "<Table ss:ExpandedColumnCount=""6"" ss:ExpandedRowCount=""10000"" x:FullColumns=""1"""
            objWriter.WriteLine(strLine)
            strLine = "x:FullRows=""1"" ss:StyleID=""s22"" ss:DefaultColumnWidth=""54"""
            objWriter.WriteLine(strLine)
            strLine = "ss:DefaultRowHeight=""14.25"">"
            objWriter.WriteLine(strLine)
            ' The first column keeps the default width of 54; Index 2 starts the explicit columns,
            ' and the four unindexed Column elements after it are columns 3 to 6, all 90 wide.
            strLine = "<Column ss:Index=""2"" ss:StyleID=""s22"" ss:Width=""90""/>"
            objWriter.WriteLine(strLine)
            strLine = "<Column ss:StyleID=""s22"" ss:Width=""90""/>"
            objWriter.WriteLine(strLine)
            strLine = "<Column ss:StyleID=""s22"" ss:Width=""90""/>"
            objWriter.WriteLine(strLine)
            strLine = "<Column ss:StyleID=""s22"" ss:Width=""90""/>"
            objWriter.WriteLine(strLine)
            strLine = "<Column ss:StyleID=""s22"" ss:Width=""90""/>"
            objWriter.WriteLine(strLine)
            ' Row 1 is left empty, so the heading lands in row 2 and data starts in row 3.
            strLine = "<Row ss:AutoFitHeight=""0"" ss:Height=""15""/>"
            objWriter.WriteLine(strLine)
            strLine = "<Row ss:AutoFitHeight=""0"" ss:Height=""15"">"
            objWriter.WriteLine(strLine)
            ' Heading cells start at column 2 via ss:Index, so column 1 stays empty in every row;
            ' the NamedCell element is split across two WriteLine calls, which is harmless inside
            ' an XML tag.
            strLine = "<Cell ss:Index=""2"" ss:StyleID=""s40""><Data ss:Type=""String"">Speed dialling</Data><NamedCell"
            objWriter.WriteLine(strLine)
            strLine = "ss:Name=""spddialling""/></Cell>"
            objWriter.WriteLine(strLine)
            strLine = "<Cell ss:StyleID=""s40""><Data ss:Type=""String"">Call number</Data><NamedCell"
            objWriter.WriteLine(strLine)
            strLine = "ss:Name=""spdnumber""/></Cell>"
            objWriter.WriteLine(strLine)
            strLine = "<Cell ss:StyleID=""s40""><Data ss:Type=""String"">Name</Data><NamedCell"
            objWriter.WriteLine(strLine)
            strLine = "ss:Name=""spdname""/></Cell>"
            objWriter.WriteLine(strLine)
            strLine = "</Row>"
            objWriter.WriteLine(strLine)

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Closes the Table, Worksheet and Workbook elements that Openscape_Header left open, with an
    ''' empty WorksheetOptions block between them. It must be called once, after the last
    ''' Openscape_Line, or the file is not well-formed XML. Exceptions are discarded as in the
    ''' header.
    ''' </summary>
    Sub Openscape_Footer(ByVal objWriter As System.IO.StreamWriter)
        Try
            Dim strLine As String

            '  </Table>
            '  <WorksheetOptions xmlns="urn:schemas-microsoft-com:office:excel">
            ' </WorksheetOptions>
            ' </Worksheet>
            '</Workbook>
            strLine = "</Table>"
            objWriter.WriteLine(strLine)
            strLine = "<WorksheetOptions xmlns=""urn:schemas-microsoft-com:office:excel"">"
            objWriter.WriteLine(strLine)
            strLine = "</WorksheetOptions>"
            objWriter.WriteLine(strLine)
            strLine = "</Worksheet>"
            objWriter.WriteLine(strLine)
            strLine = "</Workbook>"
            objWriter.WriteLine(strLine)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Writes one spreadsheet row of three text cells in columns 2 to 4: speed-dial number, phone
    ''' number and name, each tagged with its column's named range and styled s24. The caller passes
    ''' an Integer counter for SpeeddialNumber, which Option Strict Off converts to a string, and
    ''' that value is written without escaping. Exceptions are discarded, which can leave a partly
    ''' written row.
    ''' </summary>
    Sub Openscape_Line(ByVal objWriter As System.IO.StreamWriter, ByVal SpeeddialNumber As String, ByVal Telefonnummer As String, ByVal Kontaktname As String)
        Try
            Dim strLine As String

            ' AutoFitHeight 0 stops Excel from resizing the row; no height is given, so the
            ' table's DefaultRowHeight applies.
            strLine = "<Row ss:AutoFitHeight=""0"">"
            objWriter.WriteLine(strLine)
            strLine = "<Cell ss:Index=""2"" ss:StyleID=""s24""><Data ss:Type=""String"">" & SpeeddialNumber & "</Data><NamedCell"
            objWriter.WriteLine(strLine)
            strLine = "ss:Name=""spddialling""/></Cell>"
            objWriter.WriteLine(strLine)
            ' SecurityElement.Escape turns <, >, &, quotes and apostrophes into XML entities, so a
            ' name such as "Smith & Sons" does not break the XML.
            strLine = "<Cell ss:StyleID=""s24""><Data ss:Type=""String"">" & System.Security.SecurityElement.Escape(Telefonnummer) & "</Data><NamedCell"
            objWriter.WriteLine(strLine)
            strLine = "ss:Name=""spdnumber""/></Cell>"
            objWriter.WriteLine(strLine)
            strLine = "<Cell ss:StyleID=""s24""><Data ss:Type=""String"">" & System.Security.SecurityElement.Escape(Kontaktname) & "</Data><NamedCell"
            objWriter.WriteLine(strLine)
            strLine = "ss:Name=""spdname""/></Cell>"
            objWriter.WriteLine(strLine)
            strLine = "</Row>"
            objWriter.WriteLine(strLine)
        Catch

        End Try
    End Sub

#Disable Warning IDE0060 ' Nicht verwendete Parameter entfernen
    ''' <summary>
    ''' Writes the speed-dial spreadsheet to DateiOut: one row per non-empty phone number of each
    ''' named contact, up to eight per contact, checking the phone fields in a fixed order. Each row
    ''' also goes into FrmMain.ListView1 with the shortened name, the converted number and the
    ''' original number. The return value is the contact counter I, not the number of rows written,
    ''' for example 4 after three contacts are processed normally.
    ''' </summary>
    Public Function Outlook_To_OpenScape(ByVal DateiOut As String, ByVal olKontakte As Outlook.Items, ByVal NamensFormat As String, ByVal AddZero As Boolean) As Long

        Dim ContactItem As Outlook.ContactItem
        Dim OutlookKontaktName As String = ""
        Dim OpenscapeTelefonnummer As String = ""
        Dim olItem As Object

        Dim I As Long
        Dim ExtensionLaenge As Integer = 0
        Dim OutlookKontaktName_Format As String = ""
        Dim countdials As Integer = 0
        Dim nextdial As Integer = 1
        Application.DoEvents()
        ' laenge is the maximum length of a displayed name including its phone-type suffix.
        Dim laenge As Integer = 16
        ' The file is opened for appending as UTF-8, so an existing file is extended rather than
        ' replaced, and a second header would follow its old content.
        Dim objWriter As New System.IO.StreamWriter(DateiOut, True, System.Text.Encoding.UTF8)
        Openscape_Header(objWriter)

        I = 1 ' Nummerierung der Kontakte
        For Each olItem In olKontakte
            ' Folders can hold items that are not contacts, such as distribution lists; only
            ' ContactItem has the phone fields read below.
            If TypeOf olItem Is Outlook.ContactItem Then
                ContactItem = CType(olItem, Outlook.ContactItem)
                FrmMain.Button1.Select()
                ' DoEvents lets the form repaint and take input between contacts; CancelRunning is
                ' checked after each contact.
                Application.DoEvents()

                '============================
                'Nummern
                '============================
                With FrmMain.ListView1.Items

                    '============================
                    'Name formatieren       
                    '============================

                    OutlookKontaktName_Format = Formatiere_OutlookKontakt(ContactItem, NamensFormat)

                    ' A contact whose formatted name is empty produces no rows at all, whatever
                    ' numbers it has.
                    If OutlookKontaktName_Format <> "" Then
                        ' An empty result from the converter means the field is empty or unusable,
                        ' and that field is then skipped.
                        OpenscapeTelefonnummer = Get_Telefonnumber_Siemens(ContactItem.PrimaryTelephoneNumber, AddZero)
                        If OpenscapeTelefonnummer <> "" Then
                            ExtensionLaenge = Len(Extension1)
                            ' The name is cut to 16 minus the suffix length and the suffix is
                            ' appended, so the result is at most 16 characters. For example, a
                            ' 22-character name with a 3-character suffix keeps its first 13
                            ' characters. Left needs a non-negative length, so each suffix must be
                            ' at most 16 characters.
                            OutlookKontaktName = Left(OutlookKontaktName_Format, laenge - ExtensionLaenge) & Extension1
                            ' The list-view item text is the contact counter I, so all rows of one
                            ' contact share the same number.
                            With .Add(I)
                                .SubItems.Add(OutlookKontaktName)               'Kontaktname                   Spalte 1
                                .SubItems.Add(OpenscapeTelefonnummer)           'Telefonnummer                 Spalte 2
                                .SubItems.Add(ContactItem.PrimaryTelephoneNumber) 'Original Telefonnummer      Spalte 3
                            End With
                            ' The spreadsheet row is written in step with the list-view row, so
                            ' the file and the view stay in the same order.
                            Call Openscape_Line(objWriter, nextdial, OpenscapeTelefonnummer, OutlookKontaktName)
                            countdials = countdials + 1
                            nextdial = nextdial + 1
                        End If

                        ' The business, second business, home, second home, mobile, company main
                        ' and other numbers follow the same pattern, each with its own suffix from
                        ' Extension2 to Extension8.
                        OpenscapeTelefonnummer = Get_Telefonnumber_Siemens(ContactItem.BusinessTelephoneNumber, AddZero)
                        If OpenscapeTelefonnummer <> "" Then
                            ExtensionLaenge = Len(Extension2)
                            OutlookKontaktName = Left(OutlookKontaktName_Format, laenge - ExtensionLaenge) & Extension2
                            With .Add(I)
                                .SubItems.Add(OutlookKontaktName)               'Kontaktname                   Spalte 1
                                .SubItems.Add(OpenscapeTelefonnummer)           'Telefonnummer                 Spalte 2
                                .SubItems.Add(ContactItem.BusinessTelephoneNumber) 'Original Telefonnummer      Spalte 3
                            End With
                            Call Openscape_Line(objWriter, nextdial, OpenscapeTelefonnummer, OutlookKontaktName)
                            countdials = countdials + 1
                            nextdial = nextdial + 1
                        End If

                        OpenscapeTelefonnummer = Get_Telefonnumber_Siemens(ContactItem.Business2TelephoneNumber, AddZero)
                        If OpenscapeTelefonnummer <> "" Then
                            ExtensionLaenge = Len(Extension3)
                            OutlookKontaktName = Left(OutlookKontaktName_Format, laenge - ExtensionLaenge) & Extension3
                            With .Add(I)
                                .SubItems.Add(OutlookKontaktName)               'Kontaktname                   Spalte 1
                                .SubItems.Add(OpenscapeTelefonnummer)           'Telefonnummer                 Spalte 2
                                .SubItems.Add(ContactItem.Business2TelephoneNumber) 'Original Telefonnummer      Spalte 3
                            End With
                            Call Openscape_Line(objWriter, nextdial, OpenscapeTelefonnummer, OutlookKontaktName)
                            countdials = countdials + 1
                            nextdial = nextdial + 1
                        End If

                        OpenscapeTelefonnummer = Get_Telefonnumber_Siemens(ContactItem.HomeTelephoneNumber, AddZero)
                        If OpenscapeTelefonnummer <> "" Then
                            ExtensionLaenge = Len(Extension4)
                            OutlookKontaktName = Left(OutlookKontaktName_Format, laenge - ExtensionLaenge) & Extension4
                            With .Add(I)
                                .SubItems.Add(OutlookKontaktName)               'Kontaktname                   Spalte 1
                                .SubItems.Add(OpenscapeTelefonnummer)           'Telefonnummer                 Spalte 2
                                .SubItems.Add(ContactItem.HomeTelephoneNumber) 'Original Telefonnummer      Spalte 3
                            End With
                            Call Openscape_Line(objWriter, nextdial, OpenscapeTelefonnummer, OutlookKontaktName)
                            countdials = countdials + 1
                            nextdial = nextdial + 1
                        End If

                        OpenscapeTelefonnummer = Get_Telefonnumber_Siemens(ContactItem.Home2TelephoneNumber, AddZero)
                        If OpenscapeTelefonnummer <> "" Then
                            ExtensionLaenge = Len(Extension5)
                            OutlookKontaktName = Left(OutlookKontaktName_Format, laenge - ExtensionLaenge) & Extension5
                            With .Add(I)
                                .SubItems.Add(OutlookKontaktName)               'Kontaktname                   Spalte 1
                                .SubItems.Add(OpenscapeTelefonnummer)           'Telefonnummer                 Spalte 2
                                .SubItems.Add(ContactItem.Home2TelephoneNumber) 'Original Telefonnummer      Spalte 3
                            End With
                            Call Openscape_Line(objWriter, nextdial, OpenscapeTelefonnummer, OutlookKontaktName)
                            countdials = countdials + 1
                            nextdial = nextdial + 1
                        End If

                        OpenscapeTelefonnummer = Get_Telefonnumber_Siemens(ContactItem.MobileTelephoneNumber, AddZero)
                        If OpenscapeTelefonnummer <> "" Then
                            ExtensionLaenge = Len(Extension6)
                            OutlookKontaktName = Left(OutlookKontaktName_Format, laenge - ExtensionLaenge) & Extension6
                            With .Add(I)
                                .SubItems.Add(OutlookKontaktName)               'Kontaktname                   Spalte 1
                                .SubItems.Add(OpenscapeTelefonnummer)           'Telefonnummer                 Spalte 2
                                .SubItems.Add(ContactItem.MobileTelephoneNumber) 'Original Telefonnummer      Spalte 3
                            End With
                            Call Openscape_Line(objWriter, nextdial, OpenscapeTelefonnummer, OutlookKontaktName)
                            countdials = countdials + 1
                            nextdial = nextdial + 1
                        End If

                        OpenscapeTelefonnummer = Get_Telefonnumber_Siemens(ContactItem.CompanyMainTelephoneNumber, AddZero)
                        If OpenscapeTelefonnummer <> "" Then
                            ExtensionLaenge = Len(Extension7)
                            OutlookKontaktName = Left(OutlookKontaktName_Format, laenge - ExtensionLaenge) & Extension7
                            With .Add(I)
                                .SubItems.Add(OutlookKontaktName)               'Kontaktname                   Spalte 1
                                .SubItems.Add(OpenscapeTelefonnummer)           'Telefonnummer                 Spalte 2
                                .SubItems.Add(ContactItem.CompanyMainTelephoneNumber) 'Original Telefonnummer      Spalte 3
                            End With
                            Call Openscape_Line(objWriter, nextdial, OpenscapeTelefonnummer, OutlookKontaktName)
                            countdials = countdials + 1
                            nextdial = nextdial + 1
                        End If

                        OpenscapeTelefonnummer = Get_Telefonnumber_Siemens(ContactItem.OtherTelephoneNumber, AddZero)
                        If OpenscapeTelefonnummer <> "" Then
                            ExtensionLaenge = Len(Extension8)
                            OutlookKontaktName = Left(OutlookKontaktName_Format, laenge - ExtensionLaenge) & Extension8
                            With .Add(I)
                                .SubItems.Add(OutlookKontaktName)               'Kontaktname                   Spalte 1
                                .SubItems.Add(OpenscapeTelefonnummer)           'Telefonnummer                 Spalte 2
                                .SubItems.Add(ContactItem.OtherTelephoneNumber) 'Original Telefonnummer      Spalte 3
                            End With
                            Call Openscape_Line(objWriter, nextdial, OpenscapeTelefonnummer, OutlookKontaktName)
                            countdials = countdials + 1
                            nextdial = nextdial + 1
                        End If

                    End If

                End With
                '============================
                If Trial Then
                    ' The trial check comes after the current contact is processed, so trial mode
                    ' exports exactly the first 20 contacts: the 20th runs with I = 20 and then
                    ' ends the loop.
                    If I >= 20 Then
                        Exit For
                    End If
                End If

                If CancelRunning Then Exit For
                I = I + 1
                ' Progress and the status label advance once per contact, not once per written
                ' row.
                Call ProgressBarValue()
                FrmMain.ToolStripStatusLabel1.Text = CStr(I)
            End If
        Next olItem

        ' The footer must be written before Close, which flushes and releases the file.
        Call Openscape_Footer(objWriter)
        objWriter.Close()
        Outlook_To_OpenScape = I
    End Function
#Enable Warning IDE0060 ' Nicht verwendete Parameter entfernen


#Disable Warning IDE0060 ' Nicht verwendete Parameter entfernen
    ''' <summary>
    ''' Writes a semicolon-separated list with one line per contact in the encoding named by
    ''' FileFormat, listing the contact's business, mobile and home numbers and first e-mail
    ''' address. A contact is written only if it has a first or last name and at least one converted
    ''' number. Matching rows also go into FrmMain.ListView1, and the return value is the contact
    ''' counter with the same rules as the spreadsheet export.
    ''' </summary>
    Public Function Outlook_To_MyPortalSmart(ByVal DateiOut As String, ByVal olKontakte As Outlook.Items, ByVal Teilnehmer As String, ByVal OutputFormat As String, ByVal NamensFormat As String, ByVal Formatiere As Boolean, ByVal FileFormat As String) As Long

        Dim ContactItem As Outlook.ContactItem
        Dim business_telefonnummer As String = ""
        Dim home_telefonnummer As String = ""
        Dim mobile_telefonnummer As String = ""
        Dim olItem As Object

        Dim I As Long
        Dim countdials As Integer = 0
        Dim nextdial As Integer = 1
        Dim encoding As Object
        ' Only the exact strings "UTF-8", "Unicode" (UTF-16) and "ASCII" are recognised; anything
        ' else, including an empty string, falls back to Encoding.Default, the platform default
        ' encoding.
        If FileFormat = "UTF-8" Then
            encoding = System.Text.Encoding.UTF8
        ElseIf FileFormat = "Unicode" Then
            encoding = System.Text.Encoding.Unicode
        ElseIf FileFormat = "ASCII" Then
            encoding = System.Text.Encoding.ASCII
        Else
            encoding = System.Text.Encoding.Default
        End If
        Application.DoEvents()
        ' Append mode means an existing file gets a second heading line followed by the new rows.
        Dim objWriter As New System.IO.StreamWriter(DateiOut, True, encoding)
        ' The heading names seven fields, in the same order as the data lines: index, first name,
        ' last name, business, mobile, home, e-mail.
        Dim strLine As String = "Index; First name; Last name; Phone no. business ; Phone no. mobile; Phone no. home; E-mail address"
        objWriter.WriteLine(strLine)

        I = 1 ' Nummerierung der Kontakte
        For Each olItem In olKontakte
            If TypeOf olItem Is Outlook.ContactItem Then
                ContactItem = CType(olItem, Outlook.ContactItem)
                FrmMain.Button1.Select()
                Application.DoEvents()

                '============================
                'Nummern
                '============================
                With FrmMain.ListView1.Items

                    ' All three numbers are converted before the filter below so it can test their
                    ' results; an empty string means the number is not used.
                    business_telefonnummer = Get_Telefonnumber(ContactItem.BusinessTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    home_telefonnummer = Get_Telefonnumber(ContactItem.HomeTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)
                    mobile_telefonnummer = Get_Telefonnumber(ContactItem.MobileTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, False)

                    ' And evaluates both name tests, and the row needs a name and any number. For
                    ' example, a contact with only a last name and a mobile number is written as
                    ' "1;;Lastname;;mobile;;mail", while one with numbers but no name is skipped.
                    If Not (Trim(ContactItem.FirstName) = "" And Trim(ContactItem.LastName) = "") AndAlso (business_telefonnummer <> "" Or home_telefonnummer <> "" Or mobile_telefonnummer <> "") Then
                        ' The index is nextdial, which counts written lines, so it has no gaps
                        ' even when contacts are skipped; names are trimmed, and e-mail goes
                        ' through ValidateEmail.
                        strLine = CStr(nextdial) & ";" & Trim(ContactItem.FirstName) & ";" & Trim(ContactItem.LastName) & ";" & business_telefonnummer & ";" & mobile_telefonnummer & ";" & home_telefonnummer & ";" & ValidateEmail(ContactItem.Email1Address)
                        objWriter.WriteLine(strLine)
                        countdials = countdials + 1
                        nextdial = nextdial + 1

                        ' The list view shows home before mobile, unlike the file, which has
                        ' mobile before home.
                        With .Add(I)
                            .SubItems.Add(Trim(ContactItem.FirstName))         'Firstname                   Spalte 1
                            .SubItems.Add(Trim(ContactItem.LastName))         'Lastname                    Spalte 2
                            .SubItems.Add(business_telefonnummer)         'Telefonnummer                 Spalte 3
                            .SubItems.Add(home_telefonnummer) 'Telefonnummer       Spalte 4
                            .SubItems.Add(mobile_telefonnummer) 'Telefonnummer       Spalte 5
                        End With

                    End If

                End With
                '============================
                If Trial Then
                    ' As in the spreadsheet export, trial mode stops after the 20th contact item.
                    If I >= 20 Then
                        Exit For
                    End If
                End If

                ' Cancelling keeps every line already written; the file is still closed below.
                If CancelRunning Then Exit For
                I = I + 1
                Call ProgressBarValue()
                FrmMain.ToolStripStatusLabel1.Text = CStr(I)
            End If
        Next olItem

        ' No footer is needed for this format, so closing the writer finishes the file.
        objWriter.Close()
        ' Returns I, which is one more than the number of contacts processed after a complete run,
        ' and the current contact's number after a trial stop or a cancel.
        Outlook_To_MyPortalSmart = I
    End Function
#Enable Warning IDE0060 ' Nicht verwendete Parameter entfernen
End Module
