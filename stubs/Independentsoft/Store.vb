' Stand-in for the Exchange server behind the EWS client library: the directory of mailboxes
' (directory.txt next to this assembly) and the mailbox store, one XML file per mailbox in the folder
' named by the environment variable OOF_EXCHANGE_STORE (default: <temp>/oof-exchange-store).
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml.Serialization

Namespace Independentsoft.Exchange

    Friend Class DirectoryEntry
        Friend Login, Mail, DisplayName, Password As String
    End Class

    ''' <summary>The mailbox directory: lines "login;mail;display name;password", # starts a comment.</summary>
    Friend NotInheritable Class MailDirectory
        Friend Shared ReadOnly Entries As List(Of DirectoryEntry) = Load()

        Private Shared Function Load() As List(Of DirectoryEntry)
            Dim dir = Path.GetDirectoryName(New Uri(GetType(MailDirectory).Assembly.CodeBase).LocalPath)
            Return (From line In File.ReadAllLines(Path.Combine(dir, "directory.txt"))
                    Where line.Trim <> "" AndAlso Not line.TrimStart.StartsWith("#")
                    Let f = line.Split(";"c)
                    Select New DirectoryEntry With {.Login = f(0).Trim, .Mail = f(1).Trim, .DisplayName = f(2).Trim, .Password = f(3)}).ToList()
        End Function

        Friend Shared Function ByMail(mail As String) As DirectoryEntry
            Return Entries.FirstOrDefault(Function(e) String.Equals(e.Mail, mail, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>Account for a logon name: login, DOMAIN\login, login@domain, or a DN whose first RDN is login or display name.</summary>
        Friend Shared Function ByLogonName(name As String) As DirectoryEntry
            name = If(name, "").Trim
            If name.StartsWith("CN=", StringComparison.OrdinalIgnoreCase) Then
                name = name.Substring(3).Split(","c)(0)
            ElseIf name.Contains("\") Then
                name = name.Substring(name.LastIndexOf("\") + 1)
            ElseIf name.Contains("@") Then
                Return If(ByMail(name), ByLogonName(name.Substring(0, name.IndexOf("@"))))
            End If
            Return Entries.FirstOrDefault(Function(e) String.Equals(e.Login, name, StringComparison.OrdinalIgnoreCase) OrElse
                                                      String.Equals(e.DisplayName, name, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>The logged-on account; a wrong password or unknown account fails as HTTP 401 does.</summary>
        Friend Shared Function Authenticate(url As String, credentials As ICredentials) As DirectoryEntry
            CheckHost(url)
            Dim account As DirectoryEntry = Nothing
            Dim nc = credentials?.GetCredential(New Uri(url), "Basic")
            ' An empty user name stands for the account the program runs as, and it is accepted
            ' with no password check, whereas Windows logon to a real server is verified by the
            ' operating system.
            If nc IsNot Nothing AndAlso String.IsNullOrEmpty(nc.UserName) Then
                ' Default (Windows) credentials: the account the program runs as.
                account = ByLogonName(Environment.UserName)
            ElseIf nc IsNot Nothing Then
                account = ByLogonName(nc.UserName)
                ' The password is compared exactly, case included, with the plain-text field from
                ' directory.txt, not checked by the server's own account authentication.
                If account IsNot Nothing AndAlso account.Password <> nc.Password Then account = Nothing
            End If
            If account Is Nothing Then Throw New WebException("The remote server returned an error: (401) Unauthorized.", WebExceptionStatus.ProtocolError)
            Return account
        End Function

        Private Shared ReadOnly LocalHosts As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>The server is this machine: a URL naming another host fails as an unreachable server does.</summary>
        Private Shared Sub CheckHost(url As String)
            Dim host = New Uri(url).Host
            SyncLock LocalHosts
                If Not LocalHosts.ContainsKey(host) Then
                    Dim isLocal = host.Equals("localhost", StringComparison.OrdinalIgnoreCase) OrElse host.Equals(Environment.MachineName, StringComparison.OrdinalIgnoreCase)
                    If Not isLocal Then
                        Try
                            Dim own = Dns.GetHostAddresses(Dns.GetHostName())
                            isLocal = Dns.GetHostAddresses(host).Any(Function(a) IPAddress.IsLoopback(a) OrElse own.Contains(a))
                        Catch ex As Exception
                            Throw New WebException("The remote name could not be resolved: '" & host & "'", WebExceptionStatus.NameResolutionFailure)
                        End Try
                    End If
                    LocalHosts(host) = isLocal
                End If
                If Not LocalHosts(host) Then Throw New WebException("Unable to connect to the remote server", WebExceptionStatus.ConnectFailure)
            End SyncLock
        End Sub
    End Class

    Friend Class StoreFolder
        Friend Folder As Folder
        Friend ReadOnly Items As New List(Of Item)
    End Class

    ''' <summary>One mailbox (or the public folder tree, key "public"), read from and written back to its file.</summary>
    Friend Class MailboxStore
        Friend Const PublicKey As String = "public"
        Friend Key As String
        Friend ReadOnly Folders As New List(Of StoreFolder)
        Friend Oof As OutOfOffice
        Friend ReadOnly Rules As New List(Of Rule)
        Friend Owa As OwaOptions

        Friend Shared ReadOnly Property StoreFolderPath As String
            Get
                Dim env = Environment.GetEnvironmentVariable("OOF_EXCHANGE_STORE")
                Return If(String.IsNullOrEmpty(env), Path.Combine(Path.GetTempPath(), "oof-exchange-store"), env)
            End Get
        End Property

        ''' <summary>Ids carry the mailbox they belong to: base64 of "key|local id".</summary>
        Friend Shared Function MakeId(key As String, local As String) As String
            Return Convert.ToBase64String(Encoding.UTF8.GetBytes(key & "|" & local))
        End Function

        Friend Shared Function KeyOfId(id As String) As String
            Try
                Dim s = Encoding.UTF8.GetString(Convert.FromBase64String(id))
                If s.Contains("|") Then Return s.Substring(0, s.IndexOf("|"))
            Catch ex As Exception
            End Try
            Throw New ServiceRequestException("Id is malformed.", "ErrorInvalidIdMalformed")
        End Function

        Friend Shared Function NewLocalId() As String
            Return Guid.NewGuid().ToString("N")
        End Function

        Private Shared ReadOnly Gate As New Object

        ''' <summary>Runs work on the mailbox under an exclusive lock (in and across processes); saves it when write is set.</summary>
        Friend Shared Function Use(Of T)(key As String, write As Boolean, work As Func(Of MailboxStore, T)) As T
            key = key.ToLowerInvariant()
            If key <> PublicKey AndAlso MailDirectory.ByMail(key) Is Nothing Then
                Throw New ServiceRequestException("The SMTP address has no mailbox associated with it.", "ErrorNonExistentMailbox")
            End If
            Directory.CreateDirectory(StoreFolderPath)
            SyncLock Gate
                Using fs As New FileStream(Path.Combine(StoreFolderPath, key & ".xml"), FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite)
                    For attempt = 1 To 600
                        Try
                            fs.Lock(0, 1)
                            Exit For
                        Catch ex As IOException When attempt < 600
                            Threading.Thread.Sleep(25)
                        End Try
                    Next
                    Try
                        Dim isNew = fs.Length = 0
                        ' An empty file is built on first use with a fixed set of folders, so
                        ' every address listed in directory.txt acts as an existing mailbox even
                        ' before anything has been stored for it.
                        Dim m = If(isNew, Create(key), Load(key, XDocument.Load(fs, LoadOptions.PreserveWhitespace)))
                        Dim result = work(m)
                        If write OrElse isNew Then
                            fs.SetLength(0)
                            fs.Position = 0
                            ' Entitized line breaks keep bodies exactly as written.
                            Using w = Xml.XmlWriter.Create(fs, New Xml.XmlWriterSettings With {.Indent = True, .NewLineHandling = Xml.NewLineHandling.Entitize})
                                m.ToXml().Save(w)
                            End Using
                        End If
                        Return result
                    Finally
                        fs.Unlock(0, 1)
                    End Try
                End Using
            End SyncLock
        End Function

        Private Shared Function Create(key As String) As MailboxStore
            Dim m As New MailboxStore With {.Key = key}
            If key = PublicKey Then
                m.AddFolder("root", "Public Folders", FolderClass.MailFolder, Nothing)
            Else
                m.AddFolder("root", "Top of Information Store", FolderClass.MailFolder, Nothing)
                m.AddFolder("inbox", "Inbox", FolderClass.MailFolder, "root")
                m.AddFolder("calendar", "Calendar", FolderClass.CalendarFolder, "root")
                m.AddFolder("contacts", "Contacts", FolderClass.ContactsFolder, "root")
                m.AddFolder("tasks", "Tasks", FolderClass.TasksFolder, "root")
                m.AddFolder("deleteditems", "Deleted Items", FolderClass.MailFolder, "root")
                m.Oof = New OutOfOffice With {.State = OutOfOfficeState.Disabled, .Duration = New TimeDuration(Today, Today.AddDays(1))}
            End If
            Return m
        End Function

        Friend Function AddFolder(local As String, name As String, folderClass As FolderClass, parentLocal As String) As Folder
            Dim f As New Folder(name, folderClass) With {.CreationTime = Now, .FolderId = New FolderId(MakeId(Key, local))}
            If parentLocal IsNot Nothing Then f.ParentId = New FolderId(MakeId(Key, parentLocal))
            Folders.Add(New StoreFolder With {.Folder = f})
            Return f
        End Function

        Friend Function FolderOf(id As String) As StoreFolder
            Dim sf = Folders.FirstOrDefault(Function(x) x.Folder.FolderId.Id = id)
            If sf Is Nothing Then Throw New ServiceRequestException("The specified folder could not be found in the store.", "ErrorFolderNotFound")
            Return sf
        End Function

        ''' <summary>The folder with its HasSubFolders flag filled in, as handed out.</summary>
        Friend Function Describe(sf As StoreFolder) As Folder
            sf.Folder.SubFolders = Folders.Any(Function(x) x.Folder.ParentId IsNot Nothing AndAlso x.Folder.ParentId.Id = sf.Folder.FolderId.Id)
            Return sf.Folder
        End Function

        ''' <summary>Id of an occurrence: the series id with the 1-based index.</summary>
        Friend Shared Function OccurrenceId(seriesId As String, index As Integer) As String
            Dim s = Encoding.UTF8.GetString(Convert.FromBase64String(MailboxStore.SeriesId(seriesId)))
            Return Convert.ToBase64String(Encoding.UTF8.GetBytes(s & "#" & index))
        End Function

        ''' <summary>Id of the stored item: for an occurrence its series.</summary>
        Friend Shared Function SeriesId(id As String) As String
            KeyOfId(id)
            Dim s = Encoding.UTF8.GetString(Convert.FromBase64String(id))
            Return If(s.Contains("#"), Convert.ToBase64String(Encoding.UTF8.GetBytes(s.Substring(0, s.IndexOf("#")))), id)
        End Function

        Friend Function FolderOfItem(id As String) As StoreFolder
            Dim stored = SeriesId(id)
            Dim sf = Folders.FirstOrDefault(Function(x) x.Items.Any(Function(i) i.ItemId.Id = stored))
            If sf Is Nothing Then Throw New ServiceRequestException("The specified object was not found in the store.", "ErrorItemNotFound")
            Return sf
        End Function

        ''' <summary>The stored item, or for an occurrence id that occurrence of the series.</summary>
        Friend Function ItemOf(id As String) As Item
            Dim stored = SeriesId(id)
            Dim it = FolderOfItem(stored).Items.First(Function(i) i.ItemId.Id = stored)
            If stored = id Then Return it
            Dim o = TryCast(it, Appointment)?.Occurrences().FirstOrDefault(Function(x) x.ItemId.Id = id)
            If o Is Nothing Then Throw New ServiceRequestException("Occurrence index is out of recurrence range.", "ErrorCalendarOccurrenceIndexIsOutOfRecurrenceRange")
            Return o
        End Function

        Friend Function Take(id As String) As Item
            Dim it = ItemOf(SeriesId(id))
            FolderOfItem(id).Items.Remove(it)
            Return it
        End Function

        Friend Shared Function NewChangeKey() As String
            Return Convert.ToBase64String(Guid.NewGuid().ToByteArray(), 0, 12)
        End Function

        ''' <summary>Stores a copy of the item under a new id in the folder and returns the id.</summary>
        Friend Function Insert(sf As StoreFolder, item As Item) As ItemId
            Dim copy = Clone(item)
            copy.ItemId = New ItemId(MakeId(Key, NewLocalId()), NewChangeKey())
            copy.LastModifiedTime = Now
            sf.Items.Add(copy)
            Return New ItemId(copy.ItemId.Id, copy.ItemId.ChangeKey)
        End Function

        Private Function ToXml() As XDocument
            Dim root As New XElement("mailbox", New XAttribute("key", Key))
            For Each sf In Folders
                root.Add(New XElement("folder", Serialize(sf.Folder, "Folder"), Serialize(sf.Items, "items")))
            Next
            If Oof IsNot Nothing Then root.Add(Serialize(Oof, "oof"))
            root.Add(Serialize(Rules, "rules"))
            If Owa IsNot Nothing Then root.Add(Serialize(Owa, "owa"))
            Return New XDocument(root)
        End Function

        Private Shared Function Load(key As String, doc As XDocument) As MailboxStore
            Dim m As New MailboxStore With {.Key = key}
            For Each fe In doc.Root.Elements("folder")
                Dim sf As New StoreFolder With {.Folder = Deserialize(Of Folder)(fe.Element("Folder"))}
                sf.Items.AddRange(Deserialize(Of List(Of Item))(fe.Element("items")))
                m.Folders.Add(sf)
            Next
            If doc.Root.Element("oof") IsNot Nothing Then m.Oof = Deserialize(Of OutOfOffice)(doc.Root.Element("oof"))
            m.Rules.AddRange(Deserialize(Of List(Of Rule))(doc.Root.Element("rules")))
            If doc.Root.Element("owa") IsNot Nothing Then m.Owa = Deserialize(Of OwaOptions)(doc.Root.Element("owa"))
            Return m
        End Function

        Private Shared ReadOnly Serializers As New Dictionary(Of String, XmlSerializer)

        Private Shared Function SerializerFor(type As Type, root As String) As XmlSerializer
            SyncLock Serializers
                Dim s As XmlSerializer = Nothing
                If Not Serializers.TryGetValue(type.FullName & "/" & root, s) Then
                    s = New XmlSerializer(type, New XmlRootAttribute(root))
                    Serializers(type.FullName & "/" & root) = s
                End If
                Return s
            End SyncLock
        End Function

        Friend Shared Function Serialize(Of T)(value As T, root As String) As XElement
            Dim doc As New XDocument
            Using w = doc.CreateWriter()
                SerializerFor(GetType(T), root).Serialize(w, value)
            End Using
            Return doc.Root
        End Function

        Friend Shared Function Deserialize(Of T)(e As XElement) As T
            Using r = e.CreateReader()
                Return CType(SerializerFor(GetType(T), e.Name.LocalName).Deserialize(r), T)
            End Using
        End Function

        ''' <summary>A detached copy (what goes into or comes out of the store).</summary>
        Friend Shared Function Clone(Of T)(value As T) As T
            Return Deserialize(Of T)(Serialize(value, "copy"))
        End Function
    End Class

End Namespace
