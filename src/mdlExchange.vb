' Looks up an Outlook public folder by walking a path one segment at a time from the session's
' top-level folders. Under On Error Resume Next, a segment that cannot be found leaves the walk at
' the last folder reached, and only the last segment's name decides success.
Imports Microsoft.Office.Interop

Module mdlExchange

    Function GetPublicFolder(subPath As String) As Outlook.MAPIFolder
        Dim app As New Outlook.Application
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
        ' Both separators become backslashes, so the four candidate store names and the parts of
        ' subPath are tried in turn as segments; the doubled backslash adds one empty segment.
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
            ' A name mismatch means the walk never reached the final segment.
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
