' Stand-in for Outlook's interop library: Application (ProgId Outlook.Application, so
' CreateObject finds it), NameSpace, Store(s), Account(s) and Recipient(s).
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Outlook

    <ProgId("Outlook.Application"), ComVisible(True)>
    Public Class Application

        Public ReadOnly Property Version As String
            Get
                ' Fixed in this stub, unlike Outlook, which reports the version of the Outlook
                ' build that is installed.
                Return "16.0.0.0"
            End Get
        End Property

        Public ReadOnly Property Session As [NameSpace]
            Get
                Return New [NameSpace]()
            End Get
        End Property

        Public Function GetNamespace(Type As String) As [NameSpace]
            If Not String.Equals(Type, "MAPI", StringComparison.OrdinalIgnoreCase) Then Throw New ArgumentException("Outlook stand-in: only the MAPI namespace exists")
            Return New [NameSpace]()
        End Function

        ''' <summary>A new, unsaved item; Save puts it in the default folder of its kind (mail: Drafts).</summary>
        Public Function CreateItem(ItemType As OlItemType) As Object
            Dim it = StandInItem.Create(StoreFile.ClassFor(ItemType))
            it.InitNew()
            Return it
        End Function
    End Class

    ''' <summary>The MAPI session. Members Outlook's NameSpace lacks (GetRDOSession, GetMessageFromID, AddressBook, GetFolderFromPath ...) throw MissingMemberException when called late-bound, as with Outlook.</summary>
    Public Class [NameSpace]
        Friend Sub New()
        End Sub

        Public ReadOnly Property Session As [NameSpace]
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property CurrentProfileName As String
            Get
                Return StoreFile.Current().Profile
            End Get
        End Property

        Public ReadOnly Property CurrentUser As Recipient
            Get
                Dim s = StoreFile.Current()
                Return New Recipient(s.User, s.Email)
            End Get
        End Property

        Public ReadOnly Property Accounts As Accounts
            Get
                Return New Accounts()
            End Get
        End Property

        Public ReadOnly Property Stores As Stores
            Get
                Return New Stores()
            End Get
        End Property

        ''' <summary>The root folders of the stores (here: the one store's root).</summary>
        Public ReadOnly Property Folders As Folders
            Get
                Dim holder As New Folder("", OlItemType.olMailItem)
                holder.SubFolders.Add(StoreFile.Current().Root)
                Return New Folders(holder)
            End Get
        End Property

        ''' <summary>Already logged on to the store's one profile: does nothing.</summary>
        Public Sub Logon(Optional Profile As Object = Nothing, Optional Password As Object = Nothing, Optional ShowDialog As Object = Nothing, Optional NewSession As Object = Nothing)
        End Sub

        Public Function GetDefaultFolder(FolderType As OlDefaultFolders) As Folder
            Dim f = StoreFile.Current().FindDefault(FolderType)
            If f Is Nothing Then Throw StoreFile.NotFound("default folder " & FolderType.ToString())
            Return f
        End Function

        Public Function GetFolderFromID(EntryIDFolder As String, Optional EntryIDStore As Object = Nothing) As Folder
            Dim s = CheckStore(EntryIDStore)
            Dim f = s.FindFolder(EntryIDFolder)
            If f Is Nothing Then Throw StoreFile.NotFound("folder " & EntryIDFolder)
            Return f
        End Function

        Public Function GetItemFromID(EntryIDItem As String, Optional EntryIDStore As Object = Nothing) As Object
            Dim s = CheckStore(EntryIDStore)
            Dim it = s.FindItem(EntryIDItem)
            If it Is Nothing Then Throw StoreFile.NotFound("item " & EntryIDItem)
            Return it
        End Function

        Private Shared Function CheckStore(storeId As Object) As StoreFile
            Dim s = StoreFile.Current()
            Dim id = If(storeId Is Nothing, "", CStr(storeId))
            If id <> "" AndAlso Not String.Equals(id, s.StoreID, StringComparison.OrdinalIgnoreCase) Then Throw StoreFile.NotFound("store " & id)
            Return s
        End Function

        ''' <summary>OUTLOOK_STUB_PICKFOLDER, when set, names the folder (path, name or EntryID; empty or unknown: cancelled). Otherwise a list of the store's folders to choose from.</summary>
        Public Function PickFolder() As Folder
            Dim all = StoreFile.Current().AllFolders()
            Dim pick = Environment.GetEnvironmentVariable("OUTLOOK_STUB_PICKFOLDER")
            Dim f As Folder
            If pick IsNot Nothing Then
                f = all.FirstOrDefault(Function(x) {x.FolderPath, x.Name, x.EntryID}.Contains(pick.Trim(), StringComparer.OrdinalIgnoreCase))
            Else
                f = StandInForms.PickFolder(all)
            End If
            StandInForms.Log("PickFolder -> " & If(f?.FolderPath, "(cancelled)"))
            Return f
        End Function
    End Class

    Public Class Store
        Public ReadOnly Property DisplayName As String
            Get
                Return StoreFile.Current().Root.Name
            End Get
        End Property

        Public ReadOnly Property StoreID As String
            Get
                Return StoreFile.Current().StoreID
            End Get
        End Property

        Public ReadOnly Property Parent As Object
            Get
                Return New [NameSpace]()
            End Get
        End Property
    End Class

    Public Class Stores
        Inherits StandInList(Of Store)

        Friend Sub New()
            MyBase.New(New List(Of Store) From {New Store()})
        End Sub

        Friend Overrides Function KeyOf(x As Store) As String
            Return x.DisplayName
        End Function
    End Class

    Public Class Account
        Public ReadOnly Property UserName As String
        Public ReadOnly Property SmtpAddress As String

        Friend Sub New(user As String, smtp As String)
            UserName = user
            SmtpAddress = smtp
        End Sub

        Public ReadOnly Property DisplayName As String
            Get
                ' Always the SMTP address in this stub, unlike Outlook, where an account's display
                ' name is its own setting and can differ from the address.
                Return SmtpAddress
            End Get
        End Property
    End Class

    Public Class Accounts
        Inherits StandInList(Of Account)

        Friend Sub New()
            MyBase.New(New List(Of Account))
            Dim s = StoreFile.Current()
            List.Add(New Account(s.User, s.Email))
        End Sub

        Friend Overrides Function KeyOf(x As Account) As String
            Return x.DisplayName
        End Function
    End Class

    Public Class Recipient
        Public ReadOnly Property Name As String
        Public ReadOnly Property Address As String

        Friend Sub New(name As String, address As String)
            Me.Name = name
            Me.Address = address
        End Sub
    End Class

    ''' <summary>The recipients of a mail, kept in its To line (separated by ";").</summary>
    Public Class Recipients
        Inherits StandInList(Of Recipient)
        Private ReadOnly _mail As MailItem

        Friend Sub New(mail As MailItem)
            ' Built from the To line only, and each entry is used as both name and address;
            ' Outlook's Recipients also holds the CC and BCC recipients of a mail.
            MyBase.New(mail.To.Split(";"c).Select(Function(s) s.Trim()).Where(Function(s) s <> "").Select(Function(s) New Recipient(s, s)).ToList())
            _mail = mail
        End Sub

        Friend Overrides Function KeyOf(x As Recipient) As String
            Return x.Name
        End Function

        Public Function Add(Name As String) As Recipient
            _mail.To = If(_mail.To = "", Name, _mail.To & "; " & Name)
            Dim r As New Recipient(Name, Name)
            List.Add(r)
            Return r
        End Function
    End Class

End Namespace
