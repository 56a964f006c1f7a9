Imports System.IO

''' <summary>
''' Reads and writes one INI file: [Abschnitt] lines and Eintrag=Wert lines. Section and key names
''' match without regard to case.
''' </summary>
Public Class INIDatei

    Public Property Pfad As String

    ''' <summary>
    ''' The value of Eintrag in Abschnitt, cut to Groesse - 1 characters; Standard when the file,
    ''' the section or the key is missing.
    ''' </summary>
    Public Function WertLesen(Abschnitt As String, Eintrag As String, Standard As String, Groesse As Integer) As String
        Dim Wert As String = Standard
        If File.Exists(Pfad) Then
            Dim Zeilen As List(Of String) = File.ReadAllLines(Pfad).ToList()
            Dim Index As Integer = FindeEintrag(Zeilen, Abschnitt, Eintrag)
            If Index >= 0 Then Wert = Zeilen(Index).Substring(Zeilen(Index).IndexOf("="c) + 1)
        End If
        If Wert Is Nothing Then Return ""
        Return MyLeft(Wert, Groesse - 1)
    End Function

    ''' <summary>
    ''' Sets Eintrag in Abschnitt to Wert, adding the section and the key where they are missing.
    ''' </summary>
    Public Sub WertSchreiben(Abschnitt As String, Eintrag As String, Wert As String)
        Dim Zeilen As New List(Of String)
        If File.Exists(Pfad) Then Zeilen = File.ReadAllLines(Pfad).ToList()
        Dim Index As Integer = FindeEintrag(Zeilen, Abschnitt, Eintrag)
        If Index >= 0 Then
            Zeilen(Index) = Eintrag & "=" & Wert
        Else
            Dim Start As Integer = FindeAbschnitt(Zeilen, Abschnitt)
            If Start < 0 Then
                Zeilen.Add("[" & Abschnitt & "]")
                Zeilen.Add(Eintrag & "=" & Wert)
            Else
                Dim Ende As Integer = Start + 1
                While Ende < Zeilen.Count AndAlso Not Zeilen(Ende).Trim().StartsWith("[")
                    Ende += 1
                End While
                Zeilen.Insert(Ende, Eintrag & "=" & Wert)
            End If
        End If
        Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(Pfad)))
        File.WriteAllLines(Pfad, Zeilen)
    End Sub

    Private Function FindeAbschnitt(Zeilen As List(Of String), Abschnitt As String) As Integer
        Return Zeilen.FindIndex(Function(z) String.Equals(z.Trim(), "[" & Abschnitt & "]", StringComparison.OrdinalIgnoreCase))
    End Function

    Private Function FindeEintrag(Zeilen As List(Of String), Abschnitt As String, Eintrag As String) As Integer
        Dim Start As Integer = FindeAbschnitt(Zeilen, Abschnitt)
        If Start < 0 Then Return -1
        For i As Integer = Start + 1 To Zeilen.Count - 1
            Dim Zeile As String = Zeilen(i).Trim()
            If Zeile.StartsWith("[") Then Exit For
            If Zeile.Contains("=") AndAlso String.Equals(Zeile.Substring(0, Zeile.IndexOf("="c)).Trim(), Eintrag, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

End Class
