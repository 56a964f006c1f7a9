Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports System.Data.OleDb


Partial Module mdlExporter

    Public Function Export_Outlook_Bilder(ByVal SelectManuel As Boolean, ByVal Teilnehmer As String, ByVal OutputFormat As String, ByVal NamensFormat As String, Formatiere As Boolean, ByVal FileFormat As String, ByVal Sortierung As String) As Long

        Dim MAPIFolder As Outlook.Folder
        Dim olMAPIFolder As Outlook.MAPIFolder
        Dim olNS As Outlook.NameSpace
        Dim olItems As Outlook.Items
        Dim item As Object
        Dim olKontakt As Outlook.ContactItem

        Dim sPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

        Dim lIndex As Long
        Dim retValue As Long = 0
        Dim sXML As String = ""
        Dim lAnzahl As Integer = 0

        If Len(OutputFormat) = 0 Then
            OutputFormat = "I (V) N"
        End If

        ' If the folder cannot be created, the pictures go straight into the documents folder.
        If Create_Folder(AddBackslash(sPath, "\"c) & "OutlookExporter\Bilder") = True Then
            sPath = AddBackslash(sPath, "\"c) & "OutlookExporter\Bilder"
        End If

        With FrmMain.ListView1
            .Items.Clear()
        End With

        Try
            olNS = New Outlook.Application().GetNamespace("MAPI")


            If SelectManuel = True Then

                ' Cancelling the picker returns Nothing and ends the export with 0.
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

        ' Only "Vorname" and "Nachname" sort the items. Any other value keeps the order the store
        ' returns.
        Select Case Sortierung
            Case "Vorname"
                olItems.Sort("[FirstName]")
            Case "Nachname"
                olItems.Sort("[LastName]")
        End Select

        lIndex = 1

        ' The sort is applied to this stored Items collection and the loop enumerates the same
        ' object. Each read of Folder.Items returns a new collection, so a sort applied to another
        ' read would not affect the loop.
        For Each item In olItems
            'Prüfen ob der Typ ContactItem ist
            If TypeOf item Is Outlook.ContactItem Then
                olKontakt = item

                FrmMain.Button1.Select()
                ' DoEvents keeps the form responsive during the export. It also lets a cancel
                ' click set CancelRunning before the check below.
                System.Windows.Forms.Application.DoEvents()

                With FrmMain.ListView1.Items
                End With

                sXML = Formatiere_OutlookKontakt(olKontakt, NamensFormat)

                ' A contact whose formatted name is empty is skipped, because it would produce no
                ' usable file name.
                If Not sXML = "" Then
                    If ExportKontaktPicture(olKontakt, sPath, sXML) = True Then
                        lAnzahl = lAnzahl + 1
                    End If
                End If

                System.Windows.Forms.Application.DoEvents()

                If Trial = True Then
                    'Begrenzung 20 Kontakte
                    If lIndex >= 20 Then
                        Exit For
                    End If
                End If

                System.Windows.Forms.Application.DoEvents()

                ' CancelRunning is only read here and is never reset in this function. The caller
                ' has to clear it before the next run, or the export stops after the first
                ' contact.
                If CancelRunning = True Then Exit For

                lIndex = lIndex + 1

                ProgressBarValue()

                FrmMain.ToolStripStatusLabel1.Text = lIndex
            End If
        Next

        FrmMain.ToolStripProgressBar1.Value = FrmMain.ToolStripProgressBar1.Maximum

        ShowPopUpForm("Fertig, " & lAnzahl & " Kontaktbilder exportiert in " & vbNewLine & sPath, "OK", 5000)
        FrmMain.Label17.Visible = True

        FrmMain.ToolStripProgressBar1.Value = FrmMain.ToolStripProgressBar1.Minimum

        ' This is the number of contacts with at least one saved picture, not the number of files
        ' written.
        Return lAnzahl

    End Function

    Public Function ExportKontaktFirstPicture(ByVal olKontakt As Outlook.ContactItem, ByVal myPath As String, ByVal OutName As String) As Boolean
        Dim myDST As String, mySRC As String
        Dim retValue As Boolean
        Dim CreateWarning As Boolean = False

        Dim overwrite As Boolean
        Dim lAnhangIndex As Integer

        Try
            ExportKontaktFirstPicture = False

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

                        ' OutName is used as given, with no extension added.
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

    Public Function ExportKontaktPicture(ByVal olKontakt As Outlook.ContactItem, ByVal myPath As String, ByVal OutName As String) As Boolean
        Dim myDST As String
        Dim overwrite As Boolean
        Dim lAnhangIndex As Integer

        Try
            ExportKontaktPicture = False

            If Not olKontakt.Attachments.Count = 0 Then

                For lAnhangIndex = 1 To olKontakt.Attachments.Count

                    ' Each attachment gets a numbered name ending in .jpg, whatever its real
                    ' format is. For example, "Anna Berg" with two attachments gives "Anna
                    ' Berg-1.jpg" and "Anna Berg-2.jpg".
                    myDST = AddBackslash(myPath, "\"c) & CheckDateiname(OutName) & "-" & lAnhangIndex & ".jpg"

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
            ' Any exception returns False, even if earlier attachments were already saved.
            ExportKontaktPicture = False
        End Try


    End Function

    ''' <summary>
    ''' Removes the nine characters Windows does not allow in file names. For example, "Berg/Lenz:
    ''' A?" becomes "BergLenz A". An empty input returns an empty string.
    ''' </summary>
    Public Function CheckDateiname(ByVal sDateiname As String) As String
        Dim s As Integer
        Dim retValue As String

        retValue = ""

        For s = 1 To Len(sDateiname)

            Select Case Mid(sDateiname, s, 1)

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

Public Module SendMail
    ''' <summary>
    ''' Schreibe Inhalt in eine temporäre Datei und öffne diese als Textdatei
    ''' im Standardeditor
    ''' </summary>
    ''' <param name="pContent">Zu speichernder/anzuzeigender Inhalt</param>
    Public Sub WriteAndOpenInNotepad(pContent As String)
        Dim tempFileName As String = System.IO.Path.GetTempFileName() + ".txt"

        IO.File.WriteAllText(tempFileName, pContent)
        Process.Start("notepad.exe", tempFileName)
    End Sub

    Public Sub SendOutlookMail(Betreff As String, Bodytext As String, Optional Mykey As String = "", Optional Anhang As String = "", Optional Empfaenger As String = "info@vendor.example", Optional CCEmpfaenger As String = "")

        ' The request code goes to the clipboard first, so the user can paste it whichever path
        ' below is taken. An empty code (no disk serial could be read) has nothing to copy.
        If Mykey <> "" Then My.Computer.Clipboard.SetText(Mykey)

        Dim Text As String = ""

        Text = ""

        Text &= "Hallo, " & "Ich möchte das Programm " & PKtName & " erwerben und überweise den Betrag von " & ProgrammPreis & " an die PayPal-Adresse: payment@seller.example "
        Text &= vbNewLine & "Senden Sie bitte nachstenden Text per Email an payment@seller.example"
        Text &= vbNewLine
        Text &= vbNewLine
        Text &= vbNewLine & "______________________________"
        Text &= vbNewLine & ""
        Text &= vbNewLine & "ich werde das Programm " & PKtName & " per PayPal bezahlen."
        Text &= vbNewLine & "Mein persönlicher Anforderungscode lautet: " & Mykey

        Try
            Dim cnt As Integer = Process.GetProcessesByName("outlook").Count

            ' When Outlook is already running, no mail item is created. The order text is shown in
            ' Notepad instead.
            If cnt > 0 Then

                WriteAndOpenInNotepad(Text)
                If Mykey <> "" Then My.Computer.Clipboard.SetText(Mykey)
                Return

            Else

                Process.Start("outlook")

                System.Windows.Forms.Application.DoEvents()

                Try
                    Dim objOutook, objOutlookRecip, objOutlookMsg, objOutlookAttach
                    objOutook = CreateObject("Outlook.Application")
                    ' 0 is olMailItem. The recipient type 1 below is olTo.
                    objOutlookMsg = objOutook.CreateItem(0)
                    objOutlookRecip = objOutlookMsg.Recipients.Add(Empfaenger)
                    objOutlookRecip.type = 1
                    objOutlookMsg.Subject = Betreff
                    ' The mail carries Bodytext. The order text built above is used only for the
                    ' Notepad path.
                    objOutlookMsg.Body = Bodytext
                    objOutlookMsg.CC = CCEmpfaenger

                    If Not Anhang = "" Then
                        objOutlookMsg.Attachments.add(Anhang)
                    End If

                    objOutlookMsg.Display()
                    objOutlookMsg = Nothing

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If

        Catch ex As Exception

            ' Any failure while checking or starting processes falls back to showing the order
            ' text in Notepad.
            WriteAndOpenInNotepad(Text)
            If Mykey <> "" Then My.Computer.Clipboard.SetText(Mykey)

        End Try

    End Sub

    Public Function Send_Email(TO_Email_Address As String, FROM_Email_Address As String, Subject_Title As String, Text_Body As String) As Boolean

        Send_Email = False

        ' Like "" matches only the empty string, so a blank address of spaces passes this check.
        If TO_Email_Address Like "" Then
            MsgBox("Email Adress TO is empty", MsgBoxStyle.Critical, "Send_Email")
            Return False
        End If

        If FROM_Email_Address Like "" Then
            MsgBox("Email Adress FROM is empty", MsgBoxStyle.Critical, "Send_Email")
            Return False
        End If

        'Server offensichtlich nur 1 Empfänger erlaubt 
        Dim aTo() As String = Split(TO_Email_Address, ";")
        ' The first address becomes the constructor recipient, and the rest are added below. For
        ' example, "a;b;c" sends to a, then adds b and c.
        If aTo.Length > 1 Then
            TO_Email_Address = aTo(0)
        End If

        Try
            ' Email Content...
            Dim senderAddress As New System.Net.Mail.MailAddress("info@vendor.example")
            Dim recevierAddress As New System.Net.Mail.MailAddress(TO_Email_Address)

            ' Erzeuge Mailkit 
            Dim newMail As New System.Net.Mail.MailMessage(senderAddress, recevierAddress)
            If aTo.Length > 1 Then
                Dim i As Integer
                For i = 1 To (aTo.Length - 1)
                    newMail.To.Add(aTo(i))
                Next
            End If

            ' Content
            newMail.IsBodyHtml = True
            newMail.Subject = Subject_Title
            newMail.Body = Text_Body

            ' Konfiguration
            Dim smtpClient As New System.Net.Mail.SmtpClient("smtp.vendor.example")

            smtpClient.UseDefaultCredentials = False
            smtpClient.EnableSsl = True
            smtpClient.Port = 587
            smtpClient.Credentials = New System.Net.NetworkCredential("YOUR_SMTP_USER", "YOUR_SMTP_PASSWORD")

            Dim sEx As String
            ' Senden...
            Try
                smtpClient.Send(newMail)
                Send_Email = True
            Catch ex As Exception

                ' The inner message is appended to the message box. Send errors are shown here,
                ' and the function then returns False.
                If ex.InnerException Is Nothing Then
                    sEx = ex.Message
                Else
                    sEx = ex.Message & vbNewLine & ex.InnerException.Message
                End If

                MsgBox(sEx)

            Finally
                smtpClient.Dispose()
            End Try

        Catch ex As Exception

            Dim sEx As String
            If ex.InnerException Is Nothing Then
                sEx = ex.Message
            Else
                sEx = ex.Message & vbNewLine & ex.InnerException.Message
            End If

            MsgBox(sEx)

        End Try

    End Function

End Module

Module mdlExchange

    Function GetPublicFolder(subPath As String) As Outlook.MAPIFolder
        Dim app As New Outlook.Application
        ' With On Error Resume Next, a folder lookup that fails leaves fld unchanged. The loop
        ' relies on this to skip path parts that do not exist.
        On Error Resume Next
        Dim nms As Outlook.NameSpace = app.GetNamespace("MAPI")
        Dim fld As Outlook.MAPIFolder
        Dim subFld, fnd As Outlook.Folders
        Dim search As String = "Öffentliche Ordner - " & nms.CurrentUser.Name & "|" & _
             "Öffentliche Ordner - " & nms.CurrentUser.AddressEntry.GetExchangeUser.PrimarySmtpAddress & "|" & _
             "Öffentliche Ordner - " & nms.CurrentUser.AddressEntry.GetExchangeUser.LastName & "|" & _
             "Öffentliche Ordner - " & nms.CurrentUser.AddressEntry.GetExchangeUser.Alias & "|" & _
             "Öffentliche Ordner\Alle Öffentlichen Ordner\\" & subPath

        'Pfadangaben ggf. ändern ( / auf \ ändern, auf korrekte Anzahl achten )
        search = Replace(search, "/", "\")
        ' Turning "|" into "\" makes every candidate root name a separate path part. The first
        ' name that exists becomes the starting folder. Slashes in subPath become separators too,
        ' so "A/B" is searched as "A" then "B".
        search = Replace(search, "|", "\")

        'Pfad zerlegen
        Dim folders() As String = Split(search, "\")

        'Ausgangsobjekt definieren
        fld = Nothing

        'pro Pfadteil einen Durchlauf 
        For i As Long = 0 To UBound(folders)
            If fld Is Nothing Then
                fld = nms.Folders(folders(i))
            Else
                fnd = fld
                fld = fld.Folders(folders(i))
                If fld Is Nothing Then fld = fnd
            End If
        Next

        'Ergebnis prüfen ( bei zwei verschachtelten Ordnern mit gleichen Namen Fehler )
        If fld Is Nothing Or fld.Name <> folders(UBound(folders)) Then
            MsgBox("Ordner nicht gefunden!", , "Achtung")
            Return Nothing
        End If

        GetPublicFolder = fld

        'Null-Stellung herstellen
        fnd = Nothing
        nms = Nothing
        app = Nothing
    End Function

End Module

Module mdlImage
    Public Function WriteBase64(oWriter As StreamWriter, sFileIn As String) As Boolean

        WriteBase64 = False
        Dim FSin As FileStream = Nothing

        Try

            FSin = New FileStream(sFileIn, FileMode.Open, FileAccess.Read)
            Dim pos As Integer

            oWriter.WriteLine("PHOTO;TYPE=JPEG;ENCODING=BASE64:")

            ' The array holds 57 bytes, and 57 bytes encode to exactly 76 Base64 characters with
            ' no padding. Only the last line can be shorter or padded.
            Dim myData(56) As Byte
            Do
                pos = FSin.Read(myData, 0, myData.Length)
                If pos > 0 Then
                    ' The leading space marks a folded continuation line of the vCard PHOTO value.
                    oWriter.WriteLine(" " & Convert.ToBase64String(myData, 0, pos))
                End If

            Loop Until pos = 0

            ' A line with a single space closes the folded PHOTO value.
            oWriter.WriteLine(" ")

            FSin.Close()

            ' The source file is deleted only after it has been fully written.
            File_Delete(sFileIn)

            Return True

        Catch ex As Exception
            ' On failure the PHOTO header may already be in oWriter.
            If FSin IsNot Nothing Then FSin.Close()
            Return False
        End Try

    End Function

    Public Function FileToBase64(sFileIn As String, sFileOut As String) As Boolean
        Dim pos As Integer
        Dim FSin As FileStream = Nothing
        Dim SWout As StreamWriter = Nothing

        FileToBase64 = False

        Try
            If File.Exists(sFileOut) Then File.Delete(sFileOut)
            FSin = New FileStream(sFileIn, FileMode.Open, FileAccess.Read)
            ' Base64 output is plain ASCII, so the ANSI default encoding does not change the
            ' bytes.
            SWout = New StreamWriter(sFileOut, False, System.Text.Encoding.Default)
            Dim myData(56) As Byte

            Do
                pos = FSin.Read(myData, 0, myData.Length)
                If pos > 0 Then
                    SWout.WriteLine(Convert.ToBase64String(myData, 0, pos))
                End If
            Loop Until pos = 0

            FSin.Close()
            SWout.Close()

            FileToBase64 = True

        Catch ex As Exception
            If FSin IsNot Nothing Then FSin.Close()
            If SWout IsNot Nothing Then SWout.Close()
            Return False
        End Try

    End Function

    Public Function ImportImage(BildPath) As String

        If File_Exist(BildPath) Then

            ' The image is always re-encoded as PNG, whatever the source format is.
            Using Bild As System.Drawing.Image = System.Drawing.Image.FromFile(BildPath)
                ImportImage = ImageToBase64(CType(Bild, System.Drawing.Bitmap), System.Drawing.Imaging.ImageFormat.Png)
            End Using

            Return ImportImage

        Else
            Return ""

        End If

    End Function


    Public Function ImageToBase64(ByVal image As System.Drawing.Image,
        ByVal format As System.Drawing.Imaging.ImageFormat) As String

        Using ms As New MemoryStream()

            ' Convert Image to byte[]
            image.Save(ms, format)

            Dim imageBytes As Byte()
            imageBytes = ms.ToArray()

            ' Convert byte[] to Base64 String
            Dim base64String As String = Convert.ToBase64String(imageBytes)

            Return base64String

        End Using

    End Function


    Public Function Base64ToImage(ByVal base64String As String) As System.Drawing.Image

        ' Convert Base64 String to byte[]
        Dim imageBytes As Byte()
        ' Input that is not valid Base64 throws a FormatException, which this function does not
        ' catch.
        imageBytes = System.Convert.FromBase64String(base64String)

        ' The stream is not disposed here, because Image.FromStream needs it open for as long as
        ' the image is used.
        Dim ms As MemoryStream = New MemoryStream(imageBytes, 0, imageBytes.Length)

        ' Convert byte[] to Image
        ms.Write(imageBytes, 0, imageBytes.Length)
        Dim _Image As System.Drawing.Image = System.Drawing.Image.FromStream(ms, True)

        Return _Image

    End Function

End Module
