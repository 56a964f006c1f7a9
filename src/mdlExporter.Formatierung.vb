' Helpers that turn raw phone numbers and contact names into the text forms used when exporting.
' CreateTelefonNumber first reduces its input with OnlyNumbers. It then splits the digits into
' country code, area code and subscriber number and writes them into a caller-supplied pattern,
' using the FoundVorwahl lookup only when DBCheck is set. Name output always goes through
' Create_KundenName, both for late-bound contact objects in Formatiere_OutlookKontakt and for
' string arrays in Get_AuerswaldData. ProgressBarValue is the one member with side effects outside
' its arguments: it drives the main form's progress bar.
Imports System.Drawing.Printing

Partial Module mdlExporter
    ''' <summary>
    ''' Walks the value one character at a time with 1-based Mid and keeps only digits and plus
    ''' signs, so "+49 (0)30-12" becomes "+49030 12" without the space, i.e. "+4903012"; an empty
    ''' value returns an empty string.
    ''' </summary>
    Public Function RemoveCharacters(Wert) As String

        Dim Y As Integer
        Dim u As String

        u = ""
        For Y = 1 To Len(Wert)
            Select Case (Mid(Wert, Y, 1))
                Case "+", "1", "2", "3", "4", "5", "6", "7", "8", "9", "0"
                    u = u & Mid(Wert, Y, 1)
                Case Else
            End Select
        Next
        RemoveCharacters = u
    End Function
    ''' <summary>
    ''' Filters exactly like RemoveCharacters, then cuts the result at a plus sign that is not in
    ''' first position, so only a leading plus survives.
    ''' </summary>
    Public Function OnlyNumbers(Wert) As String

        Dim Y As Integer
        Dim u As String

        u = ""
        For Y = 1 To Len(Wert)
            Select Case (Mid(Wert, Y, 1))
                Case "+", "1", "2", "3", "4", "5", "6", "7", "8", "9", "0"
                    u = u & Mid(Wert, Y, 1)
                Case Else
            End Select
        Next
        ' InStr finds the first plus only: "030 12+45" becomes "03012" and is cut, while "+49+1"
        ' has its first plus at position 1 and is returned unchanged.
        If InStr(u, "+") > 1 Then
            Y = InStr(u, "+")
            u = Left(u, Y - 1)
        End If

        OnlyNumbers = u
    End Function
    ''' <summary>
    ''' Splits a phone number into three parts and substitutes them into OutputFormat. The parts are
    ''' the country code (I), the area code (V) and the subscriber number (N). With ReturnOrginal
    ''' set, every outcome that yields no text returns the caller's untouched input instead of an
    ''' empty string.
    ''' </summary>
    Public Function CreateTelefonNumber(Wert As String, DBCheck As Boolean, OutputFormat As String, Optional ReturnOrginal As Boolean = False) As String

        Dim MyOriginal As String
        Dim MyCode As String
        Dim MyPhone As String
        Dim MyLandvorwahl As String
        Dim MyVorwahl As String
        Dim MyBlock As String

        MyOriginal = Wert
        Wert = OnlyNumbers(Wert)

        Try
            MyBlock = ""
            If Len(Wert) = 0 Then
                If ReturnOrginal Then
                    CreateTelefonNumber = MyOriginal
                Else
                    CreateTelefonNumber = ""
                End If
                Exit Function
            End If
            ' The six-digit minimum applies only without the database lookup; with DBCheck even
            ' very short values go on and rely on the Catch below.
            If DBCheck = False And Len(Wert) < 6 Then

                If ReturnOrginal Then
                    CreateTelefonNumber = MyOriginal
                Else
                    CreateTelefonNumber = ""
                End If

                Exit Function
            End If

            If DBCheck Then
                ' A leading plus is taken to carry a two-digit country code: the first three
                ' characters become the country part and the rest is searched for an area code.
                If Left(Wert, 1) = "+" Then
                    'Ihm Nummernkreis
                    MyLandvorwahl = Left(Wert, 3)
                    MyCode = Right(Wert, Len(Wert) - 3)
                    ' A non-empty result from FoundVorwahl is used as the prefix of MyCode, and
                    ' everything after it becomes the subscriber number.
                    MyVorwahl = FoundVorwahl(MyCode)
                    If Len(MyVorwahl) > 0 Then
                        MyPhone = Right(MyCode, Len(MyCode) - Len(MyVorwahl))
                    Else
                        ' Without a lookup hit, area codes starting with 0 or 1 are cut to three
                        ' digits and all others to four; every branch of DBCheck uses this same
                        ' fallback.
                        Select Case Left(MyCode, 1)
                            Case "0"
                                MyVorwahl = Left(MyCode, 3)
                                MyPhone = Right(MyCode, Len(MyCode) - Len(MyVorwahl))
                            Case "1"
                                MyVorwahl = Left(MyCode, 3)
                                MyPhone = Right(MyCode, Len(MyCode) - Len(MyVorwahl))
                            Case Else
                                MyVorwahl = Left(MyCode, 4)
                                MyPhone = Right(MyCode, Len(MyCode) - Len(MyVorwahl))
                        End Select
                    End If

                    ' Each placeholder letter in the pattern is replaced everywhere it occurs. The
                    ' inserted parts contain only digits and "+", so a later replacement never
                    ' hits text put in by an earlier one.
                    MyBlock = OutputFormat
                    MyBlock = Replace(MyBlock, "I", MyLandvorwahl)
                    MyBlock = Replace(MyBlock, "V", MyVorwahl)
                    MyBlock = Replace(MyBlock, "N", MyPhone)
                Else
                    ' For "0049301234" the first four characters are dropped, leaving MyCode
                    ' "301234", and digits three and four give the country part "+49".
                    If Left(Wert, 2) = "00" Then
                        'Ihm Nummernkreis
                        MyCode = Right(Wert, Len(Wert) - 4)
                        MyLandvorwahl = "+" & Mid(Wert, 3, 2)
                        MyVorwahl = FoundVorwahl(MyCode)
                        If Len(MyVorwahl) > 0 Then
                            MyPhone = Right(MyCode, Len(MyCode) - Len(MyVorwahl))
                        Else
                            Select Case Left(MyCode, 1)
                                Case "0"
                                    MyVorwahl = Left(MyCode, 3)
                                    MyPhone = Right(MyCode, Len(MyCode) - Len(MyVorwahl))
                                Case "1"
                                    MyVorwahl = Left(MyCode, 3)
                                    MyPhone = Right(MyCode, Len(MyCode) - Len(MyVorwahl))
                                Case Else
                                    MyVorwahl = Left(MyCode, 4)
                                    MyPhone = Right(MyCode, Len(MyCode) - Len(MyVorwahl))
                            End Select
                        End If

                        MyBlock = OutputFormat
                        MyBlock = Replace(MyBlock, "I", MyLandvorwahl)
                        MyBlock = Replace(MyBlock, "V", MyVorwahl)
                        MyBlock = Replace(MyBlock, "N", MyPhone)
                    Else
                        ' Example: "0301234567" gets "+49" and MyCode "301234567". If FoundVorwahl
                        ' returns nothing, the leading "3" selects four digits, giving V "3012"
                        ' and N "34567", so "I (V) N" yields "+49 (3012) 34567".
                        If Left(Wert, 1) = "0" Then
                            MyLandvorwahl = "+49"
                            MyCode = Right(Wert, Len(Wert) - 1)
                            MyVorwahl = FoundVorwahl(MyCode)
                            If Len(MyVorwahl) > 0 Then
                                MyPhone = Right(MyCode, Len(MyCode) - Len(MyVorwahl))
                            Else
                                Select Case Left(MyCode, 1)
                                    Case "0"
                                        MyVorwahl = Left(MyCode, 3)
                                        MyPhone = Right(MyCode, Len(MyCode) - Len(MyVorwahl))
                                    Case "1"
                                        MyVorwahl = Left(MyCode, 3)
                                        MyPhone = Right(MyCode, Len(MyCode) - Len(MyVorwahl))
                                    Case Else
                                        MyVorwahl = Left(MyCode, 4)
                                        MyPhone = Right(MyCode, Len(MyCode) - Len(MyVorwahl))
                                End Select
                            End If

                            MyBlock = OutputFormat
                            MyBlock = Replace(MyBlock, "I", MyLandvorwahl)
                            MyBlock = Replace(MyBlock, "V", MyVorwahl)
                            MyBlock = Replace(MyBlock, "N", MyPhone)
                        Else
                            MyLandvorwahl = "+49"
                            ' Prefixing a zero and then dropping the first character leaves MyCode
                            ' equal to the digits as entered, so numbers without a leading zero
                            ' are split as German numbers too.
                            Wert = "0" & Wert
                            MyCode = Right(Wert, Len(Wert) - 1)
                            MyVorwahl = FoundVorwahl(MyCode)
                            If Len(MyVorwahl) > 0 Then
                                MyPhone = Right(MyCode, Len(MyCode) - Len(MyVorwahl))
                            Else
                                Select Case Left(MyCode, 1)
                                    Case "0"
                                        MyVorwahl = Left(MyCode, 3)
                                        MyPhone = Right(MyCode, Len(MyCode) - Len(MyVorwahl))
                                    Case "1"
                                        MyVorwahl = Left(MyCode, 3)
                                        MyPhone = Right(MyCode, Len(MyCode) - Len(MyVorwahl))
                                    Case Else
                                        MyVorwahl = Left(MyCode, 4)
                                        MyPhone = Right(MyCode, Len(MyCode) - Len(MyVorwahl))
                                End Select
                            End If

                            MyBlock = OutputFormat
                            MyBlock = Replace(MyBlock, "I", MyLandvorwahl)
                            MyBlock = Replace(MyBlock, "V", MyVorwahl)
                            MyBlock = Replace(MyBlock, "N", MyPhone)
                        End If
                    End If
                End If

            Else
                ' Without DBCheck the area code is cut purely by length rules; the earlier check
                ' already guarantees at least six characters here.
                If Len(Wert) > 5 Then
                    If Left(Wert, 1) = "+" Then
                        'Ihm Nummernkreis
                        MyLandvorwahl = Left(Wert, 3)
                        MyCode = Right(Wert, Len(Wert) - 3)
                        Select Case Left(MyCode, 1)
                            Case "1"
                                MyVorwahl = Left(MyCode, 3)
                                MyPhone = Right(MyCode, Len(MyCode) - 3)
                            Case "0"
                                ' A zero after the country code, as in "+49030…", is removed
                                ' before the three-digit area code is taken.
                                MyCode = Right(MyCode, Len(MyCode) - 1)
                                MyVorwahl = Left(MyCode, 3)
                                MyPhone = Right(MyCode, Len(MyCode) - 3)
                            Case Else
                                MyVorwahl = Left(MyCode, 4)
                                MyPhone = Right(MyCode, Len(MyCode) - 4)
                        End Select

                        MyBlock = OutputFormat
                        MyBlock = Replace(MyBlock, "I", MyLandvorwahl)
                        MyBlock = Replace(MyBlock, "V", MyVorwahl)
                        MyBlock = Replace(MyBlock, "N", MyPhone)
                    Else
                        ' The first four characters are split off as international prefix and
                        ' country code, and the rest is treated like the part after a plus sign
                        ' above.
                        If Left(Wert, 2) = "00" Then
                            'Ihm Nummernkreis
                            MyCode = Left(Wert, 4)
                            MyPhone = Right(Wert, Len(Wert) - 4)
                            MyLandvorwahl = "+" & Mid(MyCode, 3, 2)
                            Select Case Left(MyPhone, 1)
                                Case "1"
                                    MyVorwahl = Left(MyPhone, 3)
                                    MyPhone = Right(MyPhone, Len(MyPhone) - 3)
                                Case "0"
                                    MyPhone = Right(MyPhone, Len(MyPhone) - 1)
                                    MyVorwahl = Left(MyPhone, 3)
                                    MyPhone = Right(MyPhone, Len(MyPhone) - 3)
                                Case Else
                                    MyVorwahl = Left(MyPhone, 4)
                                    MyPhone = Right(MyPhone, Len(MyPhone) - 4)
                            End Select

                            MyBlock = OutputFormat
                            MyBlock = Replace(MyBlock, "I", MyLandvorwahl)
                            MyBlock = Replace(MyBlock, "V", MyVorwahl)
                            MyBlock = Replace(MyBlock, "N", MyPhone)
                        Else
                            MyBlock = Wert
                            Select Case Left(Wert, 1)
                                Case "0"
                                    ' Example: "01711234567" has "1" as its second digit, so V is
                                    ' "171" and N is "1234567"; "0301234567" instead gives V
                                    ' "3012" and N "34567".
                                    Select Case Mid(Wert, 2, 1)
                                        Case "1"
                                            'Deutsches Festnetz
                                            MyLandvorwahl = "+49"
                                            MyVorwahl = Mid(Wert, 2, 3)
                                            MyPhone = Right(Wert, Len(Wert) - 4)
                                        Case Else
                                            'Deutsches Festnetz
                                            MyLandvorwahl = "+49"
                                            MyVorwahl = Mid(Wert, 2, 4)
                                            MyPhone = Right(Wert, Len(Wert) - 5)
                                    End Select
                                Case Else
                                    'Deutsches Festnetz
                                    MyLandvorwahl = "+49"
                                    ' A number without a leading zero gets "+49", and its first
                                    ' four digits are used as the area code.
                                    MyVorwahl = Mid(Wert, 1, 4)
                                    MyPhone = Right(Wert, Len(Wert) - 4)
                            End Select

                            MyBlock = OutputFormat
                            MyBlock = Replace(MyBlock, "I", MyLandvorwahl)
                            MyBlock = Replace(MyBlock, "V", MyVorwahl)
                            MyBlock = Replace(MyBlock, "N", MyPhone)

                        End If
                    End If
                End If
            End If

            ' Every path above ends by substituting into OutputFormat, so MyBlock is empty here
            ' only when the pattern itself produces empty text.
            If ReturnOrginal And MyBlock = "" Then
                CreateTelefonNumber = MyOriginal
            Else
                CreateTelefonNumber = MyBlock
            End If
        Catch ex As Exception

            ' Reached, for example, with DBCheck and input "+4" or "00": Right is then asked for a
            ' negative length, which throws an ArgumentException.
            If ReturnOrginal Then
                CreateTelefonNumber = MyOriginal
            Else
                CreateTelefonNumber = ""
            End If

        End Try


    End Function
    ''' <summary>
    ''' Advances the main form's strip progress bar by one step and wraps back to its Minimum once
    ''' the next step would pass Maximum, so callers can tick it endlessly without knowing the item
    ''' count.
    ''' </summary>
    Public Sub ProgressBarValue()
        If frmMain.ToolStripProgressBar1.Value + 1 > frmMain.ToolStripProgressBar1.Maximum Then
            frmMain.ToolStripProgressBar1.Value = frmMain.ToolStripProgressBar1.Minimum
        Else
            frmMain.ToolStripProgressBar1.Value = frmMain.ToolStripProgressBar1.Value + 1
        End If

        ' Pending window messages are processed here, so the bar repaints during long loops and
        ' user input handlers can run in the middle of the caller's work.
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Reads company, first and last name from a late-bound contact object. Each read has its own
    ''' Try, so a missing or failing property empties only that one field.
    ''' </summary>
    Public Function Formatiere_OutlookKontakt(olKontakt As Object, OutputFormat As String) As String
        Dim olCompany As String, vVorname As String, vNachname As String

        Try
            olCompany = Trim(olKontakt.CompanyName)
        Catch ex As Exception
            olCompany = ""
        End Try
        Try
            vVorname = Trim(olKontakt.FirstName)
        Catch ex As Exception
            vVorname = ""
        End Try
        Try
            vNachname = Trim(olKontakt.LastName)
        Catch ex As Exception
            vNachname = ""
        End Try


        ' The name is built from the pattern, trimmed, and then stripped of every ampersand.
        Formatiere_OutlookKontakt = Replace(Trim(Create_KundenName(OutputFormat, olCompany, vVorname, vNachname)), "&", "")
    End Function
    ''' <summary>
    ''' Replaces commas, periods, colons and backslashes with underscores, so "Dr. Lee, A." becomes
    ''' "Dr_ Lee_ A_"; all other characters pass through.
    ''' </summary>
    Public Function FormatTeilnehmer(ByVal MyValue As String) As String
        MyValue = Replace(MyValue, ",", "_")
        MyValue = Replace(MyValue, ".", "_")
        MyValue = Replace(MyValue, ":", "_")
        MyValue = Replace(MyValue, "\", "_")

        FormatTeilnehmer = MyValue
    End Function

    ''' <summary>
    ''' Substitutes the words Firma, Vorname and Nachname in the pattern with the given values, then
    ''' tidies up separators left behind by empty fields.
    ''' </summary>
    Public Function Create_KundenName(OutputFormat As String, Firma As String, Vorname As String, Nachname As String) As String

        Dim MyFormat As String

        MyFormat = OutputFormat
        MyFormat = Replace(MyFormat, "Firma", Firma)
        MyFormat = Replace(MyFormat, "Vorname", Vorname)
        MyFormat = Replace(MyFormat, "Nachname", Nachname)

        ' Empty brackets left by a missing field are removed. The single pass turns ",," into ",",
        ' but ",,," ends up as ",,".
        MyFormat = Replace(MyFormat, "[]", "")
        MyFormat = Replace(MyFormat, ",,", ",")

        MyFormat = Trim(MyFormat)

        ' For pattern "Firma,Nachname,Vorname" with no company, ",Lee,Ann" loses its leading
        ' comma. An empty or single-comma result makes Mid receive start 0 and throw, and the
        ' Catch then keeps the empty text.
        Try
            If Mid(MyFormat, 1, 1) = "," Then
                MyFormat = MyFormat.Substring(1)
            End If
            If Mid(MyFormat, Len(MyFormat), 1) = "," Then
                MyFormat = MyFormat.Substring(0, MyFormat.Length - 1)
            End If
        Catch ex As Exception

        End Try
        Create_KundenName = Trim(MyFormat)
    End Function
    ''' <summary>
    ''' Builds one "number;comment" line from a record array. Indices 1, 2 and 4 hold first name,
    ''' last name and company, and index 3 holds a fallback comment. Welcher points at the number
    ''' and Welcher − 1 at its type label, so Welcher must be at least 1.
    ''' </summary>
    Public Function Get_AuerswaldData(ByVal Welcher As Long, MyData() As String, NamensFormat As String) As String

        Dim MyPhone As String
        Dim MyOutput As String
        Dim MyComment As String
        Dim MyCompany As String
        Dim MyFName As String
        Dim MyLName As String

        Get_AuerswaldData = ""

        MyOutput = ""
        MyCompany = MyData(4)
        MyFName = MyData(1)
        MyLName = MyData(2)

        MyComment = Create_KundenName(NamensFormat, MyCompany, MyFName, MyLName)
        ' When the name pattern yields nothing, the comment comes from field 3 instead.
        If MyComment = "" Then
            MyComment = MyData(3)
        End If

        MyPhone = MyData(Welcher)
        ' A leading + becomes 00, as in the other conversions.
        MyPhone = Replace(OnlyNumbers(MyPhone), "+", "00")
        If MyPhone <> "" Then
            ' Numbers of three characters or fewer produce an empty result. Longer ones always
            ' start with "00" afterwards: "301234" becomes "00301234", and "0301234" becomes
            ' "00301234" as well.
            If Len(MyPhone) > 3 Then
                If MyLeft(MyPhone, 1) <> "0" Then
                    MyPhone = "00" & MyPhone
                Else
                    MyPhone = "0" & MyPhone
                End If
                ' Business, mobile and private entries get a one-letter suffix after a
                ' 14-character name part; 14 plus the space and the letter gives 16, the count
                ' used for untyped entries.
                Select Case MyData(Welcher - 1)
                    Case "Geschaeftlich"
                        MyComment = Trim(MyLeft(MyComment, 14)) & " G"
                    Case "Mobil"
                        MyComment = Trim(MyLeft(MyComment, 14)) & " M"
                    Case "Geschaeftlich Fax"
                        MyComment = ""
                    Case "Privat"
                        MyComment = Trim(MyLeft(MyComment, 14)) & " P"
                    Case Else
                        MyComment = Trim(MyLeft(MyComment, 16))
                End Select

                ' Fax entries clear the comment, so they, like records with no name or fallback
                ' text, produce no output line.
                If MyComment <> "" Then
                    MyOutput = MyPhone & ";" & MyComment
                Else
                    MyOutput = ""
                End If

                Get_AuerswaldData = MyOutput
            End If
        End If

    End Function
End Module
