Imports System.Reflection
Imports OutlookKontakteExporter
Imports Outlook = Microsoft.Office.Interop.Outlook

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program as a user does: its main window, the Outlook stand-in's contacts and the
''' modal windows that open on the way, answered by a timer.
''' </summary>
Public Module Programm

    ''' <summary>Texts of the message boxes and pop-ups that were answered.</summary>
    Public ReadOnly Meldungen As New List(Of String)
    ''' <summary>What the next file dialogs get: a path, or "" to cancel.</summary>
    Public ReadOnly Dateien As New Queue(Of String)
    ''' <summary>What the next input boxes get.</summary>
    Public ReadOnly Eingaben As New Queue(Of String)
    ''' <summary>Answers the program's own dialogs (FrmFields, the order form); Nothing cancels them.</summary>
    Public Dialog As Action(Of Form)

    ''' <summary>
    ''' A new start of the main window (FrmMain's default instance) with no saved settings, no
    ''' exported files and a new contacts store.
    ''' </summary>
    Public Function Start() As FrmMain
        Environment.SetEnvironmentVariable("OUTLOOK_STUB_STORE", Path.Combine(NeuerOrdner(), "contacts.xml"))
        Meldungen.Clear()
        Dateien.Clear()
        Eingaben.Clear()
        Dialog = Nothing
        mdlMain.Running = False
        mdlExporter.CancelRunning = False
        File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "OutlookExporter", "OutlookKontakteExporter.ini"))
        If Directory.Exists(Exportordner) Then Directory.Delete(Exportordner, True)
        Global.OutlookKontakteExporter.My.MyProject.Forms.FrmMain = Nothing
        Global.OutlookKontakteExporter.My.MyProject.Forms.FrmFields = Nothing
        Dim f As FrmMain = Global.OutlookKontakteExporter.My.MyProject.Forms.FrmMain
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Public Function NeuerOrdner() As String
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "oke-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Ordner)
        Return Ordner
    End Function

    Public ReadOnly Property Exportordner As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "OutlookExporter")
        End Get
    End Property

    ''' <summary>Saves a contact in the Outlook stand-in's contacts folder.</summary>
    Public Function Kontakt(Vorname As String, Nachname As String, Optional Geschaeftlich As String = "", Optional Mobil As String = "", Optional Privat As String = "", Optional Firma As String = "", Optional EMail As String = "") As Outlook.ContactItem
        Dim c As Outlook.ContactItem = New Outlook.Application().GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts).Items.Add(Outlook.OlItemType.olContactItem)
        c.FirstName = Vorname
        c.LastName = Nachname
        c.BusinessTelephoneNumber = Geschaeftlich
        c.MobileTelephoneNumber = Mobil
        c.HomeTelephoneNumber = Privat
        c.CompanyName = Firma
        c.Email1Address = EMail
        c.Save()
        Return c
    End Function

    ''' <summary>A user's click on a control that has no PerformClick.</summary>
    Public Sub Klick(c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>A file of the test's own in a new folder.</summary>
    Public Function Datei(Name As String, ParamArray Zeilen() As String) As String
        Dim Pfad As String = Path.Combine(NeuerOrdner(), Name)
        File.WriteAllLines(Pfad, Zeilen)
        Return Pfad
    End Function

    ''' <summary>The contacts saved in the stand-in's store.</summary>
    Public Function Gespeichert() As List(Of Outlook.ContactItem)
        Return New Outlook.Application().GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts).Items.Cast(Of Outlook.ContactItem)().ToList()
    End Function

    ''' <summary>Runs Aktion while a timer answers the modal windows it opens.</summary>
    Public Sub Beantwortet(Aktion As Action)
        Using t As New Timer With {.Interval = 30}
            Beschaeftigt = False
            AddHandler t.Tick, AddressOf Antworten
            t.Start()
            Aktion()
            t.Stop()
        End Using
    End Sub

    Private Beschaeftigt As Boolean

    ' The answer runs after the tick has returned, so that a window it opens gets its own answer.
    Private Sub Antworten(sender As Object, e As EventArgs)
        If Beschaeftigt Then Return
        Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(o) o.Visible AndAlso o.Modal)
        If f Is Nothing Then Return
        Beschaeftigt = True
        f.BeginInvoke(New Action(Sub()
                                     Beschaeftigt = False
                                     Beantworte(f)
                                 End Sub))
    End Sub

    Private Sub Beantworte(f As Form)
        If TypeOf f Is FrmMessage Then
            Meldungen.Add(CType(f, FrmMessage).lblmsg.Text)
            CType(f, FrmMessage).btnaction.PerformClick()
        ElseIf TypeOf f Is FrmFields OrElse TypeOf f Is FrmSerienNummerAnfordern Then
            If Dialog Is Nothing Then
                CType(f.CancelButton, Button).PerformClick()
            Else
                Dialog(f)
            End If
        ElseIf f.GetType().Name = "MessageBoxForm" Then
            Meldungen.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
            f.Close()
        ElseIf Alle(Of ComboBox)(f).Any(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown) Then
            ' A file dialog: its file name box takes the whole path.
            Dim Datei As String = If(Dateien.Count > 0, Dateien.Dequeue(), "")
            If Datei = "" Then
                f.Close()
            Else
                Alle(Of ComboBox)(f).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Datei
                CType(f.AcceptButton, Button).PerformClick()
            End If
        ElseIf Alle(Of TextBox)(f).Any() AndAlso Eingaben.Count > 0 Then
            Alle(Of TextBox)(f).First().Text = Eingaben.Dequeue()
            CType(f.AcceptButton, Button).PerformClick()
        Else
            f.Close()
        End If
    End Sub

    Private Function Alle(Of T As Control)(c As Control) As IEnumerable(Of T)
        Return c.Controls.OfType(Of T)().Concat(c.Controls.Cast(Of Control)().SelectMany(Function(k) Alle(Of T)(k)))
    End Function

End Module

''' <summary>
''' All tests share the one main window; after the last test its windows are disposed, since Mono
''' cannot free a window's buffer in a finalizer at exit.
''' </summary>
<CollectionDefinition("Programm")>
Public Class ProgrammFenster
    Implements ICollectionFixture(Of ProgrammFenster), IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
    End Sub
End Class
