' Runs the main window of a tool that exports Outlook contacts to telephone and address-book
' formats and imports CSV rows as Outlook contacts. On load it reads INI and registry settings,
' fills the option lists and applies the colour scheme. Checking an export-type radio button loads
' that type's saved values, and Button1 runs the export through Get_Kontakte, one exporter routine
' and Save_Defaults, listing rows in ListView1. Running and CancelRunning are shared by every run:
' Start_Lauf and Ende_Lauf bracket a run, and Button1 turns into Stop in between. Create_Contact
' turns one split CSV row into a saved contact, using the column each FrmFields combo box maps.
Imports Microsoft.Office.Interop

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds one contact to olKontaktordner from a split CSV row: each numbered combo box of frm
    ''' names the column for one contact property, and a combo still on "Bitte wählen" leaves that
    ''' property out. Returns True only when at least one mapped field block ran to its end and Save
    ''' succeeded; otherwise this code does not save the new item.
    ''' </summary>
    Private Function Create_Contact(ByVal olKontaktordner As Outlook.MAPIFolder, ByVal data() As String, ByVal frm As FrmFields) As Boolean
        Dim myNewContact As Outlook.ContactItem
        Dim MyResult1 As Boolean
        Dim mySaveValue As Boolean
        Dim TestValue As String

        ' Items.Add returns a new item that is not stored in the folder until Save is called
        ' below, so a row with no mapped field leaves nothing behind.
        myNewContact = olKontaktordner.Items.Add(Outlook.OlItemType.olContactItem)
        mySaveValue = False
        ' The function returns through its own name, so this False stands unless the Save branch
        ' or the outer Catch sets it again.
        Create_Contact = False

        Try

            'Title
            Try
                ' Each field block has its own Try, so an index outside data or a failed
                ' assignment skips only that property and the next block still runs. SelectedIndex
                ' - 1 picks the column: with the combo on item 3, data(2) is read; item 0 gives
                ' index -1, which throws and is caught.
                If Not frm.ComboBox1.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox1.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.Title = TestValue
                    End If
                    ' Set even when the cleaned value is empty, so one mapped column is enough for
                    ' the contact to be saved, possibly with no property filled.
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try


            'First Name
            Try
                If Not frm.ComboBox2.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox2.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.FirstName = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'MiddleName
            Try
                If Not frm.ComboBox3.Text = "Bitte wählen" Then
                    MyResult1 = True

                    TestValue = Create_Save_Value(data(frm.ComboBox3.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.MiddleName = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'LastName
            Try
                If Not frm.ComboBox4.Text = "Bitte wählen" Then
                    MyResult1 = True

                    TestValue = Create_Save_Value(data(frm.ComboBox4.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.LastName = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'CompanyName
            Try
                If Not frm.ComboBox5.Text = "Bitte wählen" Then
                    MyResult1 = True

                    TestValue = Create_Save_Value(data(frm.ComboBox5.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.CompanyName = TestValue
                    End If

                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'Department
            Try
                If Not frm.ComboBox6.Text = "Bitte wählen" Then
                    MyResult1 = True

                    TestValue = Create_Save_Value(data(frm.ComboBox6.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.Department = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'JobTitle
            Try
                If Not frm.ComboBox7.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox7.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.JobTitle = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'BusinessAddressStreet
            Try
                If Not frm.ComboBox8.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox8.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.BusinessAddressStreet = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'BusinessAddressCity
            Try
                If Not frm.ComboBox9.Text = "Bitte wählen" Then
                    MyResult1 = True
                    ' Example: with ComboBox9 on item 4, data(3) holding Berlin wrapped in quotes
                    ' and spaces comes back from Create_Save_Value as Berlin and becomes
                    ' BusinessAddressCity.
                    TestValue = Create_Save_Value(data(frm.ComboBox9.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.BusinessAddressCity = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'BusinessAddressState
            Try
                If Not frm.ComboBox10.Text = "Bitte wählen" Then
                    MyResult1 = True

                    TestValue = Create_Save_Value(data(frm.ComboBox10.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.BusinessAddressState = TestValue
                    End If

                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try


            'BusinessAddressPostalCode
            Try
                If Not frm.ComboBox11.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox11.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.BusinessAddressPostalCode = TestValue
                    End If

                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'BusinessAddressCountry
            Try
                If Not frm.ComboBox12.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox12.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.BusinessAddressCountry = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'HomeAddressStreet
            Try
                If Not frm.ComboBox13.Text = "Bitte wählen" Then
                    MyResult1 = True

                    TestValue = Create_Save_Value(data(frm.ComboBox13.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.HomeAddressStreet = TestValue
                    End If

                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'HomeAddressCity
            Try
                If Not frm.ComboBox14.Text = "Bitte wählen" Then
                    MyResult1 = True

                    TestValue = Create_Save_Value(data(frm.ComboBox14.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.HomeAddressCity = TestValue
                    End If

                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'HomeAddressState
            Try
                If Not frm.ComboBox15.Text = "Bitte wählen" Then
                    MyResult1 = True

                    TestValue = Create_Save_Value(data(frm.ComboBox15.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.HomeAddressState = TestValue
                    End If

                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'HomeAddressPostalCode
            Try
                If Not frm.ComboBox16.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox16.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.HomeAddressPostalCode = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'HomeAddressCountry
            Try
                If Not frm.ComboBox17.Text = "Bitte wählen" Then
                    MyResult1 = True

                    TestValue = Create_Save_Value(data(frm.ComboBox17.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.HomeAddressCountry = TestValue
                    End If

                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'AssistantTelephoneNumber
            Try
                If Not frm.ComboBox18.Text = "Bitte wählen" Then
                    MyResult1 = True

                    TestValue = Create_Save_Value(data(frm.ComboBox18.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.AssistantTelephoneNumber = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'BusinessFaxNumber
            Try
                If Not frm.ComboBox19.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox19.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.BusinessFaxNumber = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'BusinessTelephoneNumber
            Try
                If Not frm.ComboBox20.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox20.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.BusinessTelephoneNumber = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'Business2TelephoneNumber
            Try
                If Not frm.ComboBox21.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox21.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.Business2TelephoneNumber = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'CarTelephoneNumber
            Try
                If Not frm.ComboBox22.Text = "Bitte wählen" Then
                    MyResult1 = True

                    TestValue = Create_Save_Value(data(frm.ComboBox22.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.CarTelephoneNumber = TestValue
                    End If

                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'CompanyMainTelephoneNumber
            Try
                If Not frm.ComboBox23.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox23.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.CompanyMainTelephoneNumber = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try


            'HomeFaxNumber
            Try
                If Not frm.ComboBox24.Text = "Bitte wählen" Then
                    MyResult1 = True

                    TestValue = Create_Save_Value(data(frm.ComboBox24.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.HomeFaxNumber = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'HomeTelephoneNumber
            Try
                If Not frm.ComboBox25.Text = "Bitte wählen" Then
                    MyResult1 = True

                    TestValue = Create_Save_Value(data(frm.ComboBox25.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.HomeTelephoneNumber = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'Home2TelephoneNumber
            Try
                If Not frm.ComboBox26.Text = "Bitte wählen" Then
                    MyResult1 = True

                    TestValue = Create_Save_Value(data(frm.ComboBox26.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.Home2TelephoneNumber = TestValue
                    End If

                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'MobileTelephoneNumber
            Try
                If Not frm.ComboBox27.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox27.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.MobileTelephoneNumber = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'OtherFaxNumber
            Try
                If Not frm.ComboBox28.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox28.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.OtherFaxNumber = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'OtherTelephoneNumber
            Try
                If Not frm.ComboBox29.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox29.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.OtherTelephoneNumber = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'PagerNumber
            Try
                If Not frm.ComboBox30.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox30.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.PagerNumber = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'PrimaryTelephoneNumber
            Try
                If Not frm.ComboBox31.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox31.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.PrimaryTelephoneNumber = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'UseMAPIAddressInformation
            Try
                If Not frm.ComboBox32.Text = "Bitte wählen" Then
                    MyResult1 = True
                End If
            Catch ex As Exception
            End Try

            'Profession
            Try
                If Not frm.ComboBox33.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox33.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.Profession = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'Email1Address
            Try
                If Not frm.ComboBox34.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox34.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        ' A cell that held only SMTP has already been emptied by
                        ' Create_Save_Value, so it is not stored as an address.
                        myNewContact.Email1Address = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'Email2Address
            Try
                If Not frm.ComboBox35.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox35.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.Email2Address = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'Email3Address
            Try
                If Not frm.ComboBox36.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox36.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.Email3Address = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try


            'Birthday
            Try
                If Not frm.ComboBox37.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox37.SelectedIndex - 1))
                    ' Birthday is set only for text IsDate accepts; CDate parses it with the
                    ' current culture, so the same text can be read differently under another
                    ' locale. Text that is not a date leaves Birthday unset, yet mySaveValue still
                    ' becomes True.
                    If IsDate(TestValue) Then
                        myNewContact.Birthday = CDate(TestValue)
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'Gender
            Try
                If Not frm.ComboBox38.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox38.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        ' CInt needs numeric text; anything else throws, and the catch leaves
                        ' Gender unset and this block's mySaveValue unchanged.
                        myNewContact.Gender = CInt(TestValue)
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            'WebPage
            Try
                If Not frm.ComboBox39.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox39.SelectedIndex - 1))
                    If Not TestValue = "" Then
                        myNewContact.WebPage = TestValue
                    End If
                    mySaveValue = True
                End If
            Catch ex As Exception
            End Try

            ' Saves only when some field block reached its end; a failing Save jumps to the outer
            ' Catch and the function returns False.
            If mySaveValue Then
                myNewContact.Save()
                Create_Contact = True
            End If

        Catch ex As Exception
            Create_Contact = False
        End Try

    End Function

    ''' <summary>
    ''' Cleans one CSV cell for Create_Contact: double quotes are removed anywhere in the text,
    ''' RemoveLastKomma runs, and the result is trimmed. The placeholder "Bitte wählen" and the text
    ''' "SMTP" come back empty, and Create_Contact skips empty values, so those cells reach no
    ''' contact property.
    ''' </summary>
    Private Function Create_Save_Value(ByVal MyValue As String) As String

        ' Quotes go before the trim, so a cell like a quoted " Berlin " first becomes two spaces
        ' around Berlin and the trim then leaves Berlin.
        MyValue = Replace(MyValue, Chr(34), "")
        MyValue = RemoveLastKomma(MyValue)
        MyValue = Trim(MyValue)

        If MyValue = "Bitte wählen" Then
            Return ""
        ElseIf MyValue = "SMTP" Then
            Return ""
        Else
            Return MyValue
        End If

    End Function

    ''' <summary>
    ''' Converts a chosen CSV file with the converter called below, passing the name format from
    ''' ComboBox1 and the encoding text from ComboBox2. It puts the form into run mode by hand
    ''' instead of through Start_Lauf, so Label17 keeps its visibility.
    ''' </summary>
    Private Sub CSVDateiKorrigierenFürSiemensToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CSVDateiKorrigierenFürSiemensToolStripMenuItem.Click
        Dim sFile As String

        sFile = Select_CSV_Datei()

        ' An empty path skips the conversion, and while Running is set a second start does
        ' nothing.
        If Not sFile = "" Then
            If Running = False Then
                Running = True
                CancelRunning = False

                ControlsStatus(False)
                Button1.Text = "Stop"
                ToolStripStatusLabel1.Text = CStr(0)
                Me.Cursor = Cursors.WaitCursor

                ' Runs on the UI thread, so the reset below runs only after the conversion
                ' returns.
                AuerswaldCSV_to_CSV(sFile, ComboBox1.Text, ComboBox2.Text)

                Running = False
                ControlsStatus(True)
                Button1.Text = "&Export"
                Me.Cursor = Cursors.Default

            End If
        End If

    End Sub

    Private Sub CSVImportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CSVImportToolStripMenuItem.Click
        ' ControlsStatus keeps the form disabled during the file and mapping dialogs and on the
        ' early exits before Start_Lauf; once a reader has run, the import's own Ende_Lauf has
        ' already re-enabled it.
        ControlsStatus(False)
        Manueller_CSV_Import()
        ControlsStatus(True)
    End Sub

    Private Sub CSVToSiemensXMLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CSVToSiemensXMLToolStripMenuItem.Click
        ' Like the other one-call conversion items here, this neither checks nor sets Running.
        mdlExporter.CSV_To_OpenScape("csv_to_openscape_business.xml", TextBox1.Text)
    End Sub

    Private Sub CSVZuSiemensXMLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CSVZuSiemensXMLToolStripMenuItem.Click
        mdlExporter.CSV_To_SiemensXML("csv_siemens.xml")
    End Sub

    Private Sub CVSToMyPortalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CVSToMyPortalToolStripMenuItem.Click
        Dim OutputFormat As String = ""
        mdlExporter.CSV_To_MyPortalSmart("cst_to_myportal.csv", OutputFormat)
    End Sub

    ''' <summary>
    ''' Switches to the dark scheme: ColorModus 1 is stored under Settings/ColorMode, both menu
    ''' items are checked to match, and the whole form is recoloured with no control excluded.
    ''' </summary>
    Private Sub DunkelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DunkelToolStripMenuItem.Click
        Application.DoEvents()

        ColorModus = 1

        HellToolStripMenuItem.Checked = (ColorModus = 0)
        DunkelToolStripMenuItem.Checked = (ColorModus = 1)

        mdlMain.Write_INI("Settings", "ColorMode", CStr(ColorModus))

        SetMyFormColors(Me, "")
    End Sub

    Private Sub EinstellungenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EinstellungenToolStripMenuItem.Click
        ' Shown modeless, so this handler returns at once and the main form stays usable.
        frmSettings.Show()
    End Sub

    ''' <summary>
    ''' Uses the same Export/Stop toggle as Button1: while idle it runs the picture export with the
    ''' current input values, and during a run it only sets the cancel flag.
    ''' </summary>
    Private Sub ExportBilderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportBilderToolStripMenuItem.Click
        Dim bolFormatiere As Boolean = False
        Dim bolSelectManuel As Boolean = False

        ' Button1's caption marks the state: "&Export" while idle, "Stop" during a run.
        If Button1.Text = "&Export" Then
            If Running = False Then

                Button1.Text = "Stop"

                If CheckBox1.Checked Then
                    bolFormatiere = True
                End If

                If CheckBox2.Checked Then
                    bolSelectManuel = True
                End If

                Running = True
                CancelRunning = False

                ControlsStatus(False)
                ToolStripStatusLabel1.Text = CStr(0)
                Me.Cursor = Cursors.WaitCursor

                ' The argument order differs from the Outlook_To_* calls in Button1_Click: the
                ' manual-pick flag comes first, then TextBox2, TextBox1, the name format, the
                ' number-format flag, the encoding and the sort choice.
                mdlExporter.Export_Outlook_Bilder(bolSelectManuel, TextBox2.Text, TextBox1.Text, ComboBox1.Text, bolFormatiere, ComboBox2.Text, ComboBox3.Text)

                Running = False
                CancelRunning = False
                ControlsStatus(True)
                Button1.Text = "&Export"
                Me.Cursor = Cursors.Default

            End If
        Else
            mdlExporter.CancelRunning = True
            Button1.Text = "&Export"
        End If
    End Sub

    ''' <summary>
    ''' The three vCard menu items differ only in the version number passed to
    ''' Outlook_Kontakte_To_VCard.
    ''' </summary>
    Private Sub ExportiereVCardVersion2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportiereVCardVersion2ToolStripMenuItem.Click
        Outlook_Kontakte_To_VCard(2)
    End Sub

    Private Sub ExportiereVCardVersion3ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportiereVCardVersion3ToolStripMenuItem.Click
        Outlook_Kontakte_To_VCard(3)
    End Sub

    ''' <summary>
    ''' Colour scheme: 0 light, 1 dark, stored under Settings/ColorMode. SetMyFormColors treats
    ''' every value but 1 as light.
    ''' </summary>
    Public ColorModus As Integer

    ''' <summary>
    ''' The start: program name, INI paths, settings, the Vorwahl database, the lists of the three
    ''' combo boxes, the licence, the colours and the export type saved last.
    ''' </summary>
    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' PKtName is the registry key name, the INI section and the window title below, so it is
        ' set first.
        PKtName = "Outlook Kontakte Exporter"
        IniFileName = AddBackslash(Application.StartupPath, "\"c) & "OutlookKontakteExporter.ini"
        IniFileNameUser = AddBackslash(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "\"c) & "OutlookExporter\OutlookKontakteExporter.ini"
        MasterIniFileName = AddBackslash(Application.StartupPath, "\"c) & "Master.ini"
        ' A desktop copy keeps its INI file beside the program, any other install one per user.
        DesktopVersion = File_Exist(IniFileName)

        Lese_Einstellungen()

        ' The lists are filled before Markiere_Option at the end: checking a radio button runs
        ' Load_Defaults, whose Set_Index compares against Items.Count and would ignore every
        ' stored index on an empty list.
        ComboBox1.Items.AddRange({"Vorname Nachname", "Nachname Vorname", "Nachname, Vorname", "Firma", "Firma, Nachname", "Nachname [Firma]"})
        ComboBox1.SelectedIndex = 0
        ' Manueller_CSV_Import matches these texts literally to pick a reader; ANSI falls through
        ' to the default reader.
        ComboBox2.Items.AddRange({"UTF-8", "Unicode", "ASCII", "ANSI"})
        ComboBox2.SelectedIndex = 0
        ComboBox3.Items.AddRange({"Vorname", "Nachname"})
        ' Index 1 is Nachname, which Get_Kontakte turns into a sort on LastName.
        ComboBox3.SelectedIndex = 1

        Dim ProductKey As String
        ' CreateSubKey opens the key when it exists and creates it otherwise, so the read also
        ' works on a first start, returning the given default when no ProductKey value is stored.
        Using Schluessel As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & PKtName)
            ProductKey = CStr(Schluessel.GetValue("ProductKey", ""))
        End Using
        Dim validator As New SKGL.Validate With
        {
            .secretPhase = secretPhase,
            .Key = ProductKey
        }
        ' Trial is the inverse of the validator's result for the stored key; trial mode marks the
        ' title and status bar, otherwise the key is shown and both serial-number menu items are
        ' disabled.
        Trial = Not validator.IsValid
        If Trial Then
            Me.Text = PKtName & " - Testversion (20 Kontakte)"
            ToolStripStatusLabel2.Text = "Testversion"
        Else
            Me.Text = PKtName
            ToolStripStatusLabel2.Text = ProductKey
            SeriennummerAnfordernToolStripMenuItem.Enabled = False
            SeriennummerEingebenToolStripMenuItem.Enabled = False
        End If
        ToolStripStatusLabel1.Text = CStr(0)

        ' Val reads a leading number and gives 0 for anything else, so a missing or unreadable
        ' entry means light. A stored 2 also renders light but leaves both menu items unchecked.
        ColorModus = CInt(Val(Get_InI("Settings", "ColorMode", "0")))
        HellToolStripMenuItem.Checked = (ColorModus = 0)
        DunkelToolStripMenuItem.Checked = (ColorModus = 1)
        SetMyFormColors(Me, "")

        ' The export type used last is stored as a radio button name under Typ; if Markiere_Option
        ' checks that button, RadioButton_CheckedChanged loads the type's saved values.
        Markiere_Option(Me, Get_InI(PKtName, "Typ", "RadioButton1"), True)
    End Sub

    ''' <summary>
    ''' Status False disables the inputs, the hidden read button and the menus while a run goes on.
    ''' Button1 stays usable, since it is the Stop button then.
    ''' </summary>
    Public Sub ControlsStatus(ByVal Status As Boolean)
        ' Only the form's direct children are visited; a control inside a panel or group box keeps
        ' its state, and labels and picture boxes are not touched.
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is RadioButton OrElse TypeOf ctl Is TextBox OrElse TypeOf ctl Is ComboBox OrElse TypeOf ctl Is CheckBox OrElse ctl Is Button2 Then
                ctl.Enabled = Status
            End If
        Next
        ' Disabling MenuStrip1 also blocks every menu item, so no menu-started run can begin while
        ' one is going on.
        MenuStrip1.Enabled = Status
    End Sub

    ''' <summary>
    ''' Empties ListView1 and gives it the columns of a list: 1 to 16 for the export types, in the
    ''' order their SubItems are added, 100 for CSV_To_OpenScape and 101 for CSV_To_MyPortalSmart.
    ''' </summary>
    Public Sub ListviewHeaders(ByVal Typ As Integer)
        Dim Spalten As String
        Select Case Typ
            Case 1, 2
                Spalten = "Nr;Name;Telefonnummer;Teilnehmer"
            Case 3
                Spalten = "Nr;Name;Telefonnummer"
            Case 4
                Spalten = "Nr;Name;Primär;Geschäftlich;Geschäftlich 2;Privat;Privat 2;Mobil;Firma;Sonstige"
            Case 5
                Spalten = "Nr;Name;Privat;Geschäftlich;Mobil;E-Mail"
            Case 6, 12, 14
                Spalten = "Nr;Name;Privat;Geschäftlich;Mobil"
            Case 7
                Spalten = "Nr;Name;Mobil;Geschäftlich;Privat;E-Mail"
            Case 8, 9
                Spalten = "Nr;Name;Geschäftlich;Geschäftlich 2;Firma;Privat;Privat 2;Mobil;Sonstige;Primär"
            Case 10
                Spalten = "Nr;Name;Telefonnummer;Original"
            Case 11
                Spalten = "Nr;Vorname;Nachname;Geschäftlich;Privat;Mobil"
            Case 13
                Spalten = "Nr;Name;Primär;Geschäftlich;Mobil"
            Case 15, 16
                Spalten = "Nr;Vorname;Nachname;Privat;Geschäftlich;Mobil"
            Case 100
                Spalten = "Zeile;Kurzwahl;Telefonnummer;Name"
            Case 101
                Spalten = "Zeile;Index;Name;Geschäftlich;Privat;Mobil;E-Mail"
            Case Else
                Spalten = "Nr;Name"
        End Select
        ' Clear removes the items as well as the columns, so each call starts from an empty list.
        ListView1.Clear()
        ' One column per name: Typ 5 gives six columns, Nr 40 pixels wide and the five others 130.
        ' Typ 0 or any number not listed falls back to Nr and Name.
        For Each Spalte As String In Split(Spalten, ";")
            ListView1.Columns.Add(Spalte, If(Spalte = "Nr" OrElse Spalte = "Zeile", 40, 130))
        Next
    End Sub

    ''' <summary>
    ''' Colours MyForm and its controls: ColorModus 0 light, 1 dark. The control named Ausnahme
    ''' keeps its colours.
    ''' </summary>
    Public Sub SetMyFormColors(ByVal MyForm As Form, ByVal Ausnahme As String)
        ' Dark uses RGB 45,45,48 for the form and 30,30,30 for input controls; light returns to
        ' the system colours. The form is coloured before its controls because most controls copy
        ' their parent's colours.
        MyForm.BackColor = If(ColorModus = 1, Color.FromArgb(45, 45, 48), SystemColors.Control)
        MyForm.ForeColor = If(ColorModus = 1, Color.WhiteSmoke, SystemColors.ControlText)
        SetMyControlColors(MyForm.Controls, Ausnahme)
    End Sub

    ''' <summary>
    ''' Walks the control tree depth first. Text, combo and list controls get the input colours;
    ''' every other control copies its parent's, which is already set because a parent is coloured
    ''' before its children.
    ''' </summary>
    Private Sub SetMyControlColors(ByVal MyControls As Control.ControlCollection, ByVal Ausnahme As String)
        For Each ctl As Control In MyControls
            If ctl.Name <> Ausnahme Then
                If TypeOf ctl Is TextBoxBase OrElse TypeOf ctl Is ComboBox OrElse TypeOf ctl Is ListView Then
                    ctl.BackColor = If(ColorModus = 1, Color.FromArgb(30, 30, 30), SystemColors.Window)
                    ctl.ForeColor = If(ColorModus = 1, Color.WhiteSmoke, SystemColors.WindowText)
                Else
                    ' ctl.Parent is the control whose Controls collection is being walked, so it
                    ' is set here.
                    ctl.BackColor = ctl.Parent.BackColor
                    ctl.ForeColor = ctl.Parent.ForeColor
                End If
                ' The recursion sits inside the name check, so the control named Ausnahme is
                ' skipped together with everything it contains.
                SetMyControlColors(ctl.Controls, Ausnahme)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stores Wert as Name under the program's key in HKEY_CURRENT_USER.
    ''' </summary>
    Public Sub CreateRegistryString(ByVal Name As String, ByVal Wert As String)
        ' This is the key FrmMain_Load reads ProductKey from; a value with the same name is
        ' overwritten.
        Using Schluessel As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & PKtName)
            Schluessel.SetValue(Name, Wert)
        End Using
    End Sub

    Private Sub HellToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HellToolStripMenuItem.Click
        Application.DoEvents()

        ' Mirror of the dark handler with ColorModus 0.
        ColorModus = 0

        HellToolStripMenuItem.Checked = (ColorModus = 0)
        DunkelToolStripMenuItem.Checked = (ColorModus = 1)

        mdlMain.Write_INI("Settings", "ColorMode", CStr(ColorModus))

        SetMyFormColors(Me, "")
    End Sub

    Private Sub BeendenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeendenToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ExportiereVCardVersion4ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportiereVCardVersion4ToolStripMenuItem.Click
        Outlook_Kontakte_To_VCard(4)
    End Sub

    Private Sub KonvertiereCSVToGoogleContactsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KonvertiereCSVToGoogleContactsToolStripMenuItem.Click
        mdlExporter.CSV_To_GoogleContacts("csv_to_google_contacts.csv")
    End Sub

    Private Sub ABExportToMyPortalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ABExportToMyPortalToolStripMenuItem.Click
        mdlExporter.Tormedor_To_MyPortalSmart("ab_to_myportal.csv", TextBox1.Text)
    End Sub

    Private Sub AuerswaldCSVZuSiemensXMLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AuerswaldCSVZuSiemensXMLToolStripMenuItem.Click
        Dim sFile As String

        sFile = Select_CSV_Datei()

        If Not sFile = "" Then
            If Running = False Then
                ' Same run bracket as the export, so Button1 reads Stop and the inputs are off
                ' while the conversion runs.
                Start_Lauf()
                AuerswaldCSV_to_SiemensXML(sFile, ComboBox1.Text)
                Ende_Lauf()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the state of "mit Bilder" as Settings/MitBilder, which Outlook_To_VCARDS reads; also
    ''' when Load_Defaults sets the box, at the start and on choosing a type.
    ''' </summary>
    Private Sub CheckBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.Click
        ' Only Click is handled, and setting Checked in code raises no Click, which is why
        ' Load_Defaults and PictureBox2_Click call this handler themselves.
        Write_INI("Settings", "MitBilder", If(CheckBox3.Checked, "1", "0"))
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        ' Toggles CheckBox3 and then stores the new state through the Click handler.
        CheckBox3.Checked = Not CheckBox3.Checked
        CheckBox3_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Choosing an export type loads the values Save_Defaults stored for it.
    ''' </summary>
    Private Sub RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged, RadioButton4.CheckedChanged, RadioButton5.CheckedChanged, RadioButton6.CheckedChanged, RadioButton7.CheckedChanged, RadioButton8.CheckedChanged, RadioButton9.CheckedChanged, RadioButton10.CheckedChanged, RadioButton11.CheckedChanged, RadioButton12.CheckedChanged, RadioButton13.CheckedChanged, RadioButton14.CheckedChanged, RadioButton15.CheckedChanged, RadioButton16.CheckedChanged
        ' CheckedChanged also fires for the button that loses its check; only the newly checked
        ' one loads defaults, so each switch loads once.
        If CType(sender, RadioButton).Checked Then
            Load_Defaults(CType(sender, RadioButton).Name)
        End If
    End Sub

    ''' <summary>
    ''' Reads back what Save_Defaults(MyValue) wrote, under the same keys. A value never saved
    ''' leaves its control as it is.
    ''' </summary>
    Private Sub Load_Defaults(ByVal MyValue As String)
        ' Keys are the setting name plus the radio button name, e.g. OutputRadioButton5 for
        ' TextBox1 of type 5, so each export type keeps its own values. Each control's current
        ' value is passed as the default, which is how an unsaved key leaves it unchanged.
        TextBox1.Text = Get_InI(PKtName, "Output" & MyValue, TextBox1.Text)
        TextBox2.Text = Get_InI(PKtName, "Teilnehmer" & MyValue, TextBox2.Text)
        Set_Index(ComboBox1, Get_InI(PKtName, "Namensformat" & MyValue, CStr(ComboBox1.SelectedIndex)))
        Set_Index(ComboBox2, Get_InI(PKtName, "OutputFormat" & MyValue, CStr(ComboBox2.SelectedIndex)))
        Set_Index(ComboBox3, Get_InI(PKtName, "Sortiert" & MyValue, CStr(ComboBox3.SelectedIndex)))
        TextBox3.Text = Get_InI(PKtName, "Folder" & MyValue, TextBox3.Text)
        CheckBox1.Checked = Get_InI(PKtName, "FormatiereNummer" & MyValue, If(CheckBox1.Checked, "1", "0")) = "1"
        ' OutlookSelect has no type suffix, so the manual folder pick is one setting shared by all
        ' types.
        CheckBox2.Checked = Get_InI(PKtName, "OutlookSelect", If(CheckBox2.Checked, "1", "0")) = "1"
        CheckBox3.Checked = Get_InI(PKtName, "WithPicture" & MyValue, If(CheckBox3.Checked, "1", "0")) = "1"
        ' Copies the loaded state into Settings/MitBilder.
        CheckBox3_Click(Me, EventArgs.Empty)
        CheckBox4.Checked = Get_InI(PKtName, "AddZero" & MyValue, If(CheckBox4.Checked, "1", "0")) = "1"
    End Sub

    ''' <summary>
    ''' Val reads a leading number; text without one counts as 0 and selects the first item, and 1.7
    ''' rounds to index 2. A value at or above Items.Count is ignored: ComboBox2 has four items, so
    ''' a stored 3 selects ANSI and a stored 4 leaves the selection as it is.
    ''' </summary>
    Private Sub Set_Index(ByVal MyCombo As ComboBox, ByVal MyValue As String)
        If Val(MyValue) < MyCombo.Items.Count Then
            MyCombo.SelectedIndex = CInt(Val(MyValue))
        End If
    End Sub

    ''' <summary>
    ''' Puts the form into run mode: flags set, inputs and menus off, Button1 as Stop, the result
    ''' label hidden, the counter at 0. Ende_Lauf undoes all of it except Label17 and the counter;
    ''' Button1_Click shows Label17 after a finished export.
    ''' </summary>
    Private Sub Start_Lauf()
        Running = True
        ' Cleared so a Stop left over from an earlier run cannot end this one at once.
        CancelRunning = False
        ControlsStatus(False)
        Button1.Text = "Stop"
        Label17.Visible = False
        ToolStripStatusLabel1.Text = CStr(0)
        Me.Cursor = Cursors.WaitCursor
    End Sub

    Private Sub Ende_Lauf()
        Running = False
        ' Cleared again so a Stop pressed as the run ends does not carry over to the next one.
        CancelRunning = False
        ControlsStatus(True)
        Button1.Text = "&Export"
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The Outlook contacts folder: the default one, or the one the user picks when CheckBox2 is
    ''' checked. Nothing when the pick is cancelled, is no contacts folder or Outlook fails.
    ''' </summary>
    Private Function Get_Kontaktordner() As Outlook.MAPIFolder
        Try
            Dim olNS As Outlook.NameSpace = New Outlook.Application().GetNamespace("MAPI")
            If CheckBox2.Checked Then
                Get_Kontaktordner = olNS.PickFolder
                ' PickFolder gives Nothing on Cancel, which is returned without a message; only a
                ' folder of another item type gets the warning.
                If Not IsNothing(Get_Kontaktordner) AndAlso Not Get_Kontaktordner.DefaultItemType = Outlook.OlItemType.olContactItem Then
                    MsgBox("Sie haben keinen Kontakte-Ordner gewählt", vbOKOnly, PKtName)
                    Return Nothing
                End If
            Else
                Get_Kontaktordner = olNS.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
            End If
        Catch
            ' Any failure, such as Outlook not being reachable, shows one general message and
            ' returns Nothing, which each caller here checks.
            MessageBox.Show("Es ist ein Fehler aufgetreten")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The items of the contacts folder, sorted as ComboBox3 says.
    ''' </summary>
    Private Function Get_Kontakte() As Outlook.Items
        Dim olKontaktordner As Outlook.MAPIFolder = Get_Kontaktordner()
        If olKontaktordner Is Nothing Then Return Nothing
        ' The Items object is stored once and sorted in place; reading olKontaktordner.Items again
        ' gives a fresh, unsorted collection, so callers must use the object returned here.
        Get_Kontakte = olKontaktordner.Items
        ' Any other ComboBox3 text leaves the folder's own order.
        Select Case ComboBox3.Text
            Case "Vorname"
                Get_Kontakte.Sort("[FirstName]")
            Case "Nachname"
                Get_Kontakte.Sort("[LastName]")
        End Select
    End Function

    ''' <summary>
    ''' The export file Dateiname in Documents\OutlookExporter. An old file is removed first, since
    ''' the exporters append.
    ''' </summary>
    Private Function Ausgabedatei(ByVal Dateiname As String) As String
        Dim Pfad As String = AddBackslash(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "\"c) & "OutlookExporter"
        Create_Folder(Pfad)
        ' Example: nfon.csv becomes OutlookExporter\nfon.csv under the user's Documents folder.
        Ausgabedatei = AddBackslash(Pfad, "\"c) & Dateiname
        File_Delete(Ausgabedatei)
    End Function

    ''' <summary>
    ''' "&amp;Export" starts an export of the type whose radio button is checked; during a run the
    ''' button is Stop and only asks the run to end.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The caption, not Running, decides between Stop and start: any caption but "&Export" only
        ' raises CancelRunning for the running export to see.
        If Button1.Text <> "&Export" Then
            CancelRunning = True
            Exit Sub
        End If
        If Running Then Exit Sub

        ' Searches only the form's direct children; a radio button inside a container would not be
        ' found, and the first checked one wins.
        Dim Typ As RadioButton = Me.Controls.OfType(Of RadioButton)().FirstOrDefault(Function(r) r.Checked)
        If Typ Is Nothing Then
            MsgBox("Bitte wählen Sie ein Exportformat", vbOKOnly, PKtName)
            Exit Sub
        End If
        ' Fetched before Start_Lauf, so a cancelled folder pick or an Outlook error ends here with
        ' the form still idle.
        Dim olKontakte As Outlook.Items = Get_Kontakte()
        If olKontakte Is Nothing Then Exit Sub

        Start_Lauf()
        ' The number after RadioButton is the header type: RadioButton12 gives 12, whose columns
        ' are Nr, Name, Privat, Geschäftlich and Mobil.
        ListviewHeaders(CInt(Typ.Name.Substring("RadioButton".Length)))
        Dim DateiOut As String = ""
        ' Each branch takes a fresh output file from Ausgabedatei and passes UI values by
        ' position; the argument lists differ, e.g. RadioButton10 gets only the name format and
        ' CheckBox4, RadioButton9 only TextBox1 and CheckBox1.
        Select Case Typ.Name
            Case "RadioButton1"
                DateiOut = Ausgabedatei("nfon.csv")
                Outlook_To_Nfon(DateiOut, olKontakte, TextBox2.Text, TextBox1.Text, ComboBox1.Text, CheckBox1.Checked, ComboBox2.Text)
            Case "RadioButton2"
                DateiOut = Ausgabedatei("siemens.csv")
                Outlook_To_Siemens(DateiOut, olKontakte, TextBox2.Text, TextBox1.Text, ComboBox1.Text, CheckBox1.Checked, ComboBox2.Text, CheckBox4.Checked)
            Case "RadioButton3"
                DateiOut = Ausgabedatei("kontakte.csv")
                Outlook_To_CSV(DateiOut, olKontakte, TextBox2.Text, TextBox1.Text, ComboBox1.Text, CheckBox1.Checked, ComboBox2.Text)
            Case "RadioButton4"
                DateiOut = Ausgabedatei("standard.csv")
                Outlook_To_Simple(DateiOut, olKontakte, TextBox2.Text, TextBox1.Text, ComboBox1.Text, CheckBox1.Checked, ComboBox2.Text)
            Case "RadioButton5"
                DateiOut = Ausgabedatei("fritzbox.xml")
                Outlook_To_Fritzbox(DateiOut, olKontakte, CheckBox3.Checked, TextBox2.Text, TextBox1.Text, ComboBox1.Text, CheckBox1.Checked, ComboBox2.Text, TextBox3.Text)
            Case "RadioButton6"
                DateiOut = Ausgabedatei("vcard.vcf")
                ' The two vCard types share Outlook_To_VCARD and differ only in the last flag.
                Outlook_To_VCARD(DateiOut, olKontakte, TextBox2.Text, TextBox1.Text, ComboBox1.Text, CheckBox1.Checked, ComboBox2.Text, False)
            Case "RadioButton7"
                DateiOut = Ausgabedatei("vcard_gigaset.vcf")
                Outlook_To_VCARD(DateiOut, olKontakte, TextBox2.Text, TextBox1.Text, ComboBox1.Text, CheckBox1.Checked, ComboBox2.Text, True)
            Case "RadioButton8"
                DateiOut = Ausgabedatei("outlook.csv")
                Outlook_To_Outlook_CSV(DateiOut, olKontakte, TextBox2.Text, TextBox1.Text, ComboBox1.Text, CheckBox1.Checked, ComboBox2.Text)
            Case "RadioButton9"
                DateiOut = Ausgabedatei("outlook_excel.xml")
                Export_Outlook_to_Excel(DateiOut, olKontakte, TextBox1.Text, CheckBox1.Checked)
            Case "RadioButton10"
                DateiOut = Ausgabedatei("openscape_business.xml")
                Outlook_To_OpenScape(DateiOut, olKontakte, ComboBox1.Text, CheckBox4.Checked)
            Case "RadioButton11"
                DateiOut = Ausgabedatei("myportal_smart.csv")
                Outlook_To_MyPortalSmart(DateiOut, olKontakte, TextBox2.Text, TextBox1.Text, ComboBox1.Text, CheckBox1.Checked, ComboBox2.Text)
            Case "RadioButton12"
                DateiOut = Ausgabedatei("snom_v8.csv")
                Outlook_To_SnomV8(DateiOut, olKontakte, TextBox2.Text, TextBox1.Text, ComboBox1.Text, CheckBox1.Checked, ComboBox2.Text)
            Case "RadioButton13"
                DateiOut = Ausgabedatei("panasonic.csv")
                Outlook_To_Panasonic(DateiOut, olKontakte, TextBox2.Text, TextBox1.Text, ComboBox1.Text, CheckBox1.Checked, ComboBox2.Text)
            Case "RadioButton14"
                DateiOut = Ausgabedatei("snom_v7.csv")
                Outlook_To_SnomV7(DateiOut, olKontakte, TextBox2.Text, TextBox1.Text, ComboBox1.Text, CheckBox1.Checked, ComboBox2.Text)
            Case "RadioButton15"
                DateiOut = Ausgabedatei("grandstream_gxv.xml")
                Outlook_To_GrandStreamGXV(DateiOut, olKontakte, TextBox2.Text, TextBox1.Text, ComboBox1.Text, CheckBox1.Checked, ComboBox2.Text)
            Case "RadioButton16"
                DateiOut = Ausgabedatei("grandstream_gxp.xml")
                Outlook_To_GrandStreamGXP(DateiOut, olKontakte, TextBox2.Text, TextBox1.Text, ComboBox1.Text, CheckBox1.Checked, ComboBox2.Text)
        End Select

        ' Every exporter numbers its list rows per contact, so the distinct numbers count the
        ' contacts exported.
        Dim Anzahl As Integer = ListView1.Items.Cast(Of ListViewItem)().Select(Function(l) l.Text).Distinct().Count()
        ' Reached even when the run was stopped early; the count then covers the contacts listed
        ' so far.
        ShowPopUpForm("Fertig, " & Anzahl & " Kontakte exportiert in " & vbCrLf & DateiOut, "OK", 5000)
        Label17.Visible = True
        ' Stores the values used under this type's name; Load_Defaults reads them back when the
        ' type is chosen again.
        Save_Defaults(Typ.Name)
        Ende_Lauf()
    End Sub

    ''' <summary>
    ''' Lists the Outlook contacts with their phone numbers; no file is written.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Not wrapped in Start_Lauf and Ende_Lauf, so the list fills without run mode and without
        ' a cancel check.
        If Running Then Exit Sub
        Dim olKontakte As Outlook.Items = Get_Kontakte()
        If olKontakte Is Nothing Then Exit Sub
        ListviewHeaders(4)
        Dim I As Integer = 1
        For Each olKontakt As Object In olKontakte
            If TypeOf olKontakt Is Outlook.ContactItem Then
                With ListView1.Items.Add(CStr(I))
                    .SubItems.Add(Formatiere_OutlookKontakt(olKontakt, ComboBox1.Text))
                    ' Late-bound reads on Object; the eight numbers follow the type-4 header
                    ' order: Primär, Geschäftlich, Geschäftlich 2, Privat, Privat 2, Mobil, Firma,
                    ' Sonstige.
                    .SubItems.AddRange(New String() {olKontakt.PrimaryTelephoneNumber, olKontakt.BusinessTelephoneNumber, olKontakt.Business2TelephoneNumber, olKontakt.HomeTelephoneNumber, olKontakt.Home2TelephoneNumber, olKontakt.MobileTelephoneNumber, olKontakt.CompanyMainTelephoneNumber, olKontakt.OtherTelephoneNumber})
                End With
                I += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes one vCard file per Outlook contact in the given version (2, 3 or 4).
    ''' </summary>
    Private Sub Outlook_Kontakte_To_VCard(ByVal Version As Integer)
        If Running Then Exit Sub
        Dim olKontakte As Outlook.Items = Get_Kontakte()
        If olKontakte Is Nothing Then Exit Sub
        Start_Lauf()
        ' Lists with the type-6 columns; Ausgabedatei is not called, so no earlier file is deleted
        ' here.
        ListviewHeaders(6)
        Outlook_To_VCARDS(olKontakte, Version, TextBox1.Text, ComboBox1.Text, CheckBox1.Checked, ComboBox2.Text)
        Ende_Lauf()
    End Sub

    ''' <summary>
    ''' Imports a CSV file chosen by the user into the Outlook contacts folder, with the columns
    ''' mapped in FrmFields. No file, or Cancel in FrmFields, imports nothing.
    ''' </summary>
    Private Sub Manueller_CSV_Import()
        If Running Then Exit Sub
        Dim sFile As String = Select_CSV_Datei()
        If sFile = "" Then Exit Sub

        ' A file that cannot be read is reported by the Read_File_* below.
        If File_Exist(sFile) Then
            ' Only the header line is read, to hand FrmFields the column names as Kopfzeile; it
            ' uses Encoding.Default with byte-order-mark detection, whatever ComboBox2 says.
            Using Leser As New IO.StreamReader(sFile, System.Text.Encoding.Default, True)
                FrmFields.Kopfzeile = Leser.ReadLine()
            End Using
        End If
        ' Shown modally; any result but OK ends the import before Outlook is touched.
        If FrmFields.ShowDialog() <> DialogResult.OK Then Exit Sub

        ' The folder is fetched after the mapping dialog, so with CheckBox2 checked the folder
        ' picker appears only once the columns are set.
        Dim olKontaktordner As Outlook.MAPIFolder = Get_Kontaktordner()
        If olKontaktordner Is Nothing Then Exit Sub

        Start_Lauf()
        Dim n As Integer
        ' The reader follows ComboBox2; ANSI, like any other text, uses Read_File_Default.
        Select Case ComboBox2.Text
            Case "UTF-8"
                n = Read_File_UTF8(FrmFields, olKontaktordner, sFile)
            Case "Unicode"
                n = Read_File_Unicode(FrmFields, olKontaktordner, sFile)
            Case "ASCII"
                n = Read_File_ASCII(FrmFields, olKontaktordner, sFile)
            Case Else
                n = Read_File_Default(FrmFields, olKontaktordner, sFile)
        End Select
        ' Called before the result check, so the form leaves run mode even when a reader returned
        ' -1.
        Ende_Lauf()

        ' The readers return the contacts created plus one, or -1 after an error they reported.
        If n > 0 Then
            ' Example: a return of 11 reports 10 contacts; 0 or -1 shows no message.
            MsgBox(n - 1 & " Kontakte aus " & vbCrLf & sFile & vbCrLf & " in Outlook erstellt", vbOKOnly, PKtName)
        End If
    End Sub

End Class
