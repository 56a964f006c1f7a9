' Stand-in for the Outlook interop (Microsoft.Office.Interop.Outlook), which is not served here.
' It keeps one Contacts folder in an XML file: the path in OUTLOOK_STUB_STORE, else
' <application data>/OutlookStub/contacts.xml. The file is read on first use and written on every
' Save. A displayed mail item is appended to mail.txt beside that file.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Xml

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlItemType
        olMailItem = 0
        olContactItem = 2
    End Enum

    Public Enum OlDefaultFolders
        olFolderContacts = 10
    End Enum

    Public Enum OlGender
        olUnspecified = 0
        olFemale = 1
        olMale = 2
    End Enum

    Public Enum OlImportance
        olImportanceLow = 0
        olImportanceNormal = 1
        olImportanceHigh = 2
    End Enum

    Public Enum OlSensitivity
        olNormal = 0
        olPersonal = 1
        olPrivate = 2
        olConfidential = 3
    End Enum

    <CoClass(GetType(ApplicationClass))>
    Public Interface Application
        Function GetNamespace(Type As String) As [NameSpace]
        Function CreateItem(ItemType As OlItemType) As Object
    End Interface

    <ProgId("Outlook.Application")>
    Public Class ApplicationClass
        Implements Application

        ''' <summary>
        ''' The Type argument is ignored and every call gives a new namespace, whereas Outlook
        ''' accepts only "MAPI".
        ''' </summary>
        Public Function GetNamespace(Type As String) As [NameSpace] Implements Application.GetNamespace
            Return New [NameSpace]
        End Function

        ''' <summary>
        ''' Any item type other than a contact gives a MailItem, whereas Outlook creates an item of
        ''' the type asked for.
        ''' </summary>
        Public Function CreateItem(ItemType As OlItemType) As Object Implements Application.CreateItem
            If ItemType = OlItemType.olContactItem Then Return Store.Contacts.Items.Add(ItemType)
            Return New MailItem
        End Function
    End Class

    Public Class [NameSpace]
        Public ReadOnly Property CurrentUser As New Recipient With {.Name = Environment.UserName}

        ''' <summary>
        ''' FolderType is ignored, so every default folder asked for is the Contacts folder, unlike
        ''' Outlook, which gives the folder of that type.
        ''' </summary>
        Public Function GetDefaultFolder(FolderType As OlDefaultFolders) As MAPIFolder
            Return Store.Contacts
        End Function

        ''' <summary>
        ''' No dialog is shown and the Contacts folder is always returned, whereas Outlook lets the
        ''' user pick and gives Nothing on cancel.
        ''' </summary>
        Public Function PickFolder() As MAPIFolder
            Return Store.Contacts
        End Function

        Public ReadOnly Property Folders As Folders
            Get
                Return New FolderList
            End Get
        End Property
    End Class

    Public Interface MAPIFolder
        ReadOnly Property Name As String
        ReadOnly Property DefaultItemType As OlItemType
        ReadOnly Property Items As Items
        ReadOnly Property Folders As Folders
    End Interface

    Public Interface Folder
        Inherits MAPIFolder
    End Interface

    Public Interface Folders
        Default ReadOnly Property Item(Index As Object) As MAPIFolder
    End Interface

    ' The folder list holds the one Contacts folder; any other name is not found.
    Friend Class FolderList
        Implements Folders

        Default Public ReadOnly Property Item(Index As Object) As MAPIFolder Implements Folders.Item
            Get
                ' A numeric index becomes text here and is then not found, unlike Outlook, where
                ' Folders also takes a 1-based position.
                If CStr(Index) = Store.Contacts.Name Then Return Store.Contacts
                Throw New COMException("Ordner nicht gefunden: " & CStr(Index))
            End Get
        End Property
    End Class

    Friend Class ContactsFolder
        Implements Folder

        Friend ReadOnly Saved As New List(Of ContactItem)

        Public ReadOnly Property Name As String Implements MAPIFolder.Name
            Get
                Return "Kontakte"
            End Get
        End Property

        Public ReadOnly Property DefaultItemType As OlItemType Implements MAPIFolder.DefaultItemType
            Get
                Return OlItemType.olContactItem
            End Get
        End Property

        ' Each read gives a new collection over the saved contacts.
        Public ReadOnly Property Items As Items Implements MAPIFolder.Items
            Get
                Return New Items(Saved)
            End Get
        End Property

        Public ReadOnly Property Folders As Folders Implements MAPIFolder.Folders
            Get
                Return New FolderList
            End Get
        End Property
    End Class

    Public Class Items
        Implements IEnumerable

        Private ReadOnly List As List(Of ContactItem)

        Friend Sub New(Saved As List(Of ContactItem))
            List = New List(Of ContactItem)(Saved)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ' Sorts by one property named in brackets, e.g. "[LastName]".
        Public Sub Sort([Property] As String, Optional Descending As Boolean = False)
            ' A property name that ContactItem lacks leaves info as Nothing, so the comparison
            ' throws a NullReferenceException rather than an Outlook error.
            Dim info As PropertyInfo = GetType(ContactItem).GetProperty([Property].Trim("["c, "]"c))
            ' Values are compared as text in the current culture, so Birthday or Gender sort by
            ' their string form, whereas Outlook sorts by the typed value.
            List.Sort(Function(a, b) String.Compare(CStr(info.GetValue(a)), CStr(info.GetValue(b)), StringComparison.CurrentCultureIgnoreCase))
            If Descending Then List.Reverse()
        End Sub

        ' A new contact of the folder; it joins the folder when it is saved.
        Public Function Add(Optional Type As Object = Nothing) As Object
            ' Type is ignored and the result is always a ContactItem, whereas Outlook creates an
            ' item of the type given.
            Return New ContactItem
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    Public Class ContactItem
        Public Property Title As String
        Public Property FirstName As String
        Public Property MiddleName As String
        Public Property LastName As String
        Public Property Suffix As String
        Public Property CompanyName As String
        Public Property Department As String
        Public Property JobTitle As String
        Public Property BusinessAddressStreet As String
        Public Property BusinessAddressCity As String
        Public Property BusinessAddressState As String
        Public Property BusinessAddressPostalCode As String
        Public Property BusinessAddressCountry As String
        Public Property BusinessAddressPostOfficeBox As String
        Public Property HomeAddressStreet As String
        Public Property HomeAddressCity As String
        Public Property HomeAddressState As String
        Public Property HomeAddressPostalCode As String
        Public Property HomeAddressCountry As String
        Public Property HomeAddressPostOfficeBox As String
        Public Property OtherAddressStreet As String
        Public Property OtherAddressCity As String
        Public Property OtherAddressState As String
        Public Property OtherAddressPostalCode As String
        Public Property OtherAddressCountry As String
        Public Property OtherAddressPostOfficeBox As String
        Public Property AssistantTelephoneNumber As String
        Public Property BusinessFaxNumber As String
        Public Property BusinessTelephoneNumber As String
        Public Property Business2TelephoneNumber As String
        Public Property CallbackTelephoneNumber As String
        Public Property CarTelephoneNumber As String
        Public Property CompanyMainTelephoneNumber As String
        Public Property HomeFaxNumber As String
        Public Property HomeTelephoneNumber As String
        Public Property Home2TelephoneNumber As String
        Public Property ISDNNumber As String
        Public Property MobileTelephoneNumber As String
        Public Property OtherFaxNumber As String
        Public Property OtherTelephoneNumber As String
        Public Property PagerNumber As String
        Public Property PrimaryTelephoneNumber As String
        Public Property TelexNumber As String
        Public Property BillingInformation As String
        Public Property User1 As String
        Public Property User2 As String
        Public Property User3 As String
        Public Property User4 As String
        Public Property Profession As String
        Public Property OfficeLocation As String
        Public Property Email1Address As String
        Public Property Email1AddressType As String
        Public Property Email1DisplayName As String
        Public Property Email2Address As String
        Public Property Email2AddressType As String
        Public Property Email2DisplayName As String
        Public Property Email3Address As String
        Public Property Email3AddressType As String
        Public Property Email3DisplayName As String
        Public Property ReferredBy As String
        Public Property Hobby As String
        Public Property Initials As String
        Public Property InternetFreeBusyAddress As String
        Public Property Categories As String
        Public Property Children As String
        Public Property Account As String
        Public Property AssistantName As String
        Public Property ManagerName As String
        Public Property Body As String
        Public Property OrganizationalIDNumber As String
        Public Property Spouse As String
        Public Property GovernmentIDNumber As String
        Public Property Language As String
        Public Property WebPage As String
        ' An unset date reads as 1 January 4501, as in Outlook.
        Public Property Birthday As Date = #1/1/4501#
        Public Property Anniversary As Date = #1/1/4501#
        Public Property Gender As OlGender
        Public Property Importance As OlImportance = OlImportance.olImportanceNormal
        Public Property Sensitivity As OlSensitivity
        Public ReadOnly Property Attachments As New Attachments

        Public Sub New()
            For Each p As PropertyInfo In Fields()
                If p.PropertyType Is GetType(String) Then p.SetValue(Me, "")
            Next
        End Sub

        Friend Shared Function Fields() As IEnumerable(Of PropertyInfo)
            Return GetType(ContactItem).GetProperties().Where(Function(p) p.CanWrite)
        End Function

        Public Sub Save()
            If Not Store.Contacts.Saved.Contains(Me) Then Store.Contacts.Saved.Add(Me)
            Store.Write()
        End Sub
    End Class

    Public Class Attachments
        Implements IEnumerable

        Private ReadOnly List As New List(Of Attachment)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ' 1-based, as in Outlook.
        Default Public ReadOnly Property Item(Index As Object) As Attachment
            Get
                Return List(CInt(Index) - 1)
            End Get
        End Property

        Public Function Add(Source As Object) As Attachment
            Dim a As New Attachment With {.FileName = Path.GetFileName(CStr(Source)), .Data = File.ReadAllBytes(CStr(Source))}
            List.Add(a)
            Return a
        End Function

        Friend Sub AddData(FileName As String, Data As Byte())
            List.Add(New Attachment With {.FileName = FileName, .Data = Data})
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    Public Class Attachment
        Public Property FileName As String
        Friend Data As Byte()

        Public Sub SaveAsFile(Path As String)
            File.WriteAllBytes(Path, Data)
        End Sub
    End Class

    Public Class MailItem
        Public ReadOnly Property Recipients As New Recipients
        Public Property Subject As String = ""
        Public Property Body As String = ""
        Public Property CC As String = ""
        Public ReadOnly Property Attachments As New Attachments

        ' Shows the mail by appending it to mail.txt beside the store.
        Public Sub Display(Optional Modal As Object = Nothing)
            Dim text As New System.Text.StringBuilder
            ' All recipients are listed under An whatever their Type, and the CC line shows only
            ' the CC string, whereas in Outlook the CC property reflects the recipients of the CC
            ' type.
            text.AppendLine("An: " & String.Join("; ", Recipients.List.Select(Function(r) r.Name)))
            text.AppendLine("CC: " & CC)
            text.AppendLine("Betreff: " & Subject)
            For Each a As Attachment In Attachments
                text.AppendLine("Anhang: " & a.FileName)
            Next
            text.AppendLine()
            text.AppendLine(Body)
            text.AppendLine("----")
            File.AppendAllText(Path.Combine(Path.GetDirectoryName(Store.FileName), "mail.txt"), text.ToString())
        End Sub
    End Class

    Public Class Recipients
        Friend ReadOnly List As New List(Of Recipient)

        Public Function Add(Name As String) As Recipient
            Dim r As New Recipient With {.Name = Name}
            List.Add(r)
            Return r
        End Function
    End Class

    Public Class Recipient
        Public Property Name As String
        Public Property Type As Integer = 1

        Public ReadOnly Property AddressEntry As New AddressEntry
    End Class

    ' No Exchange server here: the address entry has no Exchange user.
    Public Class AddressEntry
        Public Function GetExchangeUser() As ExchangeUser
            Return Nothing
        End Function
    End Class

    Public Class ExchangeUser
        Public Property PrimarySmtpAddress As String
        Public Property LastName As String
        Public Property [Alias] As String
    End Class

    ' The contacts file. Each contact is a <Contact> element with one child per set property and
    ' an <Attachment FileName="..."> child holding the file's bytes in Base64.
    Friend Module Store
        Private Folder As ContactsFolder
        Private LoadedFrom As String

        Friend ReadOnly Property FileName As String
            Get
                Dim name As String = Environment.GetEnvironmentVariable("OUTLOOK_STUB_STORE")
                If String.IsNullOrEmpty(name) Then name = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "OutlookStub", "contacts.xml")
                Return name
            End Get
        End Property

        Friend ReadOnly Property Contacts As ContactsFolder
            Get
                ' The folder belongs to its file: another file (a changed OUTLOOK_STUB_STORE) is read anew.
                If Folder Is Nothing OrElse LoadedFrom <> FileName Then
                    LoadedFrom = FileName
                    Folder = Read()
                End If
                Return Folder
            End Get
        End Property

        Private Function Read() As ContactsFolder
            Dim result As New ContactsFolder
            If Not File.Exists(FileName) Then Return result
            Dim doc As New XmlDocument
            doc.Load(FileName)
            For Each node As XmlElement In doc.DocumentElement.SelectNodes("Contact")
                Dim c As New ContactItem
                For Each field As XmlElement In node.ChildNodes.OfType(Of XmlElement)()
                    If field.Name = "Attachment" Then
                        c.Attachments.AddData(field.GetAttribute("FileName"), Convert.FromBase64String(field.InnerText))
                        Continue For
                    End If
                    Dim p As PropertyInfo = GetType(ContactItem).GetProperty(field.Name)
                    If p Is Nothing Then Continue For
                    If p.PropertyType Is GetType(Date) Then
                        p.SetValue(c, Date.Parse(field.InnerText, Globalization.CultureInfo.InvariantCulture))
                    ElseIf p.PropertyType.IsEnum Then
                        p.SetValue(c, [Enum].Parse(p.PropertyType, field.InnerText))
                    Else
                        p.SetValue(c, field.InnerText)
                    End If
                Next
                result.Saved.Add(c)
            Next
            Return result
        End Function

        Friend Sub Write()
            Dim doc As New XmlDocument
            doc.AppendChild(doc.CreateElement("Contacts"))
            Dim blank As New ContactItem
            For Each c As ContactItem In Folder.Saved
                Dim node As XmlElement = doc.CreateElement("Contact")
                For Each p As PropertyInfo In ContactItem.Fields()
                    Dim value As Object = p.GetValue(c)
                    If Equals(value, p.GetValue(blank)) Then Continue For
                    node.AppendChild(doc.CreateElement(p.Name)).InnerText = If(TypeOf value Is Date, CDate(value).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture), value.ToString())
                Next
                For Each a As Attachment In c.Attachments
                    Dim e As XmlElement = doc.CreateElement("Attachment")
                    e.SetAttribute("FileName", a.FileName)
                    e.InnerText = Convert.ToBase64String(a.Data)
                    node.AppendChild(e)
                Next
                doc.DocumentElement.AppendChild(node)
            Next
            Directory.CreateDirectory(Path.GetDirectoryName(FileName))
            doc.Save(FileName)
        End Sub
    End Module

End Namespace
