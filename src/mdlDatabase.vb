' Moves values between VB variables and ADO-style recordset fields, and opens the OLE DB link to
' the vorwahlen.mdb Access database. The constants use ADO enumeration values. Fill and AZ branch
' on a field's Type, compared against the data-type group, to decide how a value is written or
' read. Fill writes into a field and returns the text it stored, and AZ is the matching read side.
' Create_Connection builds the connection string, and DbTableExists probes a table through the
' string held in MyVorwahlDatabaseConnect.
Imports OutlookKontakteExporter.mdlMain

Module mdlDatabase
    'Vb6 und vb.Net

    'Cursortypen:

    Public Const adOpenDynamic = 2

    Public Const adOpenForwardOnly = 0

    Public Const adOpenKeyset = 1

    Public Const adOpenStatic = 3

    'Sperrarten :

    Public Const adLockBatchOptimistic = 4

    Public Const adLockOptimistic = 3

    Public Const adLockPessimistic = 2

    Public Const adLockReadOnly = 1

    'Datentypen verschiedene Werte.

    Public Const adEmpty As Short = 0

    Public Const adSmallInt As Short = 2

    Public Const adInteger As Short = 3

    Public Const adSingle As Short = 4

    Public Const adDouble As Short = 5

    Public Const adCurrency As Short = 6

    Public Const adDate As Short = 7

    Public Const adBSTR As Short = 8

    Public Const adIDispatch As Short = 9

    Public Const adError As Short = 10

    Public Const adBoolean As Short = 11

    Public Const adVariant As Short = 12

    Public Const adIUnknown As Short = 13

    Public Const adDecimal As Short = 14

    Public Const adTinyInt As Short = 16

    Public Const adUnsignedTinyInt As Short = 17

    Public Const adUnsignedSmallInt As Short = 18

    Public Const adUnsignedInt As Short = 19

    Public Const adBigInt As Short = 20

    Public Const adUnsignedBigInt As Short = 21

    Public Const adFileTime As Short = 64

    Public Const adGUID As Short = 72

    Public Const adBinary As Short = 128

    Public Const adChar As Short = 129

    Public Const adWChar As Short = 130

    Public Const adNumeric As Short = 131

    Public Const adUserDefined As Short = 132

    Public Const adDBDate As Short = 133

    Public Const adDBTime As Short = 134

    Public Const adDBTimeStamp As Short = 135

    Public Const adChapter As Short = 136

    Public Const adPropVariant As Short = 138

    Public Const adVarNumeric As Short = 139

    Public Const adVarChar As Short = 200

    Public Const adLongVarChar As Short = 201

    Public Const adVarWChar As Short = 202

    Public Const adLongVarWChar As Short = 203

    Public Const adVarBinary As Short = 204

    Public Const adLongVarBinary As Short = 205

    ''' <summary>
    ''' Combined by Or with a base type to mark an array, e.g. AdArray Or adInteger gives
    ''' &amp;H2003.
    ''' </summary>
    Public Const AdArray As Short = &H2000

    ' DataTypeEnum-Werte

    'Parameterrichtung :

    Public Const adParamUnknown As Short = 0

    Public Const adParamInput As Short = 1

    Public Const adParamInputOutput As Short = 3

    Public Const adParamOutput As Short = 2

    Public Const adParamReturnValue As Short = 4

    ' CommandTypeEnum./CommandOptionEnumValues

    'Befehlsarten :

    Public Const adCmdUnspecified As Short = -1

    Public Const adCmdText As Short = 1

    Public Const adCmdTable As Short = 2

    Public Const adCmdStoredProc As Short = 4

    Public Const adCmdUnknown As Short = 8

    Public Const adCmdFile As Short = 256

    Public Const adCmdTableDirect As Short = 512

    ' ExecuteOptionEnum-Werte

    Public Const adAsyncExecute As Short = 16

    Public Const adAsyncFetch As Short = 32

    Public Const adAsyncFetchNonBlocking As Short = 64

    Public Const adExecuteNoRecords As Short = 128

    Public Const adExecuteStream As Short = 1024

    ' PersistFormatEnum+.

    Public Const adPersistADTG As Short = 0

    Public Const adPersistXML As Short = 1

    ''' <summary>
    ''' Shares the value 1 with adPersistXML, as in ADO.
    ''' </summary>
    Public Const adPersistADO As Short = 1

    Public Const adPersistProviderSpecific As Short = 2

    Public Const adModeUnknown As Short = 0

    Public Const adModeRead As Short = 1

    Public Const adModeWrite As Short = 2

    Public Const adModeReadWrite As Short = 3

    Public Const adModeShareDenyRead As Short = 4

    Public Const adModeShareDenyWrite As Short = 8

    ''' <summary>
    ''' ShareExclusive 12 is the sum of ShareDenyRead 4 and ShareDenyWrite 8.
    ''' </summary>
    Public Const adModeShareExclusive As Short = 12

    Public Const adModeShareDenyNone As Short = 16

    ''' <summary>
    ''' F is a late-bound field read through Type, Value and DefinedSize. Wert is ByRef because the
    ''' date branch can replace it with user input, which the caller then sees. Returns the stored
    ''' text, or "" for nulls, booleans and any swallowed error.
    ''' </summary>
    Public Function Fill(F As Object, ByRef Wert As Object) As String

        Dim E As String

        E = ""

        Try
            Dim T As Object

            T = F.Type

            ' A value that is not numeric is stored as 0, so these fields never receive text.
            If (T = adCurrency) OrElse (T = adSmallInt) OrElse (T = adDouble) OrElse (T = adSingle) OrElse (T = adInteger) OrElse (T = adTinyInt) Then

                If IsNumeric(Wert) Then
                    F.Value = Wert
                    E = Convert.ToString(Wert)
                Else
                    F.Value = 0
                    E = "0"
                End If
            ElseIf (T = adBoolean) Then


                ' Booleans are written unchecked, and E stays "".
                F.Value = Wert

            ElseIf (T = adDate) Then

                If IsDate(Wert) Then
                    ' Dates before 1 Jan 1870 trigger a prompt that defaults to today. It repeats
                    ' until the user gives a later date or something that is not a date.
                    While CDate(Wert) < CDate("1.1.1870")
                        Wert = InputBox("Datum ist älter als 130 Jahre", "Falsches Datum", Convert.ToString(Today))
                        ' A non-date answer, including the "" of a cancelled InputBox, leaves the
                        ' loop, and the field is then set to "".
                        If Not IsDate(Wert) Then Exit While
                    End While
                    If IsDate(Wert) Then
                        ' Stored as dd.MM.yyyy text, so 5 March 2001 becomes "05.03.2001".
                        F.Value = Format(CDate(Wert), "dd.MM.yyyy")
                        E = Format(CDate(Wert), "dd.MM.yyyy")
                    Else
                        F.Value = ""
                        E = ""
                    End If
                Else
                    ' Input that is not a date, including empty input, becomes a database null.
                    F.Value = DBNull.Value
                    E = ""
                End If
            ElseIf (T = adLongVarWChar) Then

                ' Only the empty string maps to null. This type is neither trimmed nor truncated.
                If Wert = "" Then
                    F.Value = DBNull.Value
                    E = ""
                Else
                    F.Value = Wert
                    E = F.Value
                End If

            ElseIf (T = adLongVarChar) Then


                ' The trimmed length equals 0 only for empty text. Convert.ToString turns Nothing
                ' into "", so Nothing also lands here.
                If Trim((Convert.ToString(Wert).Length)) = 0 Then
                    F.Value = DBNull.Value
                    E = ""
                ElseIf Wert = " " Then
                    F.Value = " "
                    E = F.Value
                ElseIf Trim(Convert.ToString(Wert)) = "" Then
                    F.Value = DBNull.Value
                    E = F.Value
                Else
                    F.Value = Wert
                    E = F.Value
                End If

            ElseIf (T = adVarChar) OrElse (T = adVarWChar) Then


                If Trim((Convert.ToString(Wert).Length)) = 0 Then

                    F.Value = DBNull.Value

                    E = ""


                ElseIf Wert = " " Then


                    F.Value = " "

                    E = F.Value


                ElseIf Trim(Convert.ToString(Wert)) = "" Then


                    F.Value = DBNull.Value

                    E = F.Value


                Else


                    ' The text is cut to the field's DefinedSize first and then trimmed. With size
                    ' 5, "  Hallo Welt" gives "  Hal" and is stored as "Hal".
                    F.Value = Trim(Left(Convert.ToString(Wert), F.DefinedSize))

                    E = F.Value


                End If


            Else


                ' Generic path for all remaining types, using the same rules as the VarChar
                ' branch, including truncation to DefinedSize.
                If Trim((Convert.ToString(Wert).Length)) = 0 Then
                    F.Value = DBNull.Value
                    E = ""
                ElseIf Wert = " " Then
                    F.Value = " "
                    E = F.Value
                ElseIf Trim(Convert.ToString(Wert)) = "" Then
                    F.Value = DBNull.Value
                    E = F.Value
                Else
                    F.Value = Trim(Left(Convert.ToString(Wert), F.DefinedSize))
                    E = F.Value
                End If
            End If

            ' Clears VB's legacy Err object, so callers that test Err after Fill see no error.
            Err.Clear()
        Catch ex As Exception
            Err.Clear()
        End Try
        Return E
    End Function

    ''' <summary>
    ''' Reads field N back for use in variables or display, following Fill's rules. Numeric types
    ''' give the value or 0, dates give dd.MM.yyyy text or "", and nulls of other types give "".
    ''' </summary>
    Public Function AZ(N As Object) As Object

        Dim T As Object

        T = N.Type

        If (T = adCurrency) OrElse (T = adSmallInt) OrElse (T = adDouble) OrElse (T = adSingle) OrElse (T = adInteger) OrElse (T = adTinyInt) Then

            If IsNumeric(N.Value) Then
                AZ = N.Value
            Else
                AZ = 0
            End If

        ElseIf (T = adDate) Then

            If IsDate(N.Value) Then

                AZ = Format(N.Value, "dd.MM.yyyy")

            Else


                AZ = ""


            End If


        ElseIf (T = adBoolean) Then


            ' Boolean is tested before the DBNull check, so a null boolean field returns DBNull
            ' rather than "".
            AZ = N.Value


        ElseIf IsDBNull(N.Value) Then


            AZ = ""


        Else


            AZ = N.Value


        End If


    End Function

    ''' <summary>
    ''' Builds a connection string for the ACE 12.0 OLE DB provider. The path comes from the
    ''' DatabaseName key of INI section PKtName, defaulting to vorwahlen.mdb in the startup folder.
    ''' Returns "" when the file is not found.
    ''' </summary>
    Public Function Create_Connection() As String

        Dim Pfad As String

        Pfad = Get_InI(PKtName, "DatabaseName", AddBackslash(Application.StartupPath, "\"c) & "vorwahlen.mdb")

        If File_Exist(Pfad) Then

            Create_Connection = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Pfad & ";Persist Security Info=False;"

        Else

            Create_Connection = ""

        End If

    End Function

    ''' <summary>
    ''' Reports whether a table can be queried through MyVorwahlDatabaseConnect.
    ''' </summary>
    Public Function DbTableExists(TableName As String) As Boolean

        Dim myDBconn As New OleDb.OleDbConnection(MyVorwahlDatabaseConnect)

        Dim myCmd As New OleDb.OleDbCommand

        Try

            myDBconn.Open()

            myCmd.Connection = myDBconn

            ' The name is bracketed and each ] is doubled, so a]b becomes [a]]b] and stays one
            ' identifier.
            myCmd.CommandText = "SELECT top 1 * FROM [" & TableName.Replace("]", "]]") & "]"

            ' An empty table still succeeds because ExecuteScalar then yields Nothing without
            ' error, so only a failed open or query leads to False.
            myCmd.ExecuteScalar()

            myDBconn.Close()
            myCmd.Dispose()

            Return True

        Catch ex As Exception

            ' Any exception, from opening the connection or from the query, ends in False after
            ' cleanup.
            myDBconn.Close()
            myCmd.Dispose()

            Return False


        End Try


    End Function

End Module
