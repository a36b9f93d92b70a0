''' <summary>
''' XML of one stored absence (UserPropertiesInfo). The text goes into the extended properties
''' ci-oof-0..9 and, after a tagged header line, into the appointment body.
''' </summary>
Module modXMLHelperOoF
    ''' <summary>
    ''' The root element name, used both when writing and by xmlService_XmlToAppointment to find
    ''' where the XML starts inside body text.
    ''' </summary>
    Private Const AppointmentRoot As String = "cioofAppointment"

    Public Function xmlService_AppointmentToXml(ByVal app As UserPropertiesInfo) As String
        ' Every field is written as its own element under a root with ServiceVersion 1.0; XElement
        ' writes dates, booleans and integers in a culture-independent form, which the reader's
        ' XElement conversions expect.
        Dim x As New XElement(AppointmentRoot, New XAttribute("ServiceVersion", "1.0"),
            New XElement("SAMAccountName", app.SAMAccountName),
            New XElement("eMail", app.eMail),
            New XElement("From", app.From),
            New XElement("To", app.To),
            New XElement("Switchfrom", app.Switchfrom),
            New XElement("TFrom", app.TFrom),
            New XElement("TTo", app.TTo),
            New XElement("UserTimezone", app.UserTimezone),
            New XElement("OutOfOffice", app.OutOfOffice),
            New XElement("Notes", app.Notes),
            New XElement("NoteXtnd", app.NoteXtnd),
            New XElement("Category", app.Category),
            New XElement("CategoryID", app.CategoryID),
            New XElement("Template", app.Template),
            New XElement("Forward", app.Forward),
            New XElement("ForwardDGN", app.ForwardDGN),
            New XElement("ToMeToo", app.ToMeToo),
            New XElement("ForwardInfoOnly", app.ForwardInfoOnly),
            New XElement("ExtSend", app.ExtSend),
            New XElement("AppointmentType", app.AppointmentType),
            New XElement("WLBActive", app.WLBActive),
            New XElement("WLBJustWLB", app.WLBJustWLB),
            New XElement("WlbAllowPrivate", app.WlbAllowPrivate),
            New XElement("WLBStart", app.WLBStart),
            New XElement("WLBDeliver", app.WLBDeliver),
            New XElement("ExchangeID", app.ExchangeID),
            New XElement("ChangeKey", app.ChangeKey),
            New XElement("MasterKey", app.MasterKey))
        Return x.ToString(SaveOptions.DisableFormatting)
    End Function

    ''' <summary>
    ''' Reads the XML of xmlService_AppointmentToXml; text before it (the body's header line) is
    ''' skipped. Values missing from the XML keep the defaults of UserPropertiesInfo.
    ''' </summary>
    Public Function xmlService_XmlToAppointment(ByVal sXml As String) As UserPropertiesInfo
        ' Finds the root tag so the header line before it can be dropped: for "header
        ' text<cioofAppointment ...>" the text is cut at the '<'. A tag at position 0 needs no
        ' cut, and when the tag is absent (-1) the whole text is parsed, which throws unless it is
        ' other valid XML.
        Dim iStart As Integer = sXml.IndexOf("<" & AppointmentRoot)
        If iStart > 0 Then sXml = sXml.Substring(iStart)
        Dim x As XElement = XElement.Parse(sXml)
        Dim app As New UserPropertiesInfo
        ' Elements are dispatched by local name: unknown names are ignored, missing ones keep the
        ' UserPropertiesInfo defaults, and a repeated name lets the last one win.
        For Each e As XElement In x.Elements
            Select Case e.Name.LocalName
                Case "SAMAccountName" : app.SAMAccountName = e.Value
                Case "eMail" : app.eMail = e.Value
                ' CDate on the XElement uses its DateTime conversion, which parses with the
                ' invariant culture rather than the current one; an empty or unparsable value
                ' throws and aborts the whole read.
                Case "From" : app.From = CDate(e)
                Case "To" : app.To = CDate(e)
                Case "Switchfrom" : app.Switchfrom = CDate(e)
                Case "TFrom" : app.TFrom = e.Value
                Case "TTo" : app.TTo = e.Value
                Case "UserTimezone" : app.UserTimezone = e.Value
                ' The boolean conversion accepts true, false, 1 or 0; the integer conversions at
                ' CategoryID, ExtSend and AppointmentType throw on empty text.
                Case "OutOfOffice" : app.OutOfOffice = CBool(e)
                Case "Notes" : app.Notes = e.Value
                Case "NoteXtnd" : app.NoteXtnd = e.Value
                Case "Category" : app.Category = e.Value
                Case "CategoryID" : app.CategoryID = CInt(e)
                Case "Template" : app.Template = e.Value
                Case "Forward" : app.Forward = e.Value
                Case "ForwardDGN" : app.ForwardDGN = e.Value
                Case "ToMeToo" : app.ToMeToo = CBool(e)
                Case "ForwardInfoOnly" : app.ForwardInfoOnly = CBool(e)
                Case "ExtSend" : app.ExtSend = CInt(e)
                Case "AppointmentType" : app.AppointmentType = CInt(e)
                Case "WLBActive" : app.WLBActive = CBool(e)
                Case "WLBJustWLB" : app.WLBJustWLB = CBool(e)
                Case "WlbAllowPrivate" : app.WlbAllowPrivate = CBool(e)
                Case "WLBStart" : app.WLBStart = CDate(e)
                Case "WLBDeliver" : app.WLBDeliver = CDate(e)
                Case "ExchangeID" : app.ExchangeID = e.Value
                Case "ChangeKey" : app.ChangeKey = e.Value
                Case "MasterKey" : app.MasterKey = e.Value
            End Select
        Next
        Return app
    End Function
End Module
