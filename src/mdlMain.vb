' Shared helpers for a Windows Forms program: normalising phone numbers to a "+"-prefixed form,
' checking and extracting e-mail addresses, file and folder utilities, drive serial lookups
' through WMI, INI settings access, a popup message and image downscaling. Settings live in public
' module fields that Lese_Einstellungen fills from the INI file chosen by DesktopVersion, so
' PKtName and the INI file names must be set before it runs. FixPhoneNumber then builds numbers
' from the dialling prefixes it loaded. Get_InI and Write_INI pick the same file by
' DesktopVersion, while the Master variants use MasterIniFileName. ResizeImage falls back to
' MyFile_Copy and File_Delete.
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Management

Module mdlMain

    ''' <summary>
    ''' Get_InI and Write_INI use this file when DesktopVersion is True and IniFileNameUser
    ''' otherwise.
    ''' </summary>
    Public IniFileName As String
    Public IniFileNameUser As String
    ''' <summary>
    ''' Only the Master read and write helpers use this file, whatever DesktopVersion says.
    ''' </summary>
    Public MasterIniFileName As String

    Public DesktopVersion As Boolean
    Public PKtName As String
    Public DatabaseName As String
    Public HDDSerial As String
    Public Trial As Boolean
    Public SystemUseSQLServer As Boolean


    ''' <summary>
    ''' FixPhoneNumber treats a cleaned number of at most this many characters as an internal
    ''' extension.
    ''' </summary>
    Public conIntLength = 3

    ''' <summary>
    ''' These start values hold until Lese_Einstellungen runs; it passes each one as its own
    ''' default, so a missing INI entry keeps it.
    ''' </summary>
    Public conCountrycode = "+49"
    Public conAreaNr = "8232"
    Public conLine = "0"
    Public Amtskennziffer = ""
    Public Running As Boolean

    Public Extension1 As String
    Public Extension2 As String
    Public Extension3 As String
    Public Extension4 As String
    Public Extension5 As String
    Public Extension6 As String
    Public Extension7 As String
    Public Extension8 As String

    Public ProgrammPreis As String = "10,00 Euro"

    Public secretPhase As String

    Public CancelReadOutlook As Boolean = False

    ''' <summary>
    ''' Lese_Einstellungen treats "" here as having no database.
    ''' </summary>
    Public MyVorwahlDatabaseConnect As String

    ''' <summary>
    ''' Cleans the text in a fixed order: trim, collapse "++", drop spaces and slashes, turn a
    ''' leading "-" into "+". Then the first matching case below applies, so the order of the
    ''' branches matters. The argument is ByRef but never assigned, so the caller's variable keeps
    ''' its text. Null or empty input returns "". Left here is this module's own Left, which returns
    ''' "" for empty text.
    ''' </summary>
    Public Function FixPhoneNumber(ByRef strTelNumber As String) As String

        Dim strMyTelNumber As String = strTelNumber
        If String.IsNullOrEmpty(strMyTelNumber) = True Then
            strMyTelNumber = ""
            Console.Write("")
            Console.Write("  Skip empty field")
        Else

            ' Stage 1 : First remove trailing Space and double +
            strMyTelNumber = Trim(strMyTelNumber)
            strMyTelNumber = Replace(strMyTelNumber, "++", "+")
            strMyTelNumber = Replace(strMyTelNumber, " ", "")
            strMyTelNumber = Replace(strMyTelNumber, "/", "")
            ' "-498232123" becomes "+498232123".
            If Left(strMyTelNumber, 1) = "-" Then
                strMyTelNumber = "+" & Mid(strMyTelNumber, 2)
            End If
            ' Stage 3 : Decide what to do; require assumptions here for some cases
            If Left(strMyTelNumber, 3) = "+10" Then
                ' It's USA International E.164 format with leading non NANP 0
                Console.Write("  E164 USA mit 0 .")
                ' "+10212555" becomes "+1212555".
                strMyTelNumber = Replace(strMyTelNumber, "+10", "+1")
            ElseIf Left(strMyTelNumber, 1) = "+" And Mid(strMyTelNumber, 4, 1) = "0" Then
                ' It's International E.164 format with leading non-NANP 0
                Console.Write("  E164 mit 0 .")
                ' Removes the first "0" in the string. With "+4908232123" that is the fourth
                ' character, giving "+498232123".
                strMyTelNumber = Replace(strMyTelNumber, "0", "", 1, 1)
            ElseIf (Left(strMyTelNumber, 1) = "+") Then
                ' It's International E.164 format - assume number is correct
                Console.Write("  Assume already E164.")
            ElseIf InStr(strMyTelNumber, "(0)") = 1 Then
                ' "(0)8232123" becomes "8232123"; this branch adds no country code.
                Console.Write("  National with leading(0)")
                strMyTelNumber = Replace(strMyTelNumber, "(0)", "")
            ElseIf InStr(strMyTelNumber, "(0)") > 2 Then
                ' "+49(0)8232123" becomes "+498232123", and "49(0)8232123" also gains a leading
                ' "+". An "(0)" at position 2 matches neither branch and falls through.
                Console.Write("  E164 with middle (0)")
                strMyTelNumber = Replace(strMyTelNumber, "(0)", "")
                If (InStr(strMyTelNumber, "+")) <> 1 Then strMyTelNumber = "+" & strMyTelNumber
            ElseIf Len(strMyTelNumber) <= (conIntLength) Then
                ' It's too short to be anything but an internal number - add the full prefix
                Console.Write("  Add intPrefix " & conCountrycode & conAreaNr & conLine)
                ' With the start values, "12" becomes "+49" & "8232" & "0" & "12" = "+498232012".
                strMyTelNumber = conCountrycode & conAreaNr & conLine & strMyTelNumber
            ElseIf (Left(strMyTelNumber, 2) = "(0") Then
                ' It's in national format with leading bracketed 0 - replace 0 with dialled country code
                Console.Write("  national mit Klammer0 :")
                ' The "(0)" forms were taken above, so this case sees text such as "(08232)123",
                ' which becomes "+49(8232)123".
                strMyTelNumber = conCountrycode & "(" & Mid(strMyTelNumber, 3)
            ElseIf (Left(strMyTelNumber, 1) = "(") Then
                ' It's in national format with leading bracket and no zero - assume number is correct with 49
                Console.Write("  national mit Klammer:")
                ' "(8232)123" becomes "+49(8232)123".
                strMyTelNumber = conCountrycode & strMyTelNumber
            ElseIf (Left(strMyTelNumber, 2) = "00") Then
                ' It's international format with leading 00 - replace 00 with +
                Console.Write("  Assume international Number. Replace 00 with +")
                ' Must come before the single-zero case, since "00" also starts with "0".
                ' "0041441234" becomes "+41441234".
                strMyTelNumber = "+" & Mid(strMyTelNumber, 3)
            ElseIf (Left(strMyTelNumber, 1) = "0") Then
                ' It's national format with a single leading zero - replace 0 with country code
                Console.Write("  Assume national Number. Replace 0 with " & conCountrycode)
                ' "08232123" becomes "+498232123".
                strMyTelNumber = conCountrycode & Mid(strMyTelNumber, 2)
            Else
                ' Catch all assume local number
                Console.Write("  Assume local Number. Add " & conCountrycode & conAreaNr)
                ' Longer than conIntLength, "123456" becomes "+498232123456".
                strMyTelNumber = conCountrycode & conAreaNr & strMyTelNumber
            End If
        End If
        FixPhoneNumber = strMyTelNumber

    End Function

    Public Function ValidateEmail(ByVal MyValue As String) As String

        If IsNothing(MyValue) Then
            ValidateEmail = ""
        ElseIf Regex.Match(MyValue, "^[a-zA-Z][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$").Success Then
            ValidateEmail = MyValue
        Else
            ValidateEmail = ""
        End If

    End Function

    ''' <summary>
    ''' Searches only the form's direct children, so a RadioButton inside a GroupBox or Panel is not
    ''' found. Every direct RadioButton with that name gets the value.
    ''' </summary>
    Public Sub Markiere_Option(ByVal MyForm As Form, MyControl As String, myValue As Boolean)
        For Each ctr As Control In MyForm.Controls
            If TypeOf ctr Is RadioButton Then
                If ctr.Name = MyControl Then
                    SetRadiobox(CType(ctr, RadioButton), myValue)
                End If
            End If
        Next

    End Sub

    Private Sub SetRadiobox(ByVal MyControl As RadioButton, myValue As Boolean)
        MyControl.Checked = myValue
    End Sub

    ''' <summary>
    ''' Returns True when the folder already exists or was created. Any exception while creating it
    ''' yields False.
    ''' </summary>
    Public Function CreateFolder(ByVal MyValue As String) As Boolean
        If IO.Directory.Exists(MyValue) = False Then
            Try
                System.IO.Directory.CreateDirectory(MyValue)
                CreateFolder = True
            Catch ex As Exception
                CreateFolder = False
            End Try
        Else
            CreateFolder = True
        End If
    End Function


    ''' <summary>
    ''' Extracts the right part of a string using the Length of the string
    ''' </summary>
    ''' <param name="sText">The string to be extracted</param>
    ''' <param name="nLen">The Length of the string to be extracted</param>
    Public Function MyRight(ByVal sText As String, ByVal nLen As Integer) As String
        ' nLen is clamped to the text length, so ("abc", 5) gives "abc" and ("abc", 2) gives "bc".
        ' A negative nLen makes Substring throw.
        If Not String.IsNullOrEmpty(sText) Then
            If nLen > sText.Length Then
                nLen = sText.Length
            End If
            Return sText.Substring((sText.Length - nLen))
        End If
        Return ""
    End Function


    ''' <summary>
    ''' Extracts the left part a string using the Length of the string
    ''' </summary>
    ''' <param name="sText">The string to be extracted</param>
    ''' <param name="nLen">The Length of the string to be extracted</param>
    Public Function MyLeft(ByVal sText As String, ByVal nLen As Integer) As String
        If Not String.IsNullOrEmpty(sText) Then
            If nLen > sText.Length Then
                nLen = sText.Length
            End If
            Return sText.Substring(0, nLen)
        End If
        Return ""
    End Function


    ''' <summary>
    ''' Works like MyLeft. As a module member it wins over Microsoft.VisualBasic.Left for
    ''' unqualified calls in this module, including those in FixPhoneNumber.
    ''' </summary>
    Public Function Left(ByVal sText As String, ByVal nLen As Integer) As String
        If Not String.IsNullOrEmpty(sText) Then
            If nLen > sText.Length Then
                nLen = sText.Length
            End If
            Return sText.Substring(0, nLen)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Works like MyRight and likewise shadows the runtime Right inside this module.
    ''' </summary>
    Public Function Right(ByVal sText As String, ByVal nLen As Integer) As String
        If Not String.IsNullOrEmpty(sText) Then
            If nLen > sText.Length Then
                nLen = sText.Length
            End If
            Return sText.Substring((sText.Length - nLen))
        End If
        Return ""
    End Function

    ''' <summary>
    ''' The extension includes its dot: "a\b.txt" gives ".txt", and a name without one gives "".
    ''' </summary>
    Public Function Get_FileExtension(ByVal PfadZurDatei As String) As String

        Get_FileExtension = New FileInfo(PfadZurDatei).Extension
    End Function

    ''' <summary>
    ''' Reduces the path to its root, so "C:\Data\x.txt" is queried as "C:". Returns the first
    ''' matching volume's serial, or "" when nothing matches or the query throws.
    ''' </summary>
    Public Function GetDriveSerialNumber(drive As String) As String
        Dim strDrivePath As String = System.IO.Path.GetPathRoot(drive)
        Dim SerialNumber As String = ""
        Try

            strDrivePath = Replace(strDrivePath, "\", String.Empty)
            ' Escapes any quote so the WQL string literal stays closed.
            strDrivePath = Replace(strDrivePath, "'", "\'")
            Using search As New ManagementObjectSearcher("SELECT VolumeSerialNumber FROM Win32_LogicalDisk Where Name = '" & strDrivePath & "'")
                Using results As ManagementObjectCollection = search.Get()
                    For Each wmi As ManagementObject In results
                        SerialNumber = wmi.Item("VolumeSerialNumber")

                        Exit For
                    Next
                End Using
            End Using
        Catch ex As Exception
        End Try
        GetDriveSerialNumber = SerialNumber
    End Function

    ''' <summary>
    ''' Returns the Signature of the disk whose Index equals HDD_idx, as text. Returns "" when no
    ''' disk matches or the query fails.
    ''' </summary>
    Public Function GetHDDSerial(ByVal HDD_idx As Integer) As String

        Dim oMOS As New Management.ManagementObjectSearcher _
                   ("SELECT * FROM Win32_DiskDrive")


        Dim sHDDserial As String = ""
        Try
            For Each HDD As ManagementObject In oMOS.Get()
                If HDD("Index") = HDD_idx Then
                    sHDDserial = HDD("Signature").ToString
                    Exit For
                End If
            Next
        Catch ex As Exception

            ' Ignore any error and just return nothing (empty value)
        End Try
        GetHDDSerial = sHDDserial
    End Function

    ''' <summary>
    ''' "C:\App" becomes "C:\App\", while "C:\App\" is returned unchanged.
    ''' </summary>
    Public Function AddBackslash(ByVal Path As String, Optional ByVal ch As Char = "\") As String
        If Not Path.EndsWith(ch) Then
            Return Path + ch
        Else
            Return Path
        End If
    End Function

    Public Function File_Copy(ByVal Quelle As String, ByVal Ziel As String) As Boolean
        Try
            ' True lets the copy overwrite an existing target.
            File.Copy(Quelle, Ziel, True)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ExtractFileName(ByVal sFile As String)
        ' Splits at the last "\" or "/"; with neither the whole string is the file name.
        Return Mid(sFile, Math.Max(InStrRev(sFile, "\"), InStrRev(sFile, "/")) + 1)
    End Function

    Public Function ExtractFilePath(ByVal sFile As String)
        ' The path keeps its trailing "\" or "/"; with neither the result is "".
        Return Mid(sFile, 1, Math.Max(InStrRev(sFile, "\"), InStrRev(sFile, "/")))
    End Function

    Public Function File_Exist(ByVal Dateiname As String) As Boolean
        If System.IO.File.Exists(Dateiname) Then
            File_Exist = True
        Else
            File_Exist = False
        End If
    End Function


    ''' <summary>
    ''' Takes year, month and day, then turns "." and "/" into "_", so cultures using either date
    ''' separator give the same underscore form. Any exception returns "".
    ''' </summary>
    Public Function Create_File_Datum() As String
        Try
            Return Replace(Replace(Now.ToString("yyyy/MM/dd"), ".", "_"), "/", "_")
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the file was deleted or never existed, and False only when deletion
    ''' throws.
    ''' </summary>
    Public Function File_Delete(ByVal DateiName As String) As Boolean
        If System.IO.File.Exists(DateiName) Then
            Try
                My.Computer.FileSystem.DeleteFile(DateiName)
                Return True
            Catch ex As Exception
                Return False
            End Try
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Reads from the same file that Write_INI writes to, as long as DesktopVersion is unchanged
    ''' between the calls.
    ''' </summary>
    Public Function Get_InI(lpAppName As String, lpKeyName As String, LPDefault As String) As String
        Dim Ini As INIDatei
        Ini = New INIDatei
        If DesktopVersion = True Then
            Ini.Pfad = IniFileName
        Else
            Ini.Pfad = IniFileNameUser
        End If
        Get_InI = Ini.WertLesen(lpAppName, lpKeyName, LPDefault, 1024)

    End Function

    ''' <summary>
    ''' Reads the settings the exporters use from the INI file, section PKtName, under the names of
    ''' their variables. A missing entry keeps the variable's value or its default.
    ''' </summary>
    Public Sub Lese_Einstellungen()
        ' Each default starts with a space, giving text such as " (PT)".
        Extension1 = Get_InI(PKtName, "Extension1", " (PT)")
        Extension2 = Get_InI(PKtName, "Extension2", " (BT)")
        Extension3 = Get_InI(PKtName, "Extension3", " (BT2)")
        Extension4 = Get_InI(PKtName, "Extension4", " (HT)")
        Extension5 = Get_InI(PKtName, "Extension5", " (HT2)")
        Extension6 = Get_InI(PKtName, "Extension6", " (MT)")
        Extension7 = Get_InI(PKtName, "Extension7", " (CT)")
        Extension8 = Get_InI(PKtName, "Extension8", " (OT)")
        conCountrycode = Get_InI(PKtName, "conCountrycode", conCountrycode)
        conAreaNr = Get_InI(PKtName, "conAreaNr", conAreaNr)
        conLine = Get_InI(PKtName, "conLine", conLine)
        Amtskennziffer = Get_InI(PKtName, "Amtskennziffer", Amtskennziffer)
        ' Without an entry, the database is vorwahlen.mdb in the start folder; AddBackslash adds
        ' the separator.
        DatabaseName = Get_InI(PKtName, "DatabaseName", AddBackslash(Application.StartupPath, "\"c) & "vorwahlen.mdb")
        ' Runs after DatabaseName has been read.
        MyVorwahlDatabaseConnect = Create_Connection()
        ' Without the database file there is nothing to open.
        SVorwahlenExist = MyVorwahlDatabaseConnect <> "" AndAlso DbTableExists("sVorwahlen")
    End Sub

    Public Function Get_InI_Master(lpAppName As String, lpKeyName As String, LPDefault As String) As String
        Dim Ini As INIDatei
        Ini = New INIDatei
        Ini.Pfad = MasterIniFileName
        Get_InI_Master = Ini.WertLesen(lpAppName, lpKeyName, LPDefault, 1024)
    End Function

    ''' <summary>
    ''' Picks the target file by the same DesktopVersion test as Get_InI.
    ''' </summary>
    Public Sub Write_INI(Abschnitt As String, Eintrag As String, Wert As String)
        Dim Ini As INIDatei
        Ini = New INIDatei
        If DesktopVersion = True Then
            Ini.Pfad = IniFileName
        Else
            Ini.Pfad = IniFileNameUser
        End If
        Ini.WertSchreiben(Abschnitt, Eintrag, Wert)

    End Sub

    Public Sub Write_INI_Master(Abschnitt As String, Eintrag As String, Wert As String)
        Dim Ini As INIDatei = New INIDatei With {
            .Pfad = MasterIniFileName
        }
        Ini.WertSchreiben(Abschnitt, Eintrag, Wert)

    End Sub

    ''' <summary>
    ''' Builds a mailto address with an optional query and hands it to the shell. Empty subject or
    ''' body parameters are left out.
    ''' </summary>
    Private Sub NeueNachricht(sRecipient As String,
                                       Optional sSubject As String = "",
                                       Optional sBody As String = "")
        Dim sAllParam As String = ""

        'Betreff
        If sSubject.Length > 0 Then
            AddMailParam(sAllParam, "subject=" & sSubject)
        End If

        'Nachricht
        If sBody.Length > 0 Then
            ' Only CR and LF are percent-encoded; the rest of the body goes in as written.
            AddMailParam(sAllParam, "body=" & sBody.Replace(vbCr, "%0d").Replace(vbLf, "%0a"))
        End If

        'versenden
        Process.Start("mailto: " & sRecipient & sAllParam)
    End Sub

    ''' <summary>
    ''' The first parameter opens the query with "?" and later ones join with "&amp;". Subject "Hi"
    ''' and body "a" give "?subject=Hi&amp;body=a".
    ''' </summary>
    Private Sub AddMailParam(ByRef sAllParam As String, sParam As String)
        If sAllParam = String.Empty Then
            sAllParam = "?" & sParam
        Else
            sAllParam &= "&" & sParam
        End If
    End Sub

    Public Function FilterEMail(Text As String) As List(Of String)
        Dim idx As Integer = -1
        Dim EMails As New List(Of String)()
        Dim i, j As Integer
        Dim EMailChar(0 To 255) As Boolean
        Dim b As Byte()

        ' Marks which byte values may belong to an address. "@" is in the excluded 58 To 64 range,
        ' so "a@b@c" yields "a@b" and then "b@c".
        For i = 0 To 255 Step +1
            Select Case i
                Case 0 To 37, 39 To 44, 47, 58 To 64, 91 To 94, 96, 123 To 222
                    EMailChar(i) = False

                Case Else
                    EMailChar(i) = True
            End Select
        Next i
        ' Encoding.ASCII replaces each non-ASCII character with "?", which is also a stop byte.
        b = System.Text.Encoding.ASCII.GetBytes(Text)
        Do
            idx = Array.IndexOf(b, CByte(Asc("@")), idx + 1)
            ' An "@" at index 0 is skipped, but the loop goes on, since it only ends when IndexOf
            ' returns -1. A lone "@" between stop bytes yields just "@".
            If idx > 0 Then
                i = idx - 1
                While (i >= 0) AndAlso EMailChar(CInt(b(i)))
                    i -= 1
                End While
                j = idx + 1
                While (j < b.Length) AndAlso EMailChar(CInt(b(j)))
                    j += 1
                End While
                ' The slice runs from the first address byte after the left stop (or the text's
                ' start) to the byte before the right stop.
                EMails.Add(System.Text.Encoding.ASCII.GetString(b, i + 1, j - i - 1))
            End If
        Loop While idx >= 0
        Return EMails
    End Function

    ''' <summary>
    ''' Fills the shared default FrmMessage instance and shows it modally, so the call blocks until
    ''' that form closes. The timer is started only for an interval above zero.
    ''' </summary>
    Public Sub ShowPopUpForm(ByVal Nachricht As String, Optional Buttontext As String = "OK", Optional TimerInterVal As Integer = 5000)

        FrmMessage.lblmsg.Text = Nachricht
        FrmMessage.btnaction.Text = Buttontext

        If TimerInterVal > 0 Then
            FrmMessage.Timer1.Interval = TimerInterVal
            FrmMessage.Timer1.Enabled = True
        End If
        FrmMessage.ShowDialog()
    End Sub

    ''' <summary>
    ''' Scales an image down to Width pixels wide, keeping its proportions, and saves it as JPEG. A
    ''' narrower or equal image is copied byte for byte instead, so its format is kept. The source
    ''' is deleted only after success. Exceptions from loading the bitmap are not caught here.
    ''' </summary>
    Public Function ResizeImage(ByVal SrcImage As String, ByVal TargetImage As String, ByVal Width As Integer, Optional DeleteSource As Boolean = False) As Boolean
        Dim MyImage As Bitmap
        MyImage = New Bitmap(SrcImage)
        If MyImage.Width > Width Then
            Try
                Dim ratio As Double
                ' With Width 800 and a 2000-pixel-wide image, ratio becomes (100 - 0.4) / 100 =
                ' 0.996, so NewWidth = (2000 - 1992) * 100 = 800. The height is scaled by the same
                ' 0.4.
                ratio = 100 - (Width / MyImage.Width)
                ratio = ratio / 100
                Dim NewWidth As Integer = (MyImage.Width - (MyImage.Width * ratio)) * 100
                Dim NewHeight As Integer = (MyImage.Height - (MyImage.Height * ratio)) * 100 ' Keep the ratio.

                Dim ResizedBitmap As New Bitmap(NewWidth, NewHeight)
                Dim g As Graphics = Graphics.FromImage(ResizedBitmap)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.DrawImage(MyImage, New Rectangle(0, 0, NewWidth, NewHeight), New Rectangle(0, 0, MyImage.Width, MyImage.Height), GraphicsUnit.Pixel)
                g.Dispose()
                ' The bitmap keeps its source file open until disposed, so it is released before
                ' any later delete.
                MyImage.Dispose()
                ResizedBitmap.Save(TargetImage, Imaging.ImageFormat.Jpeg)
                ResizedBitmap.Dispose()
            Catch ex As Exception
                ' A failed resize keeps the source and returns False.
                MyImage.Dispose()
                Return False
            End Try
        Else

            ' Releases the source file before MyFile_Copy opens it and before a possible delete.
            MyImage.Dispose()
            If Not MyFile_Copy(SrcImage, TargetImage) Then Return False

        End If

        ' File_Delete's result is not checked, so a failed delete still returns True.
        If (DeleteSource = True) AndAlso File_Exist(SrcImage) Then
            File_Delete(SrcImage)
        End If

        Return True
    End Function

    Public Function MyFile_Copy(ByVal Source As String, ByVal Target As String) As Boolean
        Try
            ' The array has iBufferSize + 1 elements, but each Read asks for at most iBufferSize
            ' bytes.
            Dim iBufferSize As Integer = 30720
            Dim btBuffer(iBufferSize) As Byte
            Using fsRead As New FileStream(Source, FileMode.Open, FileAccess.Read, FileShare.Read)
                ' FileMode.Create overwrites an existing target.
                Using fsWrite As New FileStream(Target, FileMode.Create, FileAccess.Write)
                    ' Copies in chunks until the read position reaches the source length, writing
                    ' only the bytes each Read returned.
                    While fsRead.Position < fsRead.Length
                        Dim iBytesRead As Integer = fsRead.Read(btBuffer, 0, iBufferSize)
                        fsWrite.Write(btBuffer, 0, iBytesRead)
                    End While
                End Using
            End Using
        Catch tmpErr As Exception
            ' Errors show a message box and return False.
            MsgBox(tmpErr.Message, MsgBoxStyle.Critical, "Error")
            Return False
        End Try
        Return True
    End Function

End Module
