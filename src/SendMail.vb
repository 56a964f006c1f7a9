''' <summary>
''' Offers two ways to order. SendOutlookMail copies the request code to the clipboard. It then
''' opens a fixed order text in the default editor through WriteAndOpenInNotepad when Outlook is
''' already running or the process check fails; otherwise it starts Outlook and fills a new mail for
''' the user to send. Send_Email sends an HTML mail straight over SMTP and returns True only when
''' sending succeeded. Errors are shown in message boxes, not passed to the caller.
''' </summary>
Public Module SendMail
    ''' <summary>
    ''' Schreibe Inhalt in eine temporäre Datei und öffne diese als Textdatei
    ''' im Standardeditor
    ''' </summary>
    ''' <param name="pContent">Zu speichernder/anzuzeigender Inhalt</param>
    Public Sub WriteAndOpenInNotepad(pContent As String)
        ' GetTempFileName creates an empty file and returns its name; the added extension makes a
        ' second, new name, so the editor treats the file as text.
        Dim tempFileName As String = System.IO.Path.GetTempFileName() + ".txt"

        IO.File.WriteAllText(tempFileName, pContent)
        Process.Start("notepad.exe", tempFileName)
    End Sub

    ''' <summary>
    ''' Betreff, Bodytext, Anhang and both recipients are used only on the Outlook path; the editor
    ''' path shows Text, built below from PKtName, ProgrammPreis and Mykey.
    ''' </summary>
    Public Sub SendOutlookMail(Betreff As String, Bodytext As String, Optional Mykey As String = "", Optional Anhang As String = "", Optional Empfaenger As String = "info@vendor.example", Optional CCEmpfaenger As String = "")

        ' The request code goes to the clipboard first, so the user can paste it whichever path
        ' below is taken. An empty code (no disk serial could be read) has nothing to copy.
        If Mykey <> "" Then My.Computer.Clipboard.SetText(Mykey)

        Dim Text As String = ""

        Text &= "Hallo, " & "Ich möchte das Programm " & PKtName & " erwerben und überweise den Betrag von " & ProgrammPreis & " an die PayPal-Adresse: payment@seller.example "
        Text &= vbNewLine & "Senden Sie bitte nachstenden Text per Email an payment@seller.example"
        Text &= vbNewLine
        Text &= vbNewLine
        Text &= vbNewLine & "______________________________"
        Text &= vbNewLine & ""
        Text &= vbNewLine & "ich werde das Programm " & PKtName & " per PayPal bezahlen."
        Text &= vbNewLine & "Mein persönlicher Anforderungscode lautet: " & Mykey

        Try
            ' GetProcessesByName takes the process name without its extension; a count above zero
            ' means Outlook is already running, and then no mail item is created.
            Dim cnt As Integer = Process.GetProcessesByName("outlook").Count

            If cnt > 0 Then

                WriteAndOpenInNotepad(Text)
                If Mykey <> "" Then My.Computer.Clipboard.SetText(Mykey)
                Return

            Else

                ' DoEvents only lets pending window messages run; it does not wait for Outlook to
                ' finish starting before CreateObject connects to it.
                Process.Start("outlook")

                System.Windows.Forms.Application.DoEvents()

                Try
                    Dim objOutlook, objOutlookRecip, objOutlookMsg
                    objOutlook = CreateObject("Outlook.Application")
                    ' Item type 0 is a mail item, and recipient type 1 below is a To recipient.
                    objOutlookMsg = objOutlook.CreateItem(0)
                    objOutlookRecip = objOutlookMsg.Recipients.Add(Empfaenger)
                    objOutlookRecip.type = 1
                    objOutlookMsg.Subject = Betreff
                    objOutlookMsg.Body = Bodytext
                    objOutlookMsg.CC = CCEmpfaenger

                    If Not Anhang = "" Then
                        objOutlookMsg.Attachments.add(Anhang)
                    End If

                    ' Display only opens the mail window; sending is left to the user.
                    objOutlookMsg.Display()
                    objOutlookMsg = Nothing

                Catch ex As Exception
                    ' A COM failure here ends in this message box, without the editor fallback of
                    ' the outer Catch.
                    MsgBox(ex.Message)
                End Try
            End If

        Catch ex As Exception

            ' Reached when the process query or the start of Outlook throws; the order text then
            ' goes to the editor instead.
            WriteAndOpenInNotepad(Text)
            If Mykey <> "" Then My.Computer.Clipboard.SetText(Mykey)

        End Try

    End Sub

    Public Function Send_Email(TO_Email_Address As String, FROM_Email_Address As String, Subject_Title As String, Text_Body As String) As Boolean

        ' Setting the function name gives False to every path that leaves through a Catch block.
        Send_Email = False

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
        ' With two addresses separated by a semicolon, the first becomes the main recipient and
        ' the loop below adds the second as aTo(1).
        If aTo.Length > 1 Then
            TO_Email_Address = aTo(0)
        End If

        Try
            ' Email Content...
            Dim senderAddress As New System.Net.Mail.MailAddress("info@vendor.example")
            ' An address that MailAddress cannot parse throws here and is reported by the outer
            ' Catch.
            Dim receiverAddress As New System.Net.Mail.MailAddress(TO_Email_Address)

            ' Erzeuge Mailkit 
            Dim newMail As New System.Net.Mail.MailMessage(senderAddress, receiverAddress)
            If aTo.Length > 1 Then
                Dim i As Integer
                For i = 1 To (aTo.Length - 1)
                    newMail.To.Add(aTo(i))
                Next
            End If

            ' Content
            newMail.IsBodyHtml = True
            newMail.Subject = Subject_Title
            ' With IsBodyHtml set, Text_Body is rendered as HTML, so plain line breaks in it do
            ' not show.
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
