' Exports the pictures attached to Outlook contacts as files under the user's Documents folder, in
' an OutlookExporter\Bilder subfolder. Export_Outlook_Bilder opens either a contacts folder the
' user picks or the default contacts folder, and can sort it by first or last name. It then walks
' the contacts, builds a file name from each one with Formatiere_OutlookKontakt and passes it to
' ExportKontaktPicture. CheckDateiname removes characters that are not allowed in file names
' before any file is written. While the loop runs it refreshes the progress bar and status label
' on FrmMain and keeps the UI responsive with DoEvents.
Imports System.IO
Imports Microsoft.Office.Interop
Imports System.Data.OleDb


Partial Module mdlExporter

    ''' <summary>
    ''' Returns how many contacts had at least one attachment saved. It returns 0 when the user
    ''' cancels the folder picker, picks a folder that is not a contacts folder, or when Outlook
    ''' cannot be reached.
    ''' </summary>
    Public Function Export_Outlook_Bilder(ByVal SelectManuel As Boolean, ByVal Teilnehmer As String, ByVal OutputFormat As String, ByVal NamensFormat As String, Formatiere As Boolean, ByVal FileFormat As String, ByVal Sortierung As String) As Long

        Dim olMAPIFolder As Outlook.MAPIFolder
        Dim olNS As Outlook.NameSpace
        Dim olItems As Outlook.Items
        Dim item As Object
        Dim olKontakt As Outlook.ContactItem

        Dim sPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

        Dim lIndex As Long
        Dim sName As String = ""
        Dim lAnzahl As Integer = 0

        If Len(OutputFormat) = 0 Then
            OutputFormat = "I (V) N"
        End If

        ' The Bilder subfolder is used only when Create_Folder returns True; otherwise files are
        ' written directly into My Documents.
        If Create_Folder(AddBackslash(sPath, "\"c) & "OutlookExporter\Bilder") = True Then
            sPath = AddBackslash(sPath, "\"c) & "OutlookExporter\Bilder"
        End If

        With FrmMain.ListView1
            .Items.Clear()
        End With

        ' This Try covers only the namespace and folder lookup, so errors raised later in the loop
        ' are not caught here.
        Try
            olNS = New Outlook.Application().GetNamespace("MAPI")


            If SelectManuel = True Then

                olMAPIFolder = olNS.PickFolder
                If Not IsNothing(olMAPIFolder) Then
                    If Not olMAPIFolder.DefaultItemType = Outlook.OlItemType.olContactItem Then
                        MsgBox("Sie haben keinen Kontakte-Ordner gewählt", vbOKOnly, PKtName)
                        Return 0
                    End If
                Else
                    Return 0
                End If
            Else
                olMAPIFolder = olNS.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
            End If

        Catch
            MessageBox.Show("Es ist ein Fehler aufgetreten")
            Return 0
        End Try

        olItems = olMAPIFolder.Items

        ' The sort is applied to the same Items object that the loop walks, so the order holds;
        ' any other Sortierung value keeps Outlook's own order.
        Select Case Sortierung
            Case "Vorname"
                olItems.Sort("[FirstName]")
            Case "Nachname"
                olItems.Sort("[LastName]")
        End Select

        lIndex = 1

        For Each item In olItems
            'Prüfen ob der Typ ContactItem ist
            If TypeOf item Is Outlook.ContactItem Then
                olKontakt = item

                FrmMain.Button1.Select()
                System.Windows.Forms.Application.DoEvents()

                sName = Formatiere_OutlookKontakt(olKontakt, NamensFormat)

                ' An empty formatted name skips the export, so no file is written with the bare
                ' suffix "-1.jpg".
                If Not sName = "" Then
                    If ExportKontaktPicture(olKontakt, sPath, sName) = True Then
                        lAnzahl = lAnzahl + 1
                    End If
                End If

                System.Windows.Forms.Application.DoEvents()

                ' lIndex is checked before it is incremented. The 20th contact is therefore
                ' exported with lIndex = 20, and the loop then exits.
                If Trial = True Then
                    'Begrenzung 20 Kontakte
                    If lIndex >= 20 Then
                        Exit For
                    End If
                End If

                System.Windows.Forms.Application.DoEvents()

                ' The preceding DoEvents lets a UI handler set CancelRunning, so a cancel takes
                ' effect after the current contact is finished.
                If CancelRunning = True Then Exit For

                lIndex = lIndex + 1

                ProgressBarValue()

                ' At this point lIndex is one ahead of the number of contacts processed.
                FrmMain.ToolStripStatusLabel1.Text = lIndex
            End If
        Next

        FrmMain.ToolStripProgressBar1.Value = FrmMain.ToolStripProgressBar1.Maximum

        ShowPopUpForm("Fertig, " & lAnzahl & " Kontaktbilder exportiert in " & vbNewLine & sPath, "OK", 5000)
        FrmMain.Label17.Visible = True

        FrmMain.ToolStripProgressBar1.Value = FrmMain.ToolStripProgressBar1.Minimum

        Return lAnzahl

    End Function

    ''' <summary>
    ''' Writes the first attachment that can be placed at myPath\OutName, with no added suffix or
    ''' extension, and then stops. When CreateWarning is True, the attachment is saved under its own
    ''' file name first and ResizeImage then writes myDST from it.
    ''' </summary>
    Public Function ExportKontaktFirstPicture(ByVal olKontakt As Outlook.ContactItem, ByVal myPath As String, ByVal OutName As String) As Boolean
        Dim myDST As String, mySRC As String
        Dim CreateWarning As Boolean = False

        Dim overwrite As Boolean
        Dim lAnhangIndex As Integer

        Try
            ExportKontaktFirstPicture = False

            ' A contact with no attachments returns False.
            If Not olKontakt.Attachments.Count = 0 Then

                For lAnhangIndex = 1 To olKontakt.Attachments.Count

                    If CreateWarning = True Then

                        myDST = AddBackslash(myPath, "\"c) & CheckDateiname(OutName)
                        mySRC = AddBackslash(myPath, "\"c) & olKontakt.Attachments(lAnhangIndex).FileName

                        If File_Exist(myDST) = True Then
                            If File_Delete(myDST) = True Then
                                overwrite = True
                            End If
                        Else
                            overwrite = True
                        End If

                        If overwrite = True Then

                            olKontakt.Attachments(lAnhangIndex).SaveAsFile(mySRC)

                            ResizeImage(mySRC, myDST, 200, True)

                            ExportKontaktFirstPicture = True
                            Exit For
                        End If
                    Else

                        myDST = AddBackslash(myPath, "\"c) & CheckDateiname(OutName)

                        If File_Exist(myDST) = True Then
                            If File_Delete(myDST) = True Then
                                overwrite = True
                            End If
                        Else
                            overwrite = True
                        End If

                        If overwrite = True Then
                            olKontakt.Attachments(lAnhangIndex).SaveAsFile(myDST)
                            ExportKontaktFirstPicture = True
                            Exit For
                        End If
                    End If

                Next

            End If

        Catch
            ExportKontaktFirstPicture = False
        End Try


    End Function

    ''' <summary>
    ''' Saves every attachment as OutName-N.jpg, where N is the 1-based attachment index. For
    ''' example, "Meier: Anna" with two attachments gives "Meier Anna-1.jpg" and "Meier Anna-2.jpg".
    ''' Returns True if any attachment was saved.
    ''' </summary>
    Public Function ExportKontaktPicture(ByVal olKontakt As Outlook.ContactItem, ByVal myPath As String, ByVal OutName As String) As Boolean
        Dim myDST As String
        Dim overwrite As Boolean
        Dim lAnhangIndex As Integer

        Try
            ExportKontaktPicture = False

            If Not olKontakt.Attachments.Count = 0 Then

                For lAnhangIndex = 1 To olKontakt.Attachments.Count

                    myDST = AddBackslash(myPath, "\"c) & CheckDateiname(OutName) & "-" & lAnhangIndex & ".jpg"

                    ' An existing file with the same name is deleted before saving, so repeated
                    ' exports replace earlier files.
                    If File_Exist(myDST) = True Then
                        If File_Delete(myDST) = True Then
                            overwrite = True
                        End If
                    Else
                        overwrite = True
                    End If

                    If overwrite = True Then
                        olKontakt.Attachments(lAnhangIndex).SaveAsFile(myDST)
                        ExportKontaktPicture = True
                    End If

                Next

            End If

        Catch
            ' Any COM or IO failure returns False, even if earlier attachments were already
            ' written to disk.
            ExportKontaktPicture = False
        End Try


    End Function

    ''' <summary>
    ''' Rebuilds the name one character at a time and drops every \ " / : * ? &lt; &gt; | while
    ''' keeping all other characters. For example, "A/B:C?" becomes "ABC".
    ''' </summary>
    Public Function CheckDateiname(ByVal sDateiname As String) As String
        Dim s As Integer
        Dim retValue As String

        retValue = ""

        For s = 1 To Len(sDateiname)

            Select Case Mid(sDateiname, s, 1)

                ' The empty Case branches drop the character by appending nothing.
                Case "\"
                Case Chr(34)
                Case "/"
                Case ":"
                Case "*"
                Case "?"
                Case "<"
                Case ">"
                Case "|"
                Case Else
                    retValue = retValue & Mid(sDateiname, s, 1)

            End Select
        Next

        CheckDateiname = retValue

    End Function

End Module
