' Exports Outlook contacts in one of two ways: a quoted two-column Name/Number text file, or a
' hidden Excel workbook with one row per contact across 80 fixed columns. Both functions walk the
' given Outlook Items and skip any entry that is not a ContactItem. For each contact they add a
' preview row to FrmMain.ListView1, route phone numbers through Get_Telefonnumber with
' SVorwahlenExist, and update the progress bar and status label. Both read the module-level flags
' Trial, which stops after 20 counted contacts, and CancelRunning, which stops after the current
' contact. Each returns its running counter Zaehler_Outlook.
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop.Outlook
Imports System.Windows.Forms

Partial Module mdlExporter

    ''' <summary>
    ''' Writes one CSV line per non-empty home, work or mobile number of every contact. The name
    ''' gets a suffix of H, W or M, so a contact with two numbers yields two lines. Only contacts
    ''' with at least one number are shown in the list and counted.
    ''' </summary>
    Public Function Outlook_To_SnomV7(DateiOut As String, olKontakte As Microsoft.Office.Interop.Outlook.Items, Teilnehmer As String, OutputFormat As String, NamensFormat As String, Formatiere As Boolean, FileFormat As String) As Long
        Dim olKontakt As Object
        Dim oEintrag As Microsoft.Office.Interop.Outlook.ContactItem
        Dim Zaehler_Outlook As Long
        Dim strName As String = ""
        Dim strTelefon(2) As String
        ' The caller's format is overwritten here, so every number is formatted as "IVN" whatever
        ' OutputFormat was passed in.
        OutputFormat = "IVN"
        Dim i As Integer
        Dim oFileEncoding
        ' UTF-8, Unicode (UTF-16) and ASCII are chosen by exact, case-sensitive name; any other
        ' value, including an empty one, falls back to Encoding.Default.
        If FileFormat = "UTF-8" Then
            oFileEncoding = Encoding.UTF8
        ElseIf FileFormat = "Unicode" Then
            oFileEncoding = Encoding.Unicode
        ElseIf FileFormat = "ASCII" Then
            oFileEncoding = Encoding.ASCII
        Else
            oFileEncoding = Encoding.Default
        End If
        ' Processes pending window messages so the form can repaint before the file is opened.
        System.Windows.Forms.Application.DoEvents()
        Dim objWriter As StreamWriter
        ' The True argument opens the file for appending, so an existing file keeps its content
        ' and gains another header line on each call.
        objWriter = New StreamWriter(DateiOut, True, oFileEncoding)
        Dim Zeile As String
            ' The header is written before any contact, so even an export with no matching
            ' contacts produces a file containing just this line.
            Zeile = """Name"",""Number"""
            objWriter.WriteLine(Zeile)

        Zaehler_Outlook = 1
        For Each olKontakt In olKontakte
            ' TryCast yields Nothing for distribution lists and other non-contact items, and those
            ' entries are skipped without touching the counter.
            oEintrag = TryCast(olKontakt, ContactItem)
            If oEintrag IsNot Nothing Then
            FrmMain.Button1.Select()
            ' Called once per item so the window stays responsive during a long export.
            System.Windows.Forms.Application.DoEvents()
            Dim LView As ListView.ListViewItemCollection = FrmMain.ListView1.Items
            strName = Formatiere_OutlookKontakt(oEintrag, NamensFormat)
                ' Counts how many of the three formatted numbers came back non-empty; i ranges
                ' from 0 to 3 and decides whether the contact is listed, written and counted.
                i = 0
                strTelefon(0) = Get_Telefonnumber(oEintrag.HomeTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                strTelefon(1) = Get_Telefonnumber(oEintrag.BusinessTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                strTelefon(2) = Get_Telefonnumber(oEintrag.MobileTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                For j = 0 To 2
                    If strTelefon(j) <> "" Then
                        i = i + 1
                    End If
                Next
                If i >= 1 Then
                    ' The preview row holds the counter, the name and the home, work and mobile
                    ' numbers, in that order, matching the columns the list view is expected to
                    ' have.
                    Dim LViewItem As ListViewItem = LView.Add(CStr(Zaehler_Outlook))
                    ' The list view receives the name before its quotes are doubled below, so the
                    ' preview shows the name as stored.
                    LViewItem.SubItems.Add(strName)
                    LViewItem.SubItems.Add(strTelefon(0))
                    LViewItem.SubItems.Add(strTelefon(1))
                    LViewItem.SubItems.Add(strTelefon(2))
                    ' A quote inside the name is doubled, so the quoted field stays whole.
                    strName = Replace(strName, """", """""")
                    If strTelefon(0) <> "" Then
                    ' For example, the name Anna with home number 0301234 gives the line "Anna
                    ' H","0301234". The number itself is written as Get_Telefonnumber returned it.
                    Zeile = """" & strName & " H"",""" & strTelefon(0) & """"
                    objWriter.WriteLine(Zeile)
                    End If
                    If strTelefon(1) <> "" Then
                    Zeile = """" & strName & " W"",""" & strTelefon(1) & """"
                    objWriter.WriteLine(Zeile)
                    End If
                    If strTelefon(2) <> "" Then
                    Zeile = """" & strName & " M"",""" & strTelefon(2) & """"
                    objWriter.WriteLine(Zeile)
                    End If

                End If
                ' The counter reaches 20 after 19 counted contacts, so in trial mode the 20th item
                ' reaching this check ends the loop after being written. That leaves at most 20
                ' contacts in the file.
                If Trial = True Then
                    If Zaehler_Outlook >= 20 Then Exit For
                End If
                ' Cancelling takes effect only after the current contact's lines are already
                ' written and listed.
                If CancelRunning = True Then Exit For
                ' Because only contacts with numbers advance the counter, the numbers in the first
                ' list column stay consecutive.
                If i >= 1 Then
                    Zaehler_Outlook = Zaehler_Outlook + 1
                End If
                ProgressBarValue()
                FrmMain.ToolStripStatusLabel1.Text = CStr(Zaehler_Outlook)
            End If
        Next
        ' The file is closed only here, after the loop, and the lines written are flushed to disk
        ' at that point.
        objWriter.Close()
        ' The counter starts at 1 and is raised after each counted contact. A full run over three
        ' contacts with numbers therefore returns 4. A run stopped by trial or cancel returns the
        ' number of contacts written.
        Outlook_To_SnomV7 = Zaehler_Outlook
    End Function

    ''' <summary>
    ''' Wraps a non-empty value in double quotes, doubling the quotes inside, e.g. abc becomes
    ''' "abc". An empty value or Nothing gives an empty string.
    ''' </summary>
    Private Function Get_Kontakt_Value(MyValue As String) As String
        Dim strValue As String

        strValue = ""
        ' Len returns 0 for Nothing as well as for an empty string, so both give an empty result
        ' without an exception.
        If Len(MyValue) > 0 Then ' vorhanden
            ' Every quote is doubled before the value is wrapped, so a"b becomes "a""b" and stays
            ' one field.
            strValue = """" & Replace(MyValue, """", """""") & """"
        End If
        Get_Kontakt_Value = strValue
    End Function

    ''' <summary>
    ''' Fills a new worksheet with a header row and one row per contact, then saves it to DateiOut
    ''' and shuts down the Excel instance it started. Phone columns are formatted through
    ''' Get_Telefonnumber, and the three email address columns go through ValidateEmail. All other
    ''' columns take the Outlook property as stored.
    ''' </summary>
    Public Function Export_Outlook_to_Excel(DateiOut As String, olKontakte As Microsoft.Office.Interop.Outlook.Items, OutputFormat As String, Formatiere As Boolean) As Long
        Dim olKontakt As Object
        Dim oEintrag As Microsoft.Office.Interop.Outlook.ContactItem
        Dim Zaehler_Outlook As Long
        Dim strName As String = ""
        Dim strValue As String = ""
        ' An empty or Nothing format falls back to "I (V) N"; any other value is passed through to
        ' Get_Telefonnumber unchanged.
        If Len(OutputFormat) = 0 Then OutputFormat = "I (V) N"

        Dim i As Integer
        Dim xlApp As Microsoft.Office.Interop.Excel.Application
        ' CreateObject starts a separate Excel process through COM, kept invisible during the
        ' export.
        xlApp = CType(CreateObject("Excel.Application"), Microsoft.Office.Interop.Excel.Application)
        xlApp.Visible = False
        xlApp.WindowState = Microsoft.Office.Interop.Excel.XlWindowState.xlNormal
        Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook
        Dim oSheet As Microsoft.Office.Interop.Excel.Worksheet
        xlWorkBook = xlApp.Workbooks.Add()

        ' The first sheet of the new workbook, whatever its name in the installed language.
        oSheet = xlWorkBook.Worksheets(1)

        ' Row 1 holds the header, and column n here must name the property written to column n in
        ' the loop below. Moving one column means moving both. Columns 75 and 78 both carry
        ' Sensitivity.
        i = 1
        oSheet.Cells(i, 1) = "Title"
        oSheet.Cells(i, 2) = "FirstName"
        oSheet.Cells(i, 3) = "MiddleName"
        oSheet.Cells(i, 4) = "LastName"
        oSheet.Cells(i, 5) = "Suffix"
        oSheet.Cells(i, 6) = "CompanyName"
        oSheet.Cells(i, 7) = "Department"
        oSheet.Cells(i, 8) = "JobTitle"
        oSheet.Cells(i, 9) = "BusinessAddressStreet"
        oSheet.Cells(i, 10) = "BusinessAddressCity"
        oSheet.Cells(i, 11) = "BusinessAddressState"
        oSheet.Cells(i, 12) = "BusinessAddressPostalCode"
        oSheet.Cells(i, 13) = "BusinessAddressCountry"
        oSheet.Cells(i, 14) = "HomeAddressStreet"
        oSheet.Cells(i, 15) = "HomeAddressCity"
        oSheet.Cells(i, 16) = "HomeAddressState"
        oSheet.Cells(i, 17) = "HomeAddressPostalCode"
        oSheet.Cells(i, 18) = "HomeAddressCountry"
        oSheet.Cells(i, 19) = "OtherAddressStreet"
        oSheet.Cells(i, 20) = "OtherAddressCity"
        oSheet.Cells(i, 21) = "OtherAddressState"
        oSheet.Cells(i, 22) = "OtherAddressPostalCode"
        oSheet.Cells(i, 23) = "OtherAddressCountry"
        oSheet.Cells(i, 24) = "AssistantTelephoneNumber"
        oSheet.Cells(i, 25) = "BusinessFaxNumber"
        oSheet.Cells(i, 26) = "BusinessTelephoneNumber"
        oSheet.Cells(i, 27) = "Business2TelephoneNumber"
        oSheet.Cells(i, 28) = "CallbackTelephoneNumber"
        oSheet.Cells(i, 29) = "CarTelephoneNumber"
        oSheet.Cells(i, 30) = "CompanyMainTelephoneNumber"
        oSheet.Cells(i, 31) = "HomeFaxNumber"
        oSheet.Cells(i, 32) = "HomeTelephoneNumber"
        oSheet.Cells(i, 33) = "Home2TelephoneNumber"
        oSheet.Cells(i, 34) = "ISDNNumber"
        oSheet.Cells(i, 35) = "MobileTelephoneNumber"
        oSheet.Cells(i, 36) = "OtherFaxNumber"
        oSheet.Cells(i, 37) = "OtherTelephoneNumber"
        oSheet.Cells(i, 38) = "PagerNumber"
        oSheet.Cells(i, 39) = "PrimaryTelephoneNumber"
        oSheet.Cells(i, 40) = "TelexNumber"
        oSheet.Cells(i, 41) = "BillingInformation"
        oSheet.Cells(i, 42) = "User1"
        oSheet.Cells(i, 43) = "User2"
        oSheet.Cells(i, 44) = "User3"
        oSheet.Cells(i, 45) = "User4"
        oSheet.Cells(i, 46) = "Profession"
        oSheet.Cells(i, 47) = "OfficeLocation"
        oSheet.Cells(i, 48) = "Email1Address"
        oSheet.Cells(i, 49) = "Email1AddressType"
        oSheet.Cells(i, 50) = "Email1DisplayName"
        oSheet.Cells(i, 51) = "Email2Address"
        oSheet.Cells(i, 52) = "Email2AddressType"
        oSheet.Cells(i, 53) = "Email2DisplayName"
        oSheet.Cells(i, 54) = "Email3Address"
        oSheet.Cells(i, 55) = "Email3AddressType"
        oSheet.Cells(i, 56) = "Email3DisplayName"
        oSheet.Cells(i, 57) = "ReferredBy"
        oSheet.Cells(i, 58) = "Birthday"
        oSheet.Cells(i, 59) = "Gender"
        oSheet.Cells(i, 60) = "Hobby"
        oSheet.Cells(i, 61) = "Initials"
        oSheet.Cells(i, 62) = "InternetFreeBusyAddress"
        oSheet.Cells(i, 63) = "Anniversary"
        oSheet.Cells(i, 64) = "Categories"
        oSheet.Cells(i, 65) = "Children"
        oSheet.Cells(i, 66) = "Account"
        oSheet.Cells(i, 67) = "AssistantName"
        oSheet.Cells(i, 68) = "ManagerName"
        oSheet.Cells(i, 69) = "Body"
        oSheet.Cells(i, 70) = "OrganizationalIDNumber"
        oSheet.Cells(i, 71) = "Spouse"
        oSheet.Cells(i, 72) = "BusinessAddressPostOfficeBox"
        oSheet.Cells(i, 73) = "HomeAddressPostOfficeBox"
        oSheet.Cells(i, 74) = "Importance"
        oSheet.Cells(i, 75) = "Sensitivity"
        oSheet.Cells(i, 76) = "GovernmentIDNumber"
        oSheet.Cells(i, 77) = "Language"
        oSheet.Cells(i, 78) = "Sensitivity"
        oSheet.Cells(i, 79) = "WebPage"
        oSheet.Cells(i, 80) = "OtherAddressPostOfficeBox"
        ' The counter numbers the preview rows from 1, while i tracks the sheet row and starts at
        ' 2 below the header.
        Zaehler_Outlook = 1
        i = 2
        For Each olKontakt In olKontakte
            oEintrag = TryCast(olKontakt, ContactItem)
            If oEintrag IsNot Nothing Then
                FrmMain.Button1.Select()
                System.Windows.Forms.Application.DoEvents()
                ' The preview shows eight phone numbers exactly as stored in Outlook, unformatted,
                ' unlike the sheet cells.
                Dim LViewItem As ListViewItem = FrmMain.ListView1.Items.Add(CStr(Zaehler_Outlook))
                ' Trim removes only outer spaces. FirstName Anna, an empty MiddleName and LastName
                ' Schmidt therefore give "Anna  Schmidt" with two inner spaces.
                strName = Trim(oEintrag.FirstName & " " & oEintrag.MiddleName & " " & oEintrag.LastName)
                LViewItem.SubItems.Add(strName)
                LViewItem.SubItems.Add(oEintrag.BusinessTelephoneNumber)
                LViewItem.SubItems.Add(oEintrag.Business2TelephoneNumber)
                LViewItem.SubItems.Add(oEintrag.CompanyMainTelephoneNumber)
                LViewItem.SubItems.Add(oEintrag.HomeTelephoneNumber)
                LViewItem.SubItems.Add(oEintrag.Home2TelephoneNumber)
                LViewItem.SubItems.Add(oEintrag.MobileTelephoneNumber)
                LViewItem.SubItems.Add(oEintrag.OtherTelephoneNumber)
                LViewItem.SubItems.Add(oEintrag.PrimaryTelephoneNumber)

                oSheet.Cells(i, 1) = oEintrag.Title
                oSheet.Cells(i, 2) = oEintrag.FirstName
                oSheet.Cells(i, 3) = oEintrag.MiddleName
                oSheet.Cells(i, 4) = oEintrag.LastName
                oSheet.Cells(i, 5) = oEintrag.Suffix
                oSheet.Cells(i, 6) = oEintrag.CompanyName
                oSheet.Cells(i, 7) = oEintrag.Department
                oSheet.Cells(i, 8) = oEintrag.JobTitle
                oSheet.Cells(i, 9) = oEintrag.BusinessAddressStreet
                oSheet.Cells(i, 10) = oEintrag.BusinessAddressCity
                oSheet.Cells(i, 11) = oEintrag.BusinessAddressState
                oSheet.Cells(i, 12) = oEintrag.BusinessAddressPostalCode
                oSheet.Cells(i, 13) = oEintrag.BusinessAddressCountry
                oSheet.Cells(i, 14) = oEintrag.HomeAddressStreet
                oSheet.Cells(i, 15) = oEintrag.HomeAddressCity
                oSheet.Cells(i, 16) = oEintrag.HomeAddressState
                oSheet.Cells(i, 17) = oEintrag.HomeAddressPostalCode
                oSheet.Cells(i, 18) = oEintrag.HomeAddressCountry
                oSheet.Cells(i, 19) = oEintrag.OtherAddressStreet
                oSheet.Cells(i, 20) = oEintrag.OtherAddressCity
                oSheet.Cells(i, 21) = oEintrag.OtherAddressState
                oSheet.Cells(i, 22) = oEintrag.OtherAddressPostalCode
                oSheet.Cells(i, 23) = oEintrag.OtherAddressCountry
                ' Each of the 17 phone columns from 24 to 40 goes through Get_Telefonnumber with
                ' the same settings, so a change to the formatting applies to all of them at once.
                strValue = Get_Telefonnumber(oEintrag.AssistantTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                oSheet.Cells(i, 24) = strValue
                strValue = Get_Telefonnumber(oEintrag.BusinessFaxNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                oSheet.Cells(i, 25) = strValue
                strValue = Get_Telefonnumber(oEintrag.BusinessTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                oSheet.Cells(i, 26) = strValue
                strValue = Get_Telefonnumber(oEintrag.Business2TelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                oSheet.Cells(i, 27) = strValue
                strValue = Get_Telefonnumber(oEintrag.CallbackTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                oSheet.Cells(i, 28) = strValue
                strValue = Get_Telefonnumber(oEintrag.CarTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                oSheet.Cells(i, 29) = strValue
                strValue = Get_Telefonnumber(oEintrag.CompanyMainTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                oSheet.Cells(i, 30) = strValue
                strValue = Get_Telefonnumber(oEintrag.HomeFaxNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                oSheet.Cells(i, 31) = strValue
                strValue = Get_Telefonnumber(oEintrag.HomeTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                oSheet.Cells(i, 32) = strValue
                strValue = Get_Telefonnumber(oEintrag.Home2TelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                oSheet.Cells(i, 33) = strValue
                strValue = Get_Telefonnumber(oEintrag.ISDNNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                oSheet.Cells(i, 34) = strValue
                strValue = Get_Telefonnumber(oEintrag.MobileTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                oSheet.Cells(i, 35) = strValue
                strValue = Get_Telefonnumber(oEintrag.OtherFaxNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                oSheet.Cells(i, 36) = strValue
                strValue = Get_Telefonnumber(oEintrag.OtherTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                oSheet.Cells(i, 37) = strValue
                strValue = Get_Telefonnumber(oEintrag.PagerNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                oSheet.Cells(i, 38) = strValue
                strValue = Get_Telefonnumber(oEintrag.PrimaryTelephoneNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                oSheet.Cells(i, 39) = strValue
                strValue = Get_Telefonnumber(oEintrag.TelexNumber, SVorwahlenExist, OutputFormat, Formatiere, True)
                oSheet.Cells(i, 40) = strValue
                oSheet.Cells(i, 41) = oEintrag.BillingInformation
                oSheet.Cells(i, 42) = oEintrag.User1
                oSheet.Cells(i, 43) = oEintrag.User2
                oSheet.Cells(i, 44) = oEintrag.User3
                oSheet.Cells(i, 45) = oEintrag.User4
                oSheet.Cells(i, 46) = oEintrag.Profession
                oSheet.Cells(i, 47) = oEintrag.OfficeLocation

                ' Only the three address columns pass through ValidateEmail; the type and
                ' display-name columns are written as stored.
                oSheet.Cells(i, 48) = ValidateEmail(oEintrag.Email1Address)
                oSheet.Cells(i, 49) = oEintrag.Email1AddressType
                oSheet.Cells(i, 50) = oEintrag.Email1DisplayName
                oSheet.Cells(i, 51) = ValidateEmail(oEintrag.Email2Address)
                oSheet.Cells(i, 52) = oEintrag.Email2AddressType
                oSheet.Cells(i, 53) = oEintrag.Email2DisplayName
                ' Email3
                oSheet.Cells(i, 54) = ValidateEmail(oEintrag.Email3Address)
                oSheet.Cells(i, 55) = oEintrag.Email3AddressType
                oSheet.Cells(i, 56) = oEintrag.Email3DisplayName
                oSheet.Cells(i, 57) = oEintrag.ReferredBy
                Try
                    ' Outlook stores an unset date as 1 January 4501. Any error reading or
                    ' converting the date leaves the cell empty.
                    If oEintrag.Birthday = #1/1/4501# Then
                        oSheet.Cells(i, 58) = ""
                    Else
                        oSheet.Cells(i, 58) = CStr(oEintrag.Birthday)
                    End If
                Catch
                    oSheet.Cells(i, 58) = ""
                End Try
                oSheet.Cells(i, 59) = oEintrag.Gender
                oSheet.Cells(i, 60) = oEintrag.Hobby
                oSheet.Cells(i, 61) = oEintrag.Initials
                oSheet.Cells(i, 62) = oEintrag.InternetFreeBusyAddress
                Try
                    ' Same empty-date test as Birthday.
                    If oEintrag.Anniversary = #1/1/4501# Then
                        oSheet.Cells(i, 63) = ""
                    Else
                        oSheet.Cells(i, 63) = CStr(oEintrag.Anniversary)
                    End If
                Catch
                    oSheet.Cells(i, 63) = ""
                End Try
                oSheet.Cells(i, 64) = oEintrag.Categories
                oSheet.Cells(i, 65) = oEintrag.Children
                oSheet.Cells(i, 66) = oEintrag.Account
                oSheet.Cells(i, 67) = oEintrag.AssistantName
                oSheet.Cells(i, 68) = oEintrag.ManagerName
                oSheet.Cells(i, 69) = oEintrag.Body
                oSheet.Cells(i, 70) = oEintrag.OrganizationalIDNumber
                oSheet.Cells(i, 71) = oEintrag.Spouse
                oSheet.Cells(i, 72) = oEintrag.BusinessAddressPostOfficeBox
                oSheet.Cells(i, 73) = oEintrag.HomeAddressPostOfficeBox
                ' Importance and Sensitivity are Outlook enumeration values assigned directly to
                ' the cell.
                oSheet.Cells(i, 74) = oEintrag.Importance
                oSheet.Cells(i, 75) = oEintrag.Sensitivity
                oSheet.Cells(i, 76) = oEintrag.GovernmentIDNumber
                oSheet.Cells(i, 77) = oEintrag.Language
                oSheet.Cells(i, 78) = oEintrag.Sensitivity
                oSheet.Cells(i, 79) = oEintrag.WebPage
                oSheet.Cells(i, 80) = oEintrag.OtherAddressPostOfficeBox

                ' The sheet row advances for every contact, so the rows have no gaps. The next
                ' contact writes to the following row even if the loop then stops.
                i = i + 1
                ' The counter is 20 after 19 contacts, so trial mode ends the loop once the 20th
                ' contact's row is written. That gives at most 20 data rows.
                If Trial = True Then
                    If Zaehler_Outlook >= 20 Then Exit For
                End If
                System.Windows.Forms.Application.DoEvents()
                ' A cancel leaves the current contact's row in the sheet, and the workbook is
                ' still saved below.
                If CancelRunning = True Then Exit For
                ' Every contact is counted here, unlike the text export, which counts only
                ' contacts with a phone number.
                Zaehler_Outlook = Zaehler_Outlook + 1
                ProgressBarValue()
                FrmMain.ToolStripStatusLabel1.Text = CStr(Zaehler_Outlook)
            End If
        Next

        ' The workbook is saved only after the loop, so nothing reaches DateiOut until every row
        ' is written. Close and Quit then release the workbook and end the hidden Excel process.
        xlWorkBook.SaveAs(DateiOut)
        xlWorkBook.Close()
        xlApp.Quit()
        ' A full run over five contacts returns 6, because the counter starts at 1. A cancelled
        ' run returns the number of rows written, and a trial run returns 20.
        Export_Outlook_to_Excel = Zaehler_Outlook

    End Function

End Module
