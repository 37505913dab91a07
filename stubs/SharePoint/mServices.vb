' Part of the SharePoint server stand-in: the SOAP 1.1 document/literal operations of the Lists,
' Webs, UserGroup and Authentication web services that the helper library calls. Answers are
' compact XML (no whitespace between elements), since the client reads child nodes by position.

Module mServices

    Public Const SOAP_NS As String = "http://schemas.microsoft.com/sharepoint/soap/"
    Private Const ENV_NS As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const ROW_NS As String = "#RowsetSchema"
    Private Const RS_NS As String = "urn:schemas-microsoft-com:rowset"
    Public Const COOKIE_NAME As String = "FedAuth"
    Private Const NO_ERROR As String = "0x00000000"
    Private Const ITEM_MISSING As String = "0x81020016"

    ''' <summary>
    ''' Serves a POST to &lt;site&gt;/_vti_bin/&lt;service&gt;.asmx; a query string such as ?WSDL is ignored.
    ''' </summary>
    Public Sub Handle(ByVal x As cExchange)
        Dim intPos As Integer = InStr(LCase(x.Path), "/_vti_bin/")
        Dim strService As String = LCase(Mid(x.Path, intPos + 10))
        SyncLock Store
            Dim site As XmlElement = Store.FindSite(Left(x.Path, intPos - 1))
            If site Is Nothing Then
                x.Reply(404, "Not Found", "text/plain", "Not Found")
                Exit Sub
            End If
            If strService <> "authentication.asmx" AndAlso Not Store.IsAuthorized(x) Then
                x.ResponseHeaders.Add("WWW-Authenticate: Basic realm=""SharePoint""")
                x.Reply(401, "Unauthorized", "text/plain", "Unauthorized")
                Exit Sub
            End If
            Try
                Dim request As New XmlDocument
                request.Load(New MemoryStream(x.Body))
                Dim op As XmlElement = FirstChild(FirstChild(request.DocumentElement, "Body"), "")
                x.Operation = op.LocalName
                Dim output As New MemoryStream
                Using w As XmlWriter = XmlWriter.Create(output, WriterSettings())
                    w.WriteStartElement("soap", "Envelope", ENV_NS)
                    w.WriteStartElement("soap", "Body", ENV_NS)
                    w.WriteStartElement(op.LocalName & "Response", SOAP_NS)
                    w.WriteStartElement(op.LocalName & "Result", SOAP_NS)
                    Select Case strService & "/" & op.LocalName
                        Case "lists.asmx/GetListCollection" : GetListCollection(x, site, w)
                        Case "lists.asmx/GetList" : WriteList(w, Store.FindList(site, Param(op, "listName")), True)
                        Case "lists.asmx/UpdateList" : UpdateList(site, op, w)
                        Case "lists.asmx/UpdateListItems" : UpdateListItems(site, op, w)
                        Case "lists.asmx/GetListItems" : GetListItems(site, op, w)
                        Case "lists.asmx/GetAttachmentCollection" : GetAttachmentCollection(x, site, op, w)
                        Case "lists.asmx/AddAttachment" : AddAttachment(x, site, op, w)
                        Case "webs.asmx/GetWebCollection" : WriteWebs(x, w, site.SelectNodes("Site"))
                        Case "webs.asmx/GetAllSubWebCollection" : WriteWebs(x, w, TopSite(site).SelectNodes("descendant-or-self::Site"))
                        Case "webs.asmx/GetWeb" : GetWeb(x, op, w)
                        Case "usergroup.asmx/GetUserCollectionFromSite" : GetUserCollectionFromSite(w)
                        Case "authentication.asmx/Login" : Login(x, op, w)
                        ' SharePoint's Authentication.Mode reports the authentication mode the web
                        ' application is configured with. This stub always answers "Forms",
                        ' whatever the request or data file holds.
                        Case "authentication.asmx/Mode" : w.WriteString("Forms")
                        Case Else
                            Throw New SoapError("Unknown operation " & op.LocalName & " of " & strService & ".", "0x80004001")
                    End Select
                End Using
                x.Reply(200, "OK", "text/xml", output.ToArray())
            Catch ex As Exception
                x.Reply(500, "Internal Server Error", "text/xml", Fault(ex))
            End Try
        End SyncLock
    End Sub

    Private Function WriterSettings() As XmlWriterSettings
        Dim settings As New XmlWriterSettings
        settings.Encoding = New UTF8Encoding(False)
        settings.Indent = False
        Return settings
    End Function

    Private Function Fault(ByVal ex As Exception) As Byte()
        Dim output As New MemoryStream
        Using w As XmlWriter = XmlWriter.Create(output, WriterSettings())
            w.WriteStartElement("soap", "Envelope", ENV_NS)
            w.WriteStartElement("soap", "Body", ENV_NS)
            w.WriteStartElement("soap", "Fault", ENV_NS)
            w.WriteElementString("faultcode", If(TypeOf ex Is SoapError, "soap:Server", "soap:Client"))
            w.WriteElementString("faultstring", ex.Message)
            w.WriteStartElement("detail")
            w.WriteElementString("errorstring", SOAP_NS, ex.Message)
            If TypeOf ex Is SoapError Then w.WriteElementString("errorcode", SOAP_NS, CType(ex, SoapError).Code)
        End Using
        Return output.ToArray()
    End Function

    ''' <summary>
    ''' The first child element named strName, in any namespace; "" takes the first element.
    ''' </summary>
    Private Function FirstChild(ByVal parent As XmlNode, ByVal strName As String) As XmlElement
        If parent Is Nothing Then Return Nothing
        For Each n As XmlNode In parent.ChildNodes
            If TypeOf n Is XmlElement AndAlso (strName = "" OrElse n.LocalName = strName) Then Return n
        Next
        Return Nothing
    End Function

    Private Function Children(ByVal parent As XmlNode, ByVal strName As String) As List(Of XmlElement)
        Dim result As New List(Of XmlElement)
        If parent Is Nothing Then Return result
        For Each n As XmlNode In parent.ChildNodes
            If TypeOf n Is XmlElement AndAlso n.LocalName = strName Then result.Add(n)
        Next
        Return result
    End Function

    Private Function Param(ByVal op As XmlElement, ByVal strName As String) As String
        Dim p As XmlElement = FirstChild(op, strName)
        Return If(p Is Nothing, "", p.InnerText)
    End Function

    ''' <summary>
    ''' An XML parameter: the element inside the parameter's element.
    ''' </summary>
    Private Function ParamNode(ByVal op As XmlElement, ByVal strName As String) As XmlElement
        Return FirstChild(FirstChild(op, strName), "")
    End Function

    Private Function BaseUrl(ByVal x As cExchange) As String
        Return "http://" & x.Host
    End Function

    ''' <summary>
    ''' Writes a data file element into the answer, in the SharePoint namespace.
    ''' </summary>
    Private Sub WriteCopy(ByVal w As XmlWriter, ByVal el As XmlElement)
        w.WriteStartElement(el.LocalName, SOAP_NS)
        For Each a As XmlAttribute In el.Attributes
            w.WriteAttributeString(a.LocalName, a.Value)
        Next
        For Each n As XmlNode In el.ChildNodes
            If TypeOf n Is XmlElement Then
                WriteCopy(w, n)
            ElseIf n.NodeType = XmlNodeType.Text OrElse n.NodeType = XmlNodeType.CDATA Then
                w.WriteString(n.Value)
            End If
        Next
        w.WriteEndElement()
    End Sub

    '---------------------------------------------------------
    'Lists
    '---------------------------------------------------------
    Private Sub GetListCollection(ByVal x As cExchange, ByVal site As XmlElement, ByVal w As XmlWriter)
        w.WriteStartElement("Lists", SOAP_NS)
        For Each list As XmlElement In site.SelectNodes("List")
            WriteList(w, list, False)
        Next
        w.WriteEndElement()
    End Sub

    Private Sub WriteList(ByVal w As XmlWriter, ByVal list As XmlElement, ByVal blnFields As Boolean)
        w.WriteStartElement("List", SOAP_NS)
        w.WriteAttributeString("DefaultViewUrl", cStore.DefaultViewUrl(list))
        w.WriteAttributeString("ID", list.GetAttribute("ID"))
        w.WriteAttributeString("Title", list.GetAttribute("Title"))
        w.WriteAttributeString("Name", list.GetAttribute("ID"))
        w.WriteAttributeString("BaseType", list.GetAttribute("BaseType"))
        w.WriteAttributeString("ServerTemplate", list.GetAttribute("ServerTemplate"))
        w.WriteAttributeString("ItemCount", list.SelectNodes("Item").Count)
        If blnFields Then
            w.WriteStartElement("Fields", SOAP_NS)
            For Each field As XmlElement In list.SelectNodes("Field")
                WriteCopy(w, field)
            Next
            w.WriteEndElement()
        End If
        w.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Adds newFields and changes updateFields. The answer holds NewFields and UpdateFields, with a
    ''' Method per request Method: its ErrorCode, then the field as it now stands.
    ''' </summary>
    Private Sub UpdateList(ByVal site As XmlElement, ByVal op As XmlElement, ByVal w As XmlWriter)
        Dim list As XmlElement = Store.FindList(site, Param(op, "listName"))
        w.WriteStartElement("Results", SOAP_NS)
        ' Only newFields and updateFields are read here. SharePoint's UpdateList also applies
        ' deleteFields and listProperties, but this stub ignores both, and its answer carries no
        ' ListProperties element.
        For Each strPart As String In New String() {"NewFields", "UpdateFields"}
            w.WriteStartElement(strPart, SOAP_NS)
            For Each method As XmlElement In Children(ParamNode(op, LCase(Left(strPart, 1)) & Mid(strPart, 2)), "Method")
                w.WriteStartElement("Method", SOAP_NS)
                w.WriteAttributeString("ID", method.GetAttribute("ID"))
                Try
                    Dim field As XmlElement
                    If strPart = "NewFields" Then
                        field = AddField(list, FirstChild(method, "Field"))
                    Else
                        field = UpdateField(list, FirstChild(method, "Field"))
                    End If
                    w.WriteElementString("ErrorCode", SOAP_NS, NO_ERROR)
                    WriteCopy(w, field)
                Catch ex As SoapError
                    w.WriteElementString("ErrorCode", SOAP_NS, ex.Code)
                    w.WriteElementString("ErrorText", SOAP_NS, ex.Message)
                End Try
                w.WriteEndElement()
            Next
            w.WriteEndElement()
        Next
        w.WriteEndElement()
        Store.Save()
    End Sub

    ''' <summary>
    ''' The new field's internal Name comes from its Name, or else its DisplayName, with each
    ''' character other than a letter, digit or "_" written as _xHHHH_, cut to 32 characters and
    ''' made unique in the list with a number.
    ''' </summary>
    Private Function AddField(ByVal list As XmlElement, ByVal request As XmlElement) As XmlElement
        If request Is Nothing OrElse request.GetAttribute("Type") = "" OrElse request.GetAttribute("DisplayName") = "" Then
            Throw New SoapError("The field needs a Type and a DisplayName.", "0x80070057")
        End If
        Dim strSource As String = If(request.GetAttribute("Name") <> "", request.GetAttribute("Name"), request.GetAttribute("DisplayName"))
        Dim strBase As String = ""
        For Each c As Char In strSource
            If (c >= "a"c AndAlso c <= "z"c) OrElse (c >= "A"c AndAlso c <= "Z"c) OrElse (c >= "0"c AndAlso c <= "9"c) OrElse c = "_"c Then
                strBase &= c
            Else
                strBase &= "_x" & LCase(Hex(AscW(c)).PadLeft(4, "0"c)) & "_"
            End If
        Next
        strBase = Left(strBase, 32)
        Dim strName As String = strBase
        Dim intSuffix As Integer = 0
        Do While Store.FindField(list, strName) IsNot Nothing
            strName = strBase & intSuffix
            intSuffix += 1
        Loop
        Dim field As XmlElement = Store.Doc.CreateElement("Field")
        field.SetAttribute("ID", cStore.NewGuid())
        field.SetAttribute("Name", strName)
        field.SetAttribute("StaticName", strName)
        CopyDefinition(request, field)
        Dim fields As XmlNodeList = list.SelectNodes("Field")
        If fields.Count > 0 Then
            list.InsertAfter(field, fields(fields.Count - 1))
        Else
            list.PrependChild(field)
        End If
        Return field
    End Function

    Private Function UpdateField(ByVal list As XmlElement, ByVal request As XmlElement) As XmlElement
        Dim field As XmlElement = Nothing
        If request IsNot Nothing Then field = Store.FindField(list, request.GetAttribute("Name"))
        If field Is Nothing Then Throw New SoapError("The field does not exist in this list.", "0x80070057")
        CopyDefinition(request, field)
        Return field
    End Function

    ''' <summary>
    ''' Copies the request's attributes, bar the names and ID, and its child elements such as
    ''' CHOICES, which replace the field's own of the same name.
    ''' </summary>
    Private Sub CopyDefinition(ByVal request As XmlElement, ByVal field As XmlElement)
        For Each a As XmlAttribute In request.Attributes
            If a.Name <> "Name" AndAlso a.Name <> "StaticName" AndAlso a.Name <> "ID" AndAlso a.Prefix = "" AndAlso a.Name <> "xmlns" Then
                field.SetAttribute(a.Name, a.Value)
            End If
        Next
        For Each n As XmlNode In request.ChildNodes
            If TypeOf n Is XmlElement Then
                For Each old As XmlElement In Children(field, n.LocalName)
                    field.RemoveChild(old)
                Next
                field.AppendChild(PlainCopy(n))
            End If
        Next
    End Sub

    ''' <summary>
    ''' A copy of a request element for the data file, without the request's namespaces.
    ''' </summary>
    Private Function PlainCopy(ByVal source As XmlElement) As XmlElement
        Dim el As XmlElement = Store.Doc.CreateElement(source.LocalName)
        For Each a As XmlAttribute In source.Attributes
            If a.Prefix = "" AndAlso a.Name <> "xmlns" Then el.SetAttribute(a.Name, a.Value)
        Next
        For Each n As XmlNode In source.ChildNodes
            If TypeOf n Is XmlElement Then
                el.AppendChild(PlainCopy(n))
            ElseIf n.NodeType = XmlNodeType.Text OrElse n.NodeType = XmlNodeType.CDATA Then
                el.AppendChild(Store.Doc.CreateTextNode(n.Value))
            End If
        Next
        Return el
    End Function

    ''' <summary>
    ''' Runs the Batch's Methods in order. A Result holds [ErrorCode, ID, z:row] for New,
    ''' [ErrorCode, z:row] for Update, [ErrorCode] for Delete, and [ErrorCode, ErrorText] on an
    ''' error, after which a batch with OnError="Return" stops.
    ''' </summary>
    Private Sub UpdateListItems(ByVal site As XmlElement, ByVal op As XmlElement, ByVal w As XmlWriter)
        Dim list As XmlElement = Store.FindList(site, Param(op, "listName"))
        Dim batch As XmlElement = ParamNode(op, "updates")
        w.WriteStartElement("Results", SOAP_NS)
        w.WriteAttributeString("xmlns", "z", Nothing, ROW_NS)
        For Each method As XmlElement In Children(batch, "Method")
            Dim strCmd As String = method.GetAttribute("Cmd")
            Dim strID As String = ""
            Dim values As New List(Of XmlElement)
            For Each f As XmlElement In Children(method, "Field")
                If f.GetAttribute("Name") = "ID" Then strID = f.InnerText Else values.Add(f)
            Next
            w.WriteStartElement("Result", SOAP_NS)
            w.WriteAttributeString("ID", method.GetAttribute("ID") & "," & strCmd)
            Dim strCode As String = NO_ERROR
            Dim strText As String = ""
            Dim item As XmlElement = Nothing
            If strCmd <> "New" Then item = Store.FindItem(list, strID)
            If strCmd <> "New" AndAlso strCmd <> "Update" AndAlso strCmd <> "Delete" Then
                strCode = "0x80070057"
                strText = "The command is not valid."
            ElseIf strCmd <> "New" AndAlso item Is Nothing Then
                strCode = ITEM_MISSING
                strText = "Item does not exist. It may have been deleted by another user."
            ElseIf strCmd <> "Delete" Then
                For Each f As XmlElement In values
                    If Store.FindField(list, f.GetAttribute("Name")) Is Nothing Then
                        strCode = "0x81020014"
                        strText = "One or more field types are not installed properly. Go to the list settings page to delete these fields."
                    End If
                Next
            End If
            w.WriteElementString("ErrorCode", SOAP_NS, strCode)
            If strCode <> NO_ERROR Then
                w.WriteElementString("ErrorText", SOAP_NS, strText)
            ElseIf strCmd = "Delete" Then
                list.RemoveChild(item)
            Else
                If strCmd = "New" Then
                    item = Store.Doc.CreateElement("Item")
                    item.SetAttribute("ID", Store.NextItemID(list))
                    list.AppendChild(item)
                    w.WriteElementString("ID", SOAP_NS, "")
                End If
                For Each f As XmlElement In values
                    SetValue(item, f.GetAttribute("Name"), f.InnerText)
                Next
                WriteRow(w, item, Nothing)
            End If
            w.WriteEndElement()
            If strCode <> NO_ERROR AndAlso batch.GetAttribute("OnError") <> "Continue" Then Exit For
        Next
        w.WriteEndElement()
        Store.Save()
    End Sub

    Private Sub SetValue(ByVal item As XmlElement, ByVal strName As String, ByVal strValue As String)
        For Each v As XmlElement In item.SelectNodes("Value")
            If v.GetAttribute("Name") = strName Then
                v.InnerText = strValue
                Exit Sub
            End If
        Next
        Dim el As XmlElement = Store.Doc.CreateElement("Value")
        el.SetAttribute("Name", strName)
        el.InnerText = strValue
        Dim attachments As XmlNodeList = item.SelectNodes("Attachment")
        If attachments.Count > 0 Then item.InsertBefore(el, attachments(0)) Else item.AppendChild(el)
    End Sub

    ''' <summary>
    ''' A z:row with ows_ID and ows_&lt;Name&gt; for each value; only the named fields when
    ''' viewFields is given.
    ''' </summary>
    Private Sub WriteRow(ByVal w As XmlWriter, ByVal item As XmlElement, ByVal viewFields As List(Of String))
        w.WriteStartElement("z", "row", ROW_NS)
        w.WriteAttributeString("ows_ID", item.GetAttribute("ID"))
        For Each v As XmlElement In item.SelectNodes("Value")
            If viewFields Is Nothing OrElse viewFields.Contains(v.GetAttribute("Name")) Then
                w.WriteAttributeString("ows_" & v.GetAttribute("Name"), v.InnerText)
            End If
        Next
        w.WriteAttributeString("ows_Attachments", If(item.SelectNodes("Attachment").Count > 0, "1", "0"))
        w.WriteEndElement()
    End Sub

    ''' <summary>
    ''' The list's items in ID order, filtered by the query's Where (Eq, Neq, Contains, BeginsWith,
    ''' IsNull, IsNotNull, And, Or; values compared as text, ignoring case), at most rowLimit rows.
    ''' </summary>
    Private Sub GetListItems(ByVal site As XmlElement, ByVal op As XmlElement, ByVal w As XmlWriter)
        Dim list As XmlElement = Store.FindList(site, Param(op, "listName"))
        Dim where As XmlElement = FirstChild(ParamNode(op, "query"), "Where")
        Dim viewFields As List(Of String) = Nothing
        ' With no viewFields, WriteRow gets Nothing and writes every stored value of each item.
        ' SharePoint instead returns the fields of the list's default view when viewFields is
        ' empty.
        Dim refs As List(Of XmlElement) = Children(ParamNode(op, "viewFields"), "FieldRef")
        If refs.Count > 0 Then
            viewFields = New List(Of String)
            For Each r As XmlElement In refs
                viewFields.Add(r.GetAttribute("Name"))
            Next
        End If
        ' A missing, zero or non-numeric rowLimit gives 0 through Val, and then every matching
        ' item is returned. SharePoint instead applies the default view's row limit when rowLimit
        ' is absent.
        Dim lngLimit As Long = Val(Param(op, "rowLimit"))
        Dim rows As New List(Of XmlElement)
        For Each item As XmlElement In list.SelectNodes("Item")
            If (lngLimit <= 0 OrElse rows.Count < lngLimit) AndAlso (where Is Nothing OrElse Matches(item, FirstChild(where, ""))) Then rows.Add(item)
        Next
        w.WriteStartElement("listitems", SOAP_NS)
        w.WriteAttributeString("xmlns", "rs", Nothing, RS_NS)
        w.WriteAttributeString("xmlns", "z", Nothing, ROW_NS)
        w.WriteStartElement("rs", "data", RS_NS)
        w.WriteAttributeString("ItemCount", rows.Count)
        For Each item As XmlElement In rows
            WriteRow(w, item, viewFields)
        Next
        w.WriteEndElement()
        w.WriteEndElement()
    End Sub

    Private Function Matches(ByVal item As XmlElement, ByVal cond As XmlElement) As Boolean
        If cond Is Nothing Then Return True
        Select Case cond.LocalName
            Case "And" : Return Matches(item, FirstChild(cond, "")) AndAlso Matches(item, SecondChild(cond))
            Case "Or" : Return Matches(item, FirstChild(cond, "")) OrElse Matches(item, SecondChild(cond))
        End Select
        Dim strName As String = FirstChild(cond, "FieldRef").GetAttribute("Name")
        Dim strValue As String = ""
        If strName = "ID" Then
            strValue = item.GetAttribute("ID")
        Else
            For Each v As XmlElement In item.SelectNodes("Value")
                If v.GetAttribute("Name") = strName Then strValue = v.InnerText
            Next
        End If
        Dim valueNode As XmlElement = FirstChild(cond, "Value")
        Dim strWanted As String = If(valueNode Is Nothing, "", LCase(valueNode.InnerText))
        Select Case cond.LocalName
            Case "Eq" : Return LCase(strValue) = strWanted
            Case "Neq" : Return LCase(strValue) <> strWanted
            Case "Contains" : Return InStr(LCase(strValue), strWanted) > 0
            Case "BeginsWith" : Return LCase(strValue).StartsWith(strWanted)
            Case "IsNull" : Return strValue = ""
            Case "IsNotNull" : Return strValue <> ""
        End Select
        ' CAML comparisons such as Gt, Lt, Geq, Leq and In, which SharePoint evaluates, fault here
        ' with 0x80070057. Because the fault is thrown, the whole GetListItems call fails rather
        ' than skipping the item.
        Throw New SoapError("The query operator " & cond.LocalName & " is not supported.", "0x80070057")
    End Function

    Private Function SecondChild(ByVal parent As XmlElement) As XmlElement
        Dim first As XmlElement = FirstChild(parent, "")
        Dim n As XmlNode = first.NextSibling
        Do While n IsNot Nothing AndAlso Not TypeOf n Is XmlElement
            n = n.NextSibling
        Loop
        Return n
    End Function

    Private Function AttachmentUrl(ByVal x As cExchange, ByVal list As XmlElement, ByVal item As XmlElement, ByVal strName As String) As String
        Return BaseUrl(x) & cStore.SitePath(list.ParentNode) & "/Lists/" & list.GetAttribute("Url") & "/Attachments/" & item.GetAttribute("ID") & "/" & strName
    End Function

    Private Function ItemOrFault(ByVal list As XmlElement, ByVal strID As String) As XmlElement
        Dim item As XmlElement = Store.FindItem(list, strID)
        If item Is Nothing Then Throw New SoapError("Item does not exist. It may have been deleted by another user.", ITEM_MISSING)
        Return item
    End Function

    Private Sub GetAttachmentCollection(ByVal x As cExchange, ByVal site As XmlElement, ByVal op As XmlElement, ByVal w As XmlWriter)
        Dim list As XmlElement = Store.FindList(site, Param(op, "listName"))
        Dim item As XmlElement = ItemOrFault(list, Param(op, "listItemID"))
        w.WriteStartElement("Attachments", SOAP_NS)
        For Each a As XmlElement In item.SelectNodes("Attachment")
            w.WriteElementString("Attachment", SOAP_NS, AttachmentUrl(x, list, item, a.GetAttribute("Name")))
        Next
        w.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Stores the bytes in the data file, base64 encoded, and answers the attachment's URL.
    ''' </summary>
    Private Sub AddAttachment(ByVal x As cExchange, ByVal site As XmlElement, ByVal op As XmlElement, ByVal w As XmlWriter)
        Dim list As XmlElement = Store.FindList(site, Param(op, "listName"))
        Dim item As XmlElement = ItemOrFault(list, Param(op, "listItemID"))
        Dim strName As String = Param(op, "fileName")
        For Each a As XmlElement In item.SelectNodes("Attachment")
            If LCase(a.GetAttribute("Name")) = LCase(strName) Then Throw New SoapError("The specified name is already in use.", "0x81020067")
        Next
        Dim el As XmlElement = Store.Doc.CreateElement("Attachment")
        el.SetAttribute("Name", strName)
        el.InnerText = Convert.ToBase64String(Convert.FromBase64String(Param(op, "attachment")))
        item.AppendChild(el)
        Store.Save()
        w.WriteString(AttachmentUrl(x, list, item, strName))
    End Sub

    '---------------------------------------------------------
    'Webs, UserGroup, Authentication
    '---------------------------------------------------------
    Private Function TopSite(ByVal site As XmlElement) As XmlElement
        Do While TypeOf site.ParentNode Is XmlElement AndAlso site.ParentNode.LocalName = "Site"
            site = site.ParentNode
        Loop
        Return site
    End Function

    ''' <summary>
    ''' Webs with the attributes Title, then Url: the client reads them by position.
    ''' </summary>
    Private Sub WriteWebs(ByVal x As cExchange, ByVal w As XmlWriter, ByVal sites As XmlNodeList)
        w.WriteStartElement("Webs", SOAP_NS)
        For Each s As XmlElement In sites
            w.WriteStartElement("Web", SOAP_NS)
            w.WriteAttributeString("Title", s.GetAttribute("Title"))
            w.WriteAttributeString("Url", BaseUrl(x) & cStore.SitePath(s))
            w.WriteEndElement()
        Next
        w.WriteEndElement()
    End Sub

    Private Sub GetWeb(ByVal x As cExchange, ByVal op As XmlElement, ByVal w As XmlWriter)
        Dim strUrl As String = Param(op, "webUrl")
        If LCase(strUrl).StartsWith("http://") OrElse LCase(strUrl).StartsWith("https://") Then strUrl = New Uri(strUrl).AbsolutePath
        Dim site As XmlElement = Store.FindSite(Uri.UnescapeDataString(strUrl))
        If site Is Nothing Then Throw New SoapError("The web does not exist.", "0x82000001")
        w.WriteStartElement("Web", SOAP_NS)
        w.WriteAttributeString("Title", site.GetAttribute("Title"))
        w.WriteAttributeString("Url", BaseUrl(x) & cStore.SitePath(site))
        w.WriteEndElement()
    End Sub

    ''' <summary>
    ''' The data file's users, numbered from 1 in file order.
    ''' </summary>
    Private Sub GetUserCollectionFromSite(ByVal w As XmlWriter)
        w.WriteStartElement("GetUserCollectionFromSite", SOAP_NS)
        w.WriteStartElement("Users", SOAP_NS)
        Dim intID As Integer = 0
        For Each user As XmlElement In Store.Doc.DocumentElement.SelectNodes("User")
            intID += 1
            w.WriteStartElement("User", SOAP_NS)
            w.WriteAttributeString("ID", intID)
            w.WriteAttributeString("Name", user.GetAttribute("Name"))
            w.WriteAttributeString("LoginName", user.GetAttribute("LoginName"))
            w.WriteAttributeString("Email", user.GetAttribute("Email"))
            w.WriteEndElement()
        Next
        w.WriteEndElement()
        w.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Checks the user and password against the data file. On success the answer sets the session
    ''' cookie that every other service then accepts.
    ''' </summary>
    Private Sub Login(ByVal x As cExchange, ByVal op As XmlElement, ByVal w As XmlWriter)
        Dim strToken As String = Store.Login(Param(op, "username"), Param(op, "password"))
        If strToken = "" Then
            w.WriteElementString("ErrorCode", SOAP_NS, "PasswordNotMatch")
        Else
            x.ResponseHeaders.Add("Set-Cookie: " & COOKIE_NAME & "=" & strToken & "; path=/")
            w.WriteElementString("CookieName", SOAP_NS, COOKIE_NAME)
            w.WriteElementString("ErrorCode", SOAP_NS, "NoError")
            w.WriteElementString("TimeoutSeconds", SOAP_NS, "1800")
        End If
    End Sub

End Module
