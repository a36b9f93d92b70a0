' Stores shared configuration in the service mailbox as contact items, each identified by a fixed
' pseudo address in Email1Address: the service state, the OOF tree, the group list and one item
' per template. Each item's content is kept as its HTML body. Writers call InitServiceMailbox,
' build a contact whose address, subject and surname are that key, and create it through
' myServiceService. Readers filter on the same address, fetch the first Contact hit with
' GetContact and return its plain-text body. Template writes first inline local images as Base64
' data URLs through PictureBase64InHTM and ImageToBase64, while deleting and listing page through
' results 100 at a time and report progress through the BgwInfo event.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Independentsoft.Exchange

Partial Public Class clsWebService


#Region "ServiceMailconfig"

  ''' <summary>
  ''' Stores sContent as the HTML body of a hidden contact. The contact's address, subject and
  ''' surname are all the fixed state address, and it is placed in the service mailbox's Contacts
  ''' folder.
  ''' </summary>
  Public Function Service_State_Create(sContent As String) As Boolean
    Try
      InitServiceMailbox()

      Dim serviceMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
      Dim ServiceMailboxCalendar As New Independentsoft.Exchange.StandardFolderId(StandardFolder.Contacts, serviceMailbox)
      Dim sSUBJECT As String = "_ci-oof-servicestate@defaultdomain.com"
      ' Service_Settings_Delete runs with the same address before the create. The readers return
      ' the first matching contact they meet, so what that call removes decides which body they
      ' later see.
      Service_Settings_Delete(sSUBJECT)
      Dim contact As New Contact With {
        .Email1Address = sSUBJECT,
        .Subject = sSUBJECT
      }
      contact.Surname = sSUBJECT
      contact.FileAsMapping = FileAsMapping.SurnameCommaGivenName
      contact.Email1Type = "SMTP"
      contact.Body = New Independentsoft.Exchange.Body(sContent) With {.Type = BodyType.HTML}
      ' The contact goes into the Contacts folder of the mailbox named by gSettings.hk.EWSMail,
      ' and sContent is stored unchanged as HTML.
      myServiceService.CreateItem(contact, ServiceMailboxCalendar)

      Return True

    Catch ex As Independentsoft.Exchange.ServiceRequestException
      ' Only request and network failures are caught here. Both are logged and rethrown as a plain
      ' Exception carrying just the message, so callers can't tell them apart by type, and any
      ' other exception passes through unchanged.
      Log.Error("SRE: " & ex.Message)
      Throw New Exception(ex.Message.ToString())
    Catch ex As System.Net.WebException
      Log.Error(ex.Message & "")
      Throw New Exception(ex.Message.ToString())
    End Try
  End Function

  ''' <summary>
  ''' Returns the plain-text body of the first Contact whose Email1Address equals the state address.
  ''' It returns an empty string when none matches or on a request or network failure, while errors
  ''' from InitServiceMailbox are outside the Try and reach the caller.
  ''' </summary>
  Public Function Service_State_Read() As String
    Dim Return_Value As String

    InitServiceMailbox()

    Dim serviceMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
    Dim ServiceMailboxCalendar As New Independentsoft.Exchange.StandardFolderId(StandardFolder.Calendar, serviceMailbox)
    Dim sSUBJECT As String = "_ci-oof-servicestate@defaultdomain.com"

    Try
      Dim filter As Restriction = New IsEqualTo(ContactPropertyPath.Email1Address, sSUBJECT)

      ' The search uses an exact equality filter. Items in the result that are not contacts are
      ' skipped by the type check below.
      Dim findItemResponse As FindItemResponse = myServiceService.FindItem(StandardFolder.Contacts, ContactPropertyPath.AllPropertyPaths, filter)

      Dim i As Integer
      For i = 0 To findItemResponse.Items.Count - 1
        ' The loop returns on the first Contact found, so when several match, only one body is
        ' ever read.
        If TypeOf findItemResponse.Items(i) Is Independentsoft.Exchange.Contact Then
          Dim contact As Independentsoft.Exchange.Contact = myServiceService.GetContact(findItemResponse.Items(i).ItemId)
          Log.Debug("Email1Address = " & contact.Email1Address)
          Log.Debug("----------------------------------------------------------------")
          Return_Value = contact.BodyPlainText
          Return Return_Value
        End If
      Next i
      Return String.Empty

    Catch ex As Independentsoft.Exchange.ServiceRequestException
      Log.Debug(" Service_State_Read Error SRE: " & ex.Message)
      Return String.Empty
    Catch ex As System.Net.WebException
      Log.Debug("Service_State_Read Error: " & ex.Message)
      Return String.Empty
    End Try
  End Function


  ' OOF-Tree
  Public Function Service_OOFTree_Create(sContent As String) As Boolean
    ' Same steps as Service_State_Create, with the tree address as key: Service_Settings_Delete on
    ' that address, then a new contact in Contacts whose HTML body is sContent. Request and
    ' network errors are logged and rethrown with only the message.
    Try
      InitServiceMailbox()

      Dim serviceMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
      Dim ServiceMailboxCalendar As New Independentsoft.Exchange.StandardFolderId(StandardFolder.Contacts, serviceMailbox)
      Dim sSUBJECT As String = "_ci-oof-tree@defaultdomain.com"
      Service_Settings_Delete(sSUBJECT)
      Dim contact As New Contact With {
        .Email1Address = sSUBJECT,
        .Subject = sSUBJECT
      }
      contact.Surname = sSUBJECT
      contact.FileAsMapping = FileAsMapping.SurnameCommaGivenName
      contact.Email1Type = "SMTP"
      contact.Body = New Independentsoft.Exchange.Body(sContent) With {.Type = BodyType.HTML}
      myServiceService.CreateItem(contact, ServiceMailboxCalendar)

      Return True

    Catch ex As Independentsoft.Exchange.ServiceRequestException
      Log.Error("SRE: " & ex.Message)
      Throw New Exception(ex.Message.ToString())
    Catch ex As System.Net.WebException
      Log.Error(ex.Message & "")
      Throw New Exception(ex.Message.ToString())
    End Try
  End Function

  ''' <summary>
  ''' Reads the tree the way Service_State_Read reads the state: the first Contact carrying the tree
  ''' address, returned as plain-text body. It returns an empty string when none exists or on a
  ''' request or network failure.
  ''' </summary>
  Public Function Service_OOFTree_Read() As String
    Dim Return_Value As String

    InitServiceMailbox()

    Dim serviceMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
    Dim ServiceMailboxCalendar As New Independentsoft.Exchange.StandardFolderId(StandardFolder.Calendar, serviceMailbox)
    Dim sSUBJECT As String = "_ci-oof-tree@defaultdomain.com"

    Try
      Dim filter As Restriction = New IsEqualTo(ContactPropertyPath.Email1Address, sSUBJECT)

      Dim findItemResponse As FindItemResponse = myServiceService.FindItem(StandardFolder.Contacts, ContactPropertyPath.AllPropertyPaths, filter)

      Dim i As Integer
      For i = 0 To findItemResponse.Items.Count - 1
        If TypeOf findItemResponse.Items(i) Is Independentsoft.Exchange.Contact Then
          Dim contact As Independentsoft.Exchange.Contact = myServiceService.GetContact(findItemResponse.Items(i).ItemId)
          Log.Debug("Email1Address = " & contact.Email1Address)
          Log.Debug("----------------------------------------------------------------")
          Return_Value = contact.BodyPlainText
          Return Return_Value
        End If
      Next i
      Return String.Empty

    Catch ex As Independentsoft.Exchange.ServiceRequestException
      Log.Debug(" Service_State_Read Error SRE: " & ex.Message)
      Return String.Empty
    Catch ex As System.Net.WebException
      Log.Debug("Service_State_Read Error: " & ex.Message)
      Return String.Empty
    End Try
  End Function

  'Template
  Private Function OpenFile(FilenameOpen As String) As String
    ' Returns the whole file decoded with Encoding.Default, or logs and returns Nothing when the
    ' path does not exist, so callers must check for Nothing.
    If File.Exists(FilenameOpen) Then
      Dim sr As StreamReader = New StreamReader(FilenameOpen, Encoding.Default)
      Dim sReturn As String = sr.ReadToEnd()
      sr.Close()
      Dim FileErrorMsg As String = String.Empty
      Return sReturn
    Else
      Log.Debug("Template File " & FilenameOpen & " not found.")
    End If
    Return Nothing

  End Function

  ''' <summary>
  ''' Stores a template as a contact under the Calendar standard folder id of the service mailbox,
  ''' after inlining its local images. Unlike the state and tree writers, nothing is deleted before
  ''' the create.
  ''' </summary>
  Public Function Service_Template_Create(sTemplateName As String, content As String) As Boolean
    ' ohne Path agieren, immer nur Name
    Try
      InitServiceMailbox()
      Dim serviceMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
      Dim ServiceMailboxCalendar As New Independentsoft.Exchange.StandardFolderId(StandardFolder.Calendar, serviceMailbox)

      Dim sTemplateTruncated As String = sTemplateName
      If sTemplateName.LastIndexOf("\") > -1 Then
        sTemplateTruncated = sTemplateName.Substring(sTemplateName.LastIndexOf("\") + 1)
      End If
      Dim sSubject As String = "_ci-oof-template_" + sTemplateTruncated + "@defaultdomain.com"

      Dim contact As New Contact() With {
        .Email1Address = sSubject,
        .Subject = sSubject
      }
      contact.Surname = sSubject
      contact.FileAsMapping = FileAsMapping.SurnameCommaGivenName
      contact.Email1Type = "SMTP"

      'bilder aktualisieren img
      Dim sContent As String = content
      sContent = PictureBase64InHTM(sContent)
      contact.Body = New Independentsoft.Exchange.Body(sContent) With {.Type = BodyType.HTML}
      myServiceService.CreateItem(contact, ServiceMailboxCalendar)

      Return True

    Catch ex As Independentsoft.Exchange.ServiceRequestException
      Log.Error("SRE: " & ex.Message)
      Throw New Exception(ex.Message.ToString())
    Catch ex As System.Net.WebException
      Log.Error(ex.Message & "")
      Throw New Exception(ex.Message.ToString())
    End Try
  End Function

  Public Function PictureBase64InHTM(str_Source As String) As String

    Try
      Dim strSearchFor1 As String = "<img"

      Dim str_Work As String = str_Source
      ' Only the exact uppercase '<IMG' is folded to lowercase, because the search below looks for
      ' '<img'.
      str_Work = str_Work.Replace("<IMG", "<img")

      Dim first_Pos, last_Pos As Integer
      Dim pic_Value, first_Part, last_Part As String
      Dim iPosbefore As Integer = 0
      Do
        ' InStr and Mid are 1-based. iPosbefore holds the previous tag's closing '>' position, so
        ' the next search starts after that tag.
        first_Pos = InStr(iPosbefore + 1, str_Work, strSearchFor1)
        If first_Pos <= 0 Then
          Exit Do
        End If
        last_Pos = InStr(first_Pos + 1, str_Work, ">")

        If last_Pos = 0 Then
          'IMG-TAG is not Close -> return original Content
          Return str_Source
        End If

        iPosbefore = last_Pos
        first_Part = Mid(str_Work, 1, first_Pos - 1)

        last_Part = Mid(str_Work, last_Pos + 1)
        ' pic_Value is the whole tag from '<img' through '>'. For example, in '<p><img src=x></p>'
        ' first_Pos is 4 and last_Pos is 14, giving the 11-character '<img src=x>'.
        pic_Value = Mid(str_Work, first_Pos, last_Pos - first_Pos + 1)

        ' nun den inhalt nach src durchgehen. 
        If pic_Value.IndexOf("http://") > -1 OrElse pic_Value.IndexOf("https://") > -1 Then
          'Link, so ignore
        Else
          ' The pattern captures the src value inside single or double quotes, ignoring case. An
          ' unquoted src does not match, so that tag is left alone.
          Dim pattern As String = "<img[^>]+src=[""']([^""']+)[""']"
          Dim re As Regex = New Regex(pattern, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
          Dim mc As Match = re.Match(pic_Value)

          If mc.Success Then
            ' wir haben das src-value gefunden
            Dim file_Path As String = mc.Groups(1).Value.Trim
            If Not file_Path.StartsWith("data:") Then
              ' data-url sind schon umgerechnet.
              ' file path verändern file://xxx -> c:\xxx
              Dim file_Name As String = file_Path
              Dim pos As Integer = file_Name.LastIndexOf("/")
              If pos > -1 Then
                file_Name = file_Name.Substring(pos + 1)
              End If

              Dim strNew As String = pic_Value
              Dim img_File As Image = Nothing
              Dim str_FName As String = ""

              If file_Path.ToLower.StartsWith("file://") Then
                str_FName = file_Path.Replace("/", "\")
                str_FName = str_FName.Replace("file:\\", "")
                While str_FName.StartsWith("\")
                  str_FName = str_FName.Substring(1)
                End While
              End If

              If File.Exists(str_FName) Then
                ' Image.FromFile keeps the file open until the image is disposed, which the
                ' Finally below does right after encoding.
                img_File = Image.FromFile(str_FName)
              End If

              If img_File IsNot Nothing Then
                ' nun die datei reinrechnen
                Dim filename As String = file_Path.Substring(file_Path.LastIndexOf("."))
                Dim format = System.Drawing.Imaging.ImageFormat.Jpeg
                Dim format_Name As String = "jpeg"
                Select Case filename.ToLower
                  Case ".gif"
                    format = System.Drawing.Imaging.ImageFormat.Gif
                    format_Name = "gif"
                  Case ".png"
                    format = System.Drawing.Imaging.ImageFormat.Png
                    format_Name = "png"
                  Case ".emf"
                    format = System.Drawing.Imaging.ImageFormat.Png
                    format_Name = "png"
                End Select

                Dim sImageBase64 As String
                Try
                  sImageBase64 = ImageToBase64(img_File, format)
                Finally
                  img_File.Dispose()
                End Try
                ' For example, a PNG becomes 'data:image/png;base64,' followed by the encoded
                ' bytes.
                file_Name = "data:image/" & format_Name & ";base64," & sImageBase64

                ' The src is swapped inside the tag, then every identical copy of that tag in
                ' str_Work is replaced, so repeated identical tags are converted together.
                strNew = strNew.Replace(file_Path, file_Name)
                str_Work = str_Work.Replace(pic_Value, strNew)
              End If
            End If
          End If
        End If

      Loop While 1 = 1

      Return str_Work
    Catch ex As Exception
      Return str_Source
    End Try

  End Function

  ''' <summary>
  ''' Saves the image into memory in the requested format and returns those bytes as a Base64
  ''' string. The caller keeps ownership of the image and disposes it.
  ''' </summary>
  Public Function ImageToBase64(ByVal image As Image, ByVal format As System.Drawing.Imaging.ImageFormat) As String
    Using ms As New MemoryStream()
      ' Convert Image to byte[]
      image.Save(ms, format)
      Dim imageBytes As Byte() = ms.ToArray()
      ' Convert byte[] to Base64 String
      Dim base64String As String = Convert.ToBase64String(imageBytes)
      Return base64String
    End Using
  End Function

  Public Function Service_Template_Read(sTemplateName As String) As String

    InitServiceMailbox()
    Dim serviceMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
    Dim ServiceMailboxCalendar As New Independentsoft.Exchange.StandardFolderId(StandardFolder.Calendar, serviceMailbox)

    Dim sTemplateNameClear As String = sTemplateName
    If sTemplateNameClear.ToLower().EndsWith(".txt") Then
      If Not String.IsNullOrEmpty(sTemplateName) Then
        sTemplateNameClear = sTemplateNameClear.Substring(0, sTemplateNameClear.Length - 4) & ".htm"
      End If
    End If
    If sTemplateNameClear.LastIndexOf("\") > -1 Then
      sTemplateNameClear = sTemplateNameClear.Substring(sTemplateNameClear.LastIndexOf("\") + 1)
    End If

    Dim sSearchFor As String = "_ci-oof-template_" & sTemplateNameClear & "@defaultdomain.com"

    Try
      Dim filter As Restriction = New IsEqualTo(ContactPropertyPath.Email1Address, sSearchFor)

      ' The search uses StandardFolder.Calendar, the same folder kind Service_Template_Create
      ' writes to, with an exact address filter.
      Dim findItemResponse As FindItemResponse = myServiceService.FindItem(StandardFolder.Calendar, ContactPropertyPath.AllPropertyPaths, filter)

      Dim i As Integer
      For i = 0 To findItemResponse.Items.Count - 1
        If TypeOf findItemResponse.Items(i) Is Independentsoft.Exchange.Contact Then
          Dim contact As Independentsoft.Exchange.Contact = myServiceService.GetContact(findItemResponse.Items(i).ItemId)
          Dim sReturn As String = contact.BodyPlainText

          ' For '.txt' names, CR is removed and each LF becomes Environment.NewLine. Text with
          ' CRLF or bare LF line ends therefore comes out with one platform line break per line.
          If sTemplateName.ToLower().EndsWith(".txt") Then
            sReturn = sReturn.Replace(vbCr, "")
            sReturn = sReturn.Replace(vbLf, Environment.NewLine)
          End If

          Return sReturn
        End If
      Next i

    Catch ex As Independentsoft.Exchange.ServiceRequestException
      Log.Error("SRE: " & ex.Message)
    Catch ex As System.Net.WebException
      Log.Error(ex.Message & "")
    End Try
    Return String.Empty
  End Function

  ''' <summary>
  ''' Same lookup as Service_Template_Read, but without the '.txt' to '.htm' mapping: only the
  ''' directory part is removed, so 'away.txt' searches the '.txt' key. The line-ending
  ''' normalisation for '.txt' names still applies.
  ''' </summary>
  Public Function Service_Template_Read_ForConvert(sTemplateName As String) As String


    InitServiceMailbox()
    Dim serviceMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
    Dim ServiceMailboxCalendar As New Independentsoft.Exchange.StandardFolderId(StandardFolder.Calendar, serviceMailbox)

    Dim sTemplateNameClear As String = sTemplateName
    If sTemplateName.LastIndexOf("\") > -1 Then
      sTemplateNameClear = sTemplateName.Substring(sTemplateName.LastIndexOf("\") + 1)
    End If
    Dim sSearchFor As String = "_ci-oof-template_" & sTemplateNameClear & "@defaultdomain.com"

    Try
      Dim filter As Restriction = New IsEqualTo(ContactPropertyPath.Email1Address, sSearchFor)

      Dim findItemResponse As FindItemResponse = myServiceService.FindItem(StandardFolder.Calendar, ContactPropertyPath.AllPropertyPaths, filter)

      Dim i As Integer
      For i = 0 To findItemResponse.Items.Count - 1
        If TypeOf findItemResponse.Items(i) Is Independentsoft.Exchange.Contact Then
          Dim contact As Independentsoft.Exchange.Contact = myServiceService.GetContact(findItemResponse.Items(i).ItemId)
          Dim sReturn As String = contact.BodyPlainText

          If sTemplateName.ToLower().EndsWith(".txt") Then
            sReturn = sReturn.Replace(vbCr, "")
            sReturn = sReturn.Replace(vbLf, Environment.NewLine)
          End If

          Return sReturn
        End If
      Next i

    Catch ex As Independentsoft.Exchange.ServiceRequestException
      Log.Error("SRE: " & ex.Message)
    Catch ex As System.Net.WebException
      Log.Error(ex.Message & "")
    End Try
    Return String.Empty
  End Function

  ''' <summary>
  ''' Hard-deletes every Contact whose address contains the key for tName, paging 100 at a time. It
  ''' returns True when a page comes back empty or a contact is deleted, and False if matches exist
  ''' but none is a Contact, rethrowing all errors as a plain Exception with only the message.
  ''' </summary>
  Public Function Service_Template_Delete_Single(tName As String) As Boolean
    Dim result As Boolean = False

    Try
      InitServiceMailbox()
      Dim serviceMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
      Dim ServiceMailboxCalendar As New Independentsoft.Exchange.StandardFolderId(StandardFolder.Calendar, serviceMailbox)

      ' tName is used as given, with no path stripping or extension mapping. The match is a
      ' case-exact substring test on Email1Address.
      Dim restriction As New Contains(ContactPropertyPath.Email1Address, "_ci-oof-template_" & tName & "@defaultdomain.com", ContainmentMode.Substring, ContainmentComparison.Exact)
      Log.Debug("ServiceAppointmentTemplatesDeleteSingle")

      Dim iOffset As Integer = 0
      Dim findItemResponse As FindItemResponse

      Do
        Dim indexPageView As New IndexedPageView(iOffset, IndexBasePoint.Beginning, 100)
        findItemResponse = myServiceService.FindItem(ServiceMailboxCalendar, AppointmentPropertyPath.AllPropertyPaths, restriction, indexPageView)
        Dim iDeleted As Integer = 0
        If findItemResponse.Items.Count = 0 Then
          result = True
        End If

        For i As Integer = 0 To findItemResponse.Items.Count - 1
          Dim contact As Independentsoft.Exchange.Contact = TryCast(findItemResponse.Items(i), Independentsoft.Exchange.Contact)

          If contact IsNot Nothing Then
            myServiceService.DeleteItem(findItemResponse.Items(i).ItemId, DeleteType.HardDelete)
            iDeleted += 1
            result = True
          End If
        Next i

        ' Paging stops once the server's next offset reaches the total in view. Otherwise the
        ' offset is pulled back by the number deleted, because removed items shift the rest
        ' forward: deleting 100 matches from offset 0 returns offset 100, so the next request
        ' starts again at 100 minus 100, which is 0.
        If findItemResponse.IndexedPagingOffset >= findItemResponse.TotalItemsInView Then
          Exit Do
        Else
          iOffset = findItemResponse.IndexedPagingOffset - iDeleted
          ' BgwInfo reports the returned offset and the total so a listener can show progress.
          RaiseEvent BgwInfo(findItemResponse.IndexedPagingOffset, findItemResponse.TotalItemsInView)
        End If
      Loop

    Catch ex As Independentsoft.Exchange.ServiceRequestException
      Log.Error("SRE: " & ex.Message)
      Throw New Exception(ex.Message.ToString())
    Catch ex As Exception
      Throw New Exception(ex.Message.ToString())
    End Try
    Return result
  End Function

  ''' <summary>
  ''' Hard-deletes every Contact whose address contains the template prefix, which covers all stored
  ''' templates. It uses the same paging and offset correction as Service_Template_Delete_Single and
  ''' rethrows errors as a plain Exception with only the message.
  ''' </summary>
  Private Sub Service_Template_Delete_All()

    Try
      InitServiceMailbox()
      Dim serviceMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
      Dim ServiceMailboxCalendar As New Independentsoft.Exchange.StandardFolderId(StandardFolder.Calendar, serviceMailbox)

      Dim restriction As New Contains(ContactPropertyPath.Email1Address, "_ci-oof-template_", ContainmentMode.Substring, ContainmentComparison.Exact)
      Log.Debug("ServiceAppointmentTemplatesDeleteAll")
      Dim iOffset As Integer = 0
      Dim findItemResponse As FindItemResponse

      Do
        Dim indexPageView As New IndexedPageView(iOffset, IndexBasePoint.Beginning, 100)
        findItemResponse = myServiceService.FindItem(ServiceMailboxCalendar, AppointmentPropertyPath.AllPropertyPaths, restriction, indexPageView)
        Dim i As Integer
        Dim iDeleted As Integer = 0
        For i = 0 To findItemResponse.Items.Count - 1
          Dim contact As Independentsoft.Exchange.Contact = TryCast(findItemResponse.Items(i), Independentsoft.Exchange.Contact)
          If contact IsNot Nothing Then
            myServiceService.DeleteItem(findItemResponse.Items(i).ItemId, DeleteType.HardDelete)
            iDeleted += 1
          End If
        Next i
        If findItemResponse.IndexedPagingOffset >= findItemResponse.TotalItemsInView Then
          Exit Do
        Else
          iOffset = findItemResponse.IndexedPagingOffset - iDeleted
          RaiseEvent BgwInfo(findItemResponse.IndexedPagingOffset, findItemResponse.TotalItemsInView)
        End If
      Loop

    Catch ex As Independentsoft.Exchange.ServiceRequestException
      Log.Error("SRE: " & ex.Message)
      Throw New Exception(ex.Message.ToString())
    Catch ex As Exception
      Throw New Exception(ex.Message.ToString())
    End Try
  End Sub

  ''' <summary>
  ''' Returns the names of all stored templates in the order the search delivers them, paging 100 at
  ''' a time, with errors rethrown as a plain Exception.
  ''' </summary>
  Public Function Service_Template_List_All() As List(Of String)
    Try
      InitServiceMailbox()
      Dim serviceMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
      Dim ServiceMailboxCalendar As New Independentsoft.Exchange.StandardFolderId(StandardFolder.Calendar, serviceMailbox)

      Dim restriction As New Contains(ContactPropertyPath.Email1Address, "_ci-oof-template_", ContainmentMode.Substring, ContainmentComparison.Exact)
      Log.Debug("Service_Template_List_All")

      Dim results As New List(Of String)()
      Dim iOffset As Integer = 0
      Dim findItemResponse As FindItemResponse

      Do
        Dim indexPageView As New IndexedPageView(iOffset, IndexBasePoint.Beginning, 100)
        findItemResponse = myServiceService.FindItem(ServiceMailboxCalendar, AppointmentPropertyPath.AllPropertyPaths, restriction, indexPageView)

        For i As Integer = 0 To findItemResponse.Items.Count - 1
          Dim contact As Independentsoft.Exchange.Contact = TryCast(findItemResponse.Items(i), Independentsoft.Exchange.Contact)

          If contact IsNot Nothing Then
            Dim sTemplateName As String = findItemResponse.Items(i).DisplayName
            sTemplateName = sTemplateName.Replace("_ci-oof-template_", "").Replace("@defaultdomain.com", "")

            results.Add(sTemplateName)
          End If
        Next i

        If findItemResponse.IndexedPagingOffset >= findItemResponse.TotalItemsInView Then
          Exit Do
        Else
          ' Nothing is removed here, so the server's next offset is used as is.
          iOffset = findItemResponse.IndexedPagingOffset
          RaiseEvent BgwInfo(findItemResponse.IndexedPagingOffset, findItemResponse.TotalItemsInView)
        End If
      Loop

      Return results

    Catch ex As Independentsoft.Exchange.ServiceRequestException
      Log.Error("SRE: " & ex.Message)
      Throw New Exception(ex.Message.ToString())
    Catch ex As Exception
      Throw New Exception(ex.Message.ToString())
    End Try
  End Function

  ''' <summary>
  ''' Replaces the stored group list by calling Service_Group_Delete, then Service_Group_Create,
  ''' which calls Service_Group_Delete again before writing. Any exception is logged, and since the
  ''' function then ends without a Return, it yields False.
  ''' </summary>
  Public Function UploadGroups(ByVal groups As List(Of GroupModel)) As Boolean
    Try
      Log.Debug("UploadTemplates")
      Service_Group_Delete()
      Return Service_Group_Create(groups)

    Catch ex As Exception
      Log.Error("Exception in Delete DEBUG-Files: " & ex.ToString)
    End Try
  End Function

  ''' <summary>
  ''' Writes the groups as one contact in Contacts, keyed by the groups address. It returns False
  ''' without writing when Service_Group_Delete throws, and rethrows request and network errors as a
  ''' plain Exception.
  ''' </summary>
  Public Function Service_Group_Create(groups As List(Of GroupModel)) As Boolean
    Try
      Service_Group_Delete()

    Catch ex As Exception
      Return False
    End Try

    Try
      InitServiceMailbox()
      Dim serviceMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
      Dim ServiceMailboxCalendar As New Independentsoft.Exchange.StandardFolderId(StandardFolder.Contacts, serviceMailbox)
      Dim sSUBJECT As String = "_ci-oof-groups@defaultdomain.com"
      Dim restriction As New IsEqualTo(ContactPropertyPath.Email1Address, sSUBJECT)
      Dim contact As New Contact() With {
        .Email1Address = sSUBJECT,
        .Subject = sSUBJECT
      }
      contact.Surname = sSUBJECT
      contact.FileAsMapping = FileAsMapping.SurnameCommaGivenName
      contact.Email1Type = "SMTP"
      Try
        ' Each group's OOFTemplate is rewritten in place to the part after its last backslash,
        ' matching the path-less template keys; for example, 'C:\tpl\away.htm' becomes 'away.htm'.
        ' An exception stops the loop at that entry but is swallowed, so later entries keep their
        ' paths and the write still goes ahead.
        For i As Integer = 0 To groups.Count - 1
          If groups(i).OOFTemplate.Contains("\") Then
            groups(i).OOFTemplate = groups(i).OOFTemplate.Substring(groups(i).OOFTemplate.LastIndexOf("\") + 1)
          End If
        Next
      Catch ex As Exception
        ' absichtlich keine Routine einbauen
      End Try

      ' The groups are serialised by modXMLHelper.xmlService_GroupsToXml, and the result is stored
      ' as the contact's HTML body.
      Dim sContent = modXMLHelper.xmlService_GroupsToXml(groups)
      contact.Body = New Independentsoft.Exchange.Body(sContent) With {.Type = BodyType.HTML}
      myServiceService.CreateItem(contact, ServiceMailboxCalendar)
      Return True

    Catch ex As Independentsoft.Exchange.ServiceRequestException
      Log.Error("SRE: " & ex.Message)
      Throw New Exception(ex.Message.ToString())
    Catch ex As System.Net.WebException
      Log.Error(ex.Message & "")
      Throw New Exception(ex.Message.ToString())
    End Try
  End Function

#End Region

End Class
