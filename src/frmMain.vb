Imports Microsoft.Office.Interop

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates one Outlook contact from one parsed CSV row, reading the column chosen in each
    ''' mapping combo box of frm. Returns True only when at least one field was mapped and Save
    ''' succeeded. Returns False when nothing was mapped, in which case the new item is left
    ''' unsaved, or when Save throws.
    ''' </summary>
    Private Function Create_Contact(ByVal olKontaktordner As Outlook.MAPIFolder, ByVal data() As String, ByVal frm As FrmFields) As Boolean
        Dim myNewContact As Outlook.ContactItem
        Dim MyResult1 As Boolean
        Dim mySaveValue As Boolean
        Dim TestValue As String

        ' The item is created before any mapping is checked, so one item is created for every
        ' call, even when it is never saved.
        myNewContact = olKontaktordner.Items.Add(Outlook.OlItemType.olContactItem)
        mySaveValue = False
        Create_Contact = False

        Try

            'Title
            Try
                ' Pattern for every field block below: the text "Bitte wählen" means the field is
                ' unmapped and is skipped. Combo box entry n reads data(n - 1), so the entry list
                ' has one more item than the column list; for example, entry 3 reads data(2), the
                ' third CSV column. Each field has its own Try, so a row with fewer columns than
                ' the chosen index, or a value that fails to convert, loses only that field and
                ' the rest of the contact is still filled.
                If Not frm.ComboBox1.Text = "Bitte wählen" Then
                    MyResult1 = True
                    TestValue = Create_Save_Value(data(frm.ComboBox1.SelectedIndex - 1))
                    ' Empty cells, and cells that Create_Save_Value turns into "", leave the
                    ' property unset instead of writing an empty string.
                    If Not TestValue = "" Then
                        myNewContact.Title = TestValue
                    End If
                    ' Set as soon as the field is mapped, not when a value is written. A row whose
                    ' mapped cells are all empty therefore still produces a saved contact.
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
                    ' IsDate and CDate parse with the current culture, so text like 03/04/1980 is
                    ' read day-first or month-first depending on the Windows regional settings.
                    ' Text that does not parse leaves Birthday unset.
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
                        ' CInt throws on non-numeric text; the exception is caught below and
                        ' Gender stays unset. The number is assigned directly, so the mapped
                        ' column must already hold the numeric gender value.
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

            ' Saving depends only on whether any field was mapped, not on how many values were
            ' actually written.
            If mySaveValue Then
                myNewContact.Save()
                Create_Contact = True
            End If

        Catch ex As Exception
            ' Reached when Save or a step outside the per-field Try blocks throws; the row counts
            ' as not imported.
            Create_Contact = False
        End Try

    End Function

    ''' <summary>
    ''' Normalizes one CSV cell before it is written to a contact. All double quotes are removed,
    ''' including any inside the text, then RemoveLastKomma runs. Trim runs last, so spaces that
    ''' stood inside the quotes are stripped as well.
    ''' </summary>
    Private Function Create_Save_Value(ByVal MyValue As String) As String

        MyValue = Replace(MyValue, Chr(34), "")
        MyValue = RemoveLastKomma(MyValue)
        MyValue = Trim(MyValue)

        ' Both texts are returned as "" so the caller's empty check skips them and they never land
        ' in a contact field. Only a cell whose whole trimmed text equals one of them is blanked.
        If MyValue = "Bitte wählen" Then
            Return ""
        ElseIf MyValue = "SMTP" Then
            Return ""
        Else
            Return MyValue
        End If

    End Function

    ''' <summary>
    ''' Repairs an exported CSV file chosen by the user. An empty path means the dialog was
    ''' cancelled, and nothing happens.
    ''' </summary>
    Private Sub CSVDateiKorrigierenFürSiemensToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CSVDateiKorrigierenFürSiemensToolStripMenuItem.Click
        Dim sFile As String

        sFile = Select_CSV_Datei()

        If Not sFile = "" Then
            ' The Running flag keeps a second run from starting while one is active. While the
            ' repair runs, controls are disabled, Button1 shows "Stop" and the status counter
            ' starts at 0.
            If Running = False Then
                Running = True
                CancelRunning = False

                ControlsStatus(False)
                Button1.Text = "Stop"
                ToolStripStatusLabel1.Text = CStr(0)
                Me.Cursor = Cursors.WaitCursor

                ' Runs on the UI thread. Cursor, caption and controls are restored only after the
                ' call returns.
                AuerswaldCSV_to_CSV(sFile, ComboBox1.Text, ComboBox2.Text)

                Running = False
                ControlsStatus(True)
                Button1.Text = "&Export"
                Me.Cursor = Cursors.Default

            End If
        End If

    End Sub

    ''' <summary>
    ''' Controls stay disabled for the whole import and are re-enabled when Manueller_CSV_Import
    ''' returns.
    ''' </summary>
    Private Sub CSVImportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CSVImportToolStripMenuItem.Click
        ControlsStatus(False)
        Manueller_CSV_Import()
        ControlsStatus(True)
    End Sub

    Private Sub CSVToSiemensXMLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CSVToSiemensXMLToolStripMenuItem.Click
        mdlExporter.CSV_To_OpenScape("csv_to_openscape_business.xml", TextBox1.Text)
    End Sub

    Private Sub CSVZuSiemensXMLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CSVZuSiemensXMLToolStripMenuItem.Click
        mdlExporter.CSV_To_SiemensXML("csv_siemens.xml")
    End Sub

    Private Sub CVSToMyPortalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CVSToMyPortalToolStripMenuItem.Click
        Dim Ordner As String = ""
        mdlExporter.CSV_To_MyPortalSmart("cst_to_myportal.csv", Ordner)
    End Sub

    ''' <summary>
    ''' Switches to the dark color scheme (ColorModus 1; the light item checks for 0). Both
    ''' checkmarks are derived from ColorModus, so exactly one of them stays checked.
    ''' </summary>
    Private Sub DunkelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DunkelToolStripMenuItem.Click
        Application.DoEvents()

        ColorModus = 1

        HellToolStripMenuItem.Checked = IIf(ColorModus = 0, True, False)
        DunkelToolStripMenuItem.Checked = IIf(ColorModus = 1, True, False)

        ' The choice is written to the INI file under Settings/ColorMode before the form is
        ' recolored, so it is stored even if recoloring fails.
        mdlMain.Write_INI("Settings", "ColorMode", CStr(ColorModus))

        SetMyFormColors(Me, "")
    End Sub

    Private Sub EinstellungenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EinstellungenToolStripMenuItem.Click
        frmSettings.Show()
    End Sub

    ''' <summary>
    ''' Button1's caption doubles as the run state. "&amp;Export" means idle, and the click starts
    ''' an export. Any other caption means an export is running, and the click only requests
    ''' cancellation.
    ''' </summary>
    Private Sub ExportBilderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportBilderToolStripMenuItem.Click
        Dim bolExportFiles As Boolean = False
        Dim bolWavesceneExport As Boolean = False

        If Button1.Text = "&Export" Then
            ' Running is still True until the export call returns, so a click after a cancel
            ' request cannot start a second export over the first.
            If Running = False Then

                Button1.Text = "Stop"

                If CheckBox1.Checked Then
                    bolExportFiles = True
                End If

                ' The checkbox states are passed to the export as plain booleans read once at
                ' start.
                If CheckBox2.Checked Then
                    bolWavesceneExport = True
                End If

                Running = True
                CancelRunning = False

                ControlsStatus(False)
                ToolStripStatusLabel1.Text = CStr(0)
                Me.Cursor = Cursors.WaitCursor

                mdlExporter.Export_Outlook_Bilder(bolWavesceneExport, TextBox2.Text, TextBox1.Text, ComboBox1.Text, bolExportFiles, ComboBox2.Text, ComboBox3.Text)

                Running = False
                ' Cleared after the run so that a cancel request from this run does not abort the
                ' next one.
                CancelRunning = False
                ControlsStatus(True)
                Button1.Text = "&Export"
                Me.Cursor = Cursors.Default

            End If
        Else
            ' Setting the flag is the only cancel action here; nothing waits for the export to
            ' end.
            mdlExporter.CancelRunning = True
            ' The caption is reset at once so that the next click takes the start branch.
            Button1.Text = "&Export"
        End If
    End Sub

    ''' <summary>
    ''' The argument is the vCard version named by the menu item, 2 here and 3 below.
    ''' </summary>
    Private Sub ExportiereVCardVersion2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportiereVCardVersion2ToolStripMenuItem.Click
        Outlook_Kontakte_To_VCard(2)
    End Sub

    Private Sub ExportiereVCardVersion3ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportiereVCardVersion3ToolStripMenuItem.Click
        Outlook_Kontakte_To_VCard(3)
    End Sub


End Class
