' Stand-in for MSSOAPLib30 (the Microsoft SOAP Toolkit 3.0 COM library, not to be had here): the WSDL
' reader with its service, port, operation and part enumerators, the SOAP client, the HTTP connector,
' serializer and reader, and the header handler interface, as soapcalls.vb and ClientHeaderHandler.vb
' use them. A real WSDL document is read and real SOAP 1.1 messages go over HTTP, with System.Xml and
' System.Net underneath.
Imports System.Dynamic
Imports System.IO
Imports System.Net
Imports System.Xml

Namespace MSSOAPLib30

    Public Interface IHeaderHandler
        Function ReadHeader(ByVal par_reader As SoapReader30, ByVal par_HeaderNode As MSXML2.IXMLDOMNode, ByVal par_object As Object) As Boolean
        Function WillWriteHeaders() As Boolean
        Sub WriteHeaders(ByVal par_serializer As SoapSerializer30, ByVal par_object As Object)
    End Interface

    ''' <summary>Reads a WSDL document; GetSoapServices hands out the services it declares.</summary>
    Public Class WSDLReader30
        Friend wsdl As XmlDocument
        Friend nsm As XmlNamespaceManager

        ''' <summary>
        ''' The WSML file argument is ignored in this stub, so no custom type mappings are read,
        ''' whereas the toolkit's reader loads the WSML file alongside the WSDL when one is given.
        ''' </summary>
        Public Sub Load(ByVal par_WSDLFile As String, ByVal par_WSMLFile As String)
            Dim d As New XmlDocument()
            d.Load(par_WSDLFile)
            nsm = New XmlNamespaceManager(d.NameTable)
            nsm.AddNamespace("w", "http://schemas.xmlsoap.org/wsdl/")
            nsm.AddNamespace("s", "http://schemas.xmlsoap.org/wsdl/soap/")
            nsm.AddNamespace("x", "http://www.w3.org/2001/XMLSchema")
            wsdl = d
        End Sub

        ''' <summary>The options change nothing here: Load has read the whole document.</summary>
        Public Sub SetProperty(ByVal par_PropertyName As String, ByVal par_PropValue As Object)
        End Sub

        Public Sub GetSoapServices(ByRef par_EnumServices As EnumWSDLService)
            par_EnumServices = New EnumWSDLService()
            For Each e As XmlElement In wsdl.SelectNodes("/w:definitions/w:service", nsm)
                par_EnumServices.items.Add(New WSDLService With {.rd = Me, .el = e})
            Next
        End Sub

        ''' <summary>The top-level WSDL element of this kind named by a qualified name.</summary>
        Friend Function named(ByVal kind As String, ByVal qname As String) As XmlElement
            Return wsdl.SelectSingleNode("/w:definitions/w:" & kind & "[@name='" & localname(qname) & "']", nsm)
        End Function

        Friend Shared Function localname(ByVal qname As String) As String
            Return Mid(qname, InStr(qname, ":") + 1)
        End Function
    End Class

    Public Class WSDLItem
        Friend rd As WSDLReader30
        Friend el As XmlElement

        Public ReadOnly Property Name() As String
            Get
                Return el.GetAttribute("name")
            End Get
        End Property

        Public Overridable ReadOnly Property Documentation() As String
            Get
                Dim d As XmlNode = el.SelectSingleNode("w:documentation", rd.nsm)
                If d Is Nothing Then Return ""
                Return d.InnerText
            End Get
        End Property
    End Class

    ''' <summary>Hands out one item per Next; Find looks an item up by name (Nothing when absent).</summary>
    Public Class WSDLEnum(Of T As WSDLItem)
        Friend ReadOnly items As New List(Of T)
        Private pos As Integer

        ''' <summary>
        ''' Fetches at most one item whatever celt asks for, unlike a COM enumerator's Next, which
        ''' fills up to celt items, so callers must loop until par_Fetched comes back 0.
        ''' </summary>
        Public Sub [Next](ByVal celt As Integer, ByRef par_item As T, ByRef par_Fetched As Integer)
            par_Fetched = 0
            If pos < items.Count Then
                par_item = items(pos)
                pos = pos + 1
                par_Fetched = 1
            End If
        End Sub

        Public Sub Find(ByVal par_Name As String, ByRef par_item As T)
            par_item = items.Find(Function(i As T) String.Compare(i.Name, par_Name, True) = 0)
        End Sub

        ''' <summary>The item named, or the first one when no name is given.</summary>
        Friend Function pick(ByVal par_Name As String) As T
            If par_Name = "" And items.Count > 0 Then Return items(0)
            Dim it As T = Nothing
            Find(par_Name, it)
            Return it
        End Function
    End Class

    Public Class EnumWSDLService
        Inherits WSDLEnum(Of WSDLService)
    End Class

    Public Class EnumWSDLPorts
        Inherits WSDLEnum(Of WSDLPort)
    End Class

    Public Class EnumWSDLOperations
        Inherits WSDLEnum(Of WSDLOperation)
    End Class

    Public Class EnumSoapMappers
        Inherits WSDLEnum(Of SoapMapper)
    End Class

    Public Class WSDLService
        Inherits WSDLItem

        ''' <summary>The SOAP 1.1 ports of the service, the only ones the toolkit speaks.</summary>
        Public Sub GetSoapPorts(ByRef par_EnumPorts As EnumWSDLPorts)
            par_EnumPorts = New EnumWSDLPorts()
            For Each e As XmlElement In el.SelectNodes("w:port[s:address]", rd.nsm)
                par_EnumPorts.items.Add(New WSDLPort With {.rd = rd, .el = e})
            Next
        End Sub
    End Class

    Public Class WSDLPort
        Inherits WSDLItem

        Friend ReadOnly Property Address() As String
            Get
                Return CType(el.SelectSingleNode("s:address", rd.nsm), XmlElement).GetAttribute("location")
            End Get
        End Property

        ''' <summary>The operations of the port's binding.</summary>
        Public Sub GetSoapOperations(ByRef par_EnumOperations As EnumWSDLOperations)
            par_EnumOperations = New EnumWSDLOperations()
            For Each e As XmlElement In rd.named("binding", el.GetAttribute("binding")).SelectNodes("w:operation", rd.nsm)
                par_EnumOperations.items.Add(New WSDLOperation With {.rd = rd, .el = e})
            Next
        End Sub
    End Class

    ''' <summary>An operation of a binding; its documentation and messages are on the port type.</summary>
    Public Class WSDLOperation
        Inherits WSDLItem

        Private Function abstract() As XmlElement
            Dim pt As XmlElement = rd.named("portType", CType(el.ParentNode, XmlElement).GetAttribute("type"))
            Return pt.SelectSingleNode("w:operation[@name='" & Name & "']", rd.nsm)
        End Function

        Public Overrides ReadOnly Property Documentation() As String
            Get
                Return New WSDLItem With {.rd = rd, .el = abstract()}.Documentation
            End Get
        End Property

        Public ReadOnly Property SoapAction() As String
            Get
                Dim so As XmlElement = el.SelectSingleNode("s:operation", rd.nsm)
                If so Is Nothing Then Return ""
                Return so.GetAttribute("soapAction")
            End Get
        End Property

        ''' <summary>The namespace of the request element (document style) or of the operation.</summary>
        Friend ReadOnly Property RequestNamespace() As String
            Get
                Dim part As XmlElement = message("w:input").SelectSingleNode("w:part", rd.nsm)
                If part IsNot Nothing AndAlso part.HasAttribute("element") Then
                    Dim qn As String = part.GetAttribute("element")
                    Return part.GetNamespaceOfPrefix(Left(qn, InStr(qn, ":") - 1))
                End If
                Return rd.wsdl.DocumentElement.GetAttribute("targetNamespace")
            End Get
        End Property

        Private Function message(ByVal io As String) As XmlElement
            Dim m As XmlElement = abstract().SelectSingleNode(io, rd.nsm)
            Return rd.named("message", m.GetAttribute("message"))
        End Function

        ''' <summary>
        ''' The input parts in order (ParameterOrder 0, 1 ...) then the result (ParameterOrder -1). A
        ''' part given as an element stands for the elements of its sequence (document style).
        ''' </summary>
        Public Sub GetOperationParts(ByRef par_EnumMappers As EnumSoapMappers)
            par_EnumMappers = New EnumSoapMappers()
            Dim order As Integer = 0
            For Each io As String In New String() {"w:input", "w:output"}
                For Each part As XmlElement In message(io).SelectNodes("w:part", rd.nsm)
                    Dim fields As New List(Of XmlElement)
                    If part.HasAttribute("element") Then
                        Dim wrapper As XmlElement = rd.wsdl.SelectSingleNode("/w:definitions/w:types/x:schema/x:element[@name='" & WSDLReader30.localname(part.GetAttribute("element")) & "']", rd.nsm)
                        For Each f As XmlElement In wrapper.SelectNodes("x:complexType/x:sequence/x:element", rd.nsm)
                            fields.Add(f)
                        Next
                    Else
                        fields.Add(part)
                    End If
                    For Each f As XmlElement In fields
                        Dim m As New SoapMapper With {.rd = rd, .el = f, .ParameterOrder = order}
                        If io = "w:output" Then
                            m.ParameterOrder = -1
                            par_EnumMappers.items.Add(m)
                            Exit Sub
                        End If
                        par_EnumMappers.items.Add(m)
                        order = order + 1
                    Next
                Next
            Next
        End Sub
    End Class

    Public Class SoapMapper
        Inherits WSDLItem
        Public ParameterOrder As Integer

        Public ReadOnly Property ElementName() As String
            Get
                Return Name
            End Get
        End Property

        Public ReadOnly Property ElementType() As String
            Get
                Return WSDLReader30.localname(el.GetAttribute("type"))
            End Get
        End Property

        Public ReadOnly Property XmlNamespace() As String
            Get
                Dim schema As XmlElement = el.SelectSingleNode("ancestor::x:schema", rd.nsm)
                If schema Is Nothing Then Return rd.wsdl.DocumentElement.GetAttribute("targetNamespace")
                Return schema.GetAttribute("targetNamespace")
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Sends one message by HTTP POST: the serializer writes it into InputStream, EndMessage posts it
    ''' to the EndPointURL property with the SoapAction property, and the answer is in OutputStream.
    ''' </summary>
    Public Class HttpConnector30
        Private ReadOnly props As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private request As MemoryStream
        Private answer As MemoryStream

        Public Property [Property](ByVal par_PropertyName As String) As Object
            Get
                Dim v As Object = Nothing
                props.TryGetValue(par_PropertyName, v)
                Return v
            End Get
            Set(ByVal value As Object)
                props(par_PropertyName) = value
            End Set
        End Property

        ''' <summary>Nothing to open beforehand: the address is reached when the message is sent.</summary>
        Public Sub Connect()
        End Sub

        Public Sub BeginMessage()
            request = New MemoryStream()
        End Sub

        Public Sub EndMessage()
            Dim rq As HttpWebRequest = CType(WebRequest.Create(CStr([Property]("EndPointURL"))), HttpWebRequest)
            rq.Method = "POST"
            rq.ContentType = "text/xml; charset=utf-8"
            rq.Headers.Add("SOAPAction", """" & CStr([Property]("SoapAction")) & """")
            Dim body() As Byte = request.ToArray()
            Using s As Stream = rq.GetRequestStream()
                s.Write(body, 0, body.Length)
            End Using
            Dim rs As WebResponse
            Try
                rs = rq.GetResponse()
            Catch ex As WebException When ex.Response IsNot Nothing
                ' A SOAP fault comes back with status 500: its envelope is the answer.
                rs = ex.Response
            End Try
            answer = New MemoryStream()
            Using s As Stream = rs.GetResponseStream()
                s.CopyTo(answer)
            End Using
            rs.Close()
            answer.Position = 0
        End Sub

        Public ReadOnly Property InputStream() As Object
            Get
                Return request
            End Get
        End Property

        Public ReadOnly Property OutputStream() As Object
            Get
                Return answer
            End Get
        End Property
    End Class

    ''' <summary>Writes a SOAP 1.1 envelope into the stream given to Init.</summary>
    Public Class SoapSerializer30
        Private Const ENV_NS As String = "http://schemas.xmlsoap.org/soap/envelope/"
        Private w As XmlWriter
        Private envprefix As String

        Public Sub Init(ByVal par_output As Object)
            w = XmlWriter.Create(CType(par_output, Stream), New XmlWriterSettings With {.Encoding = New System.Text.UTF8Encoding(False)})
        End Sub

        ''' <summary>
        ''' The encoding-style and encoding arguments are ignored in this stub: no encodingStyle
        ''' attribute is written, and Init has already fixed the output to UTF-8 without a
        ''' byte-order mark, whereas the toolkit's serializer honors both arguments.
        ''' </summary>
        Public Sub StartEnvelope(Optional ByVal par_Prefix As String = "SOAP", Optional ByVal par_enc_style_uri As String = "", Optional ByVal par_encoding As String = "UTF-8")
            envprefix = par_Prefix
            w.WriteStartElement(envprefix, "Envelope", ENV_NS)
        End Sub

        Public Sub StartHeader(Optional ByVal par_enc_style_uri As String = "")
            w.WriteStartElement(envprefix, "Header", ENV_NS)
        End Sub

        Public Sub StartBody(Optional ByVal par_enc_style_uri As String = "")
            w.WriteStartElement(envprefix, "Body", ENV_NS)
        End Sub

        Public Sub StartElement(ByVal par_ElementName As String, Optional ByVal par_NS_URI As String = "", Optional ByVal par_enc_style_uri As String = "", Optional ByVal par_Prefix As String = "")
            If par_NS_URI = "" Then w.WriteStartElement(par_ElementName) Else w.WriteStartElement(par_Prefix, par_ElementName, par_NS_URI)
        End Sub

        Public Sub WriteString(ByVal par_string As String)
            w.WriteString(par_string)
        End Sub

        ''' <summary>Writes the XML text as it is, as ClientHeaderHandler does for its header.</summary>
        Public Sub WriteXml(ByVal par_XML As String)
            w.WriteRaw(par_XML)
        End Sub

        Public Sub EndElement()
            w.WriteEndElement()
        End Sub

        Public Sub EndHeader()
            w.WriteEndElement()
        End Sub

        Public Sub EndBody()
            w.WriteEndElement()
        End Sub

        Public Sub EndEnvelope()
            w.WriteEndElement()
            w.Flush()
        End Sub
    End Class

    ''' <summary>Reads an answer envelope: its fault, or the result element of its body.</summary>
    Public Class SoapReader30
        Private doc As XmlDocument
        Private nsm As XmlNamespaceManager

        ''' <summary>
        ''' Always gives True and ignores par_soapAction; a malformed answer throws from
        ''' XmlDocument.Load instead of making Load return False as the toolkit's reader does.
        ''' </summary>
        Public Function Load(ByVal par_source As Object, Optional ByVal par_soapAction As String = "") As Boolean
            doc = New XmlDocument()
            doc.Load(CType(par_source, Stream))
            nsm = New XmlNamespaceManager(doc.NameTable)
            nsm.AddNamespace("e", "http://schemas.xmlsoap.org/soap/envelope/")
            Return True
        End Function

        Private Function part(ByVal xpath As String) As MSXML2.IXMLDOMNode
            Dim n As XmlNode = doc.SelectSingleNode("/e:Envelope/" & xpath, nsm)
            If n Is Nothing Then Return Nothing
            Return New MSXML2.IXMLDOMNode(n)
        End Function

        Public ReadOnly Property Fault() As MSXML2.IXMLDOMNode
            Get
                Return part("e:Body/e:Fault")
            End Get
        End Property

        Public ReadOnly Property FaultString() As MSXML2.IXMLDOMNode
            Get
                Return part("e:Body/e:Fault/faultstring")
            End Get
        End Property

        ''' <summary>The first element inside the response element of the body.</summary>
        Public ReadOnly Property RpcResult() As MSXML2.IXMLDOMNode
            Get
                Return part("e:Body/*[1]/*[1]")
            End Get
        End Property

        Friend ReadOnly Property Headers() As MSXML2.IXMLDOMNodeList
            Get
                Return New MSXML2.IXMLDOMNodeList(doc.SelectNodes("/e:Envelope/e:Header/*", nsm))
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The high-level client: MSSoapInit reads the service description, and then each operation of
    ''' the port is called by name as a method of the client (late bound). A structure comes back as
    ''' the list of its elements, a single value as its text; a fault is raised as an error.
    ''' </summary>
    Public Class SoapClient30
        Inherits DynamicObject
        Private port As WSDLPort

        Public Property HeaderHandler() As Object

        Public Sub MSSoapInit(ByVal par_WSDLFile As String, Optional ByVal par_ServiceName As String = "", Optional ByVal par_Port As String = "", Optional ByVal par_WSMLFile As String = "")
            Dim rd As New WSDLReader30()
            Dim services As EnumWSDLService = Nothing
            Dim ports As EnumWSDLPorts = Nothing
            rd.Load(par_WSDLFile, par_WSMLFile)
            rd.GetSoapServices(services)
            services.pick(par_ServiceName).GetSoapPorts(ports)
            port = ports.pick(par_Port)
        End Sub

        Public Overrides Function TryInvokeMember(ByVal binder As InvokeMemberBinder, ByVal args() As Object, ByRef result As Object) As Boolean
            Dim ops As EnumWSDLOperations = Nothing
            Dim parts As EnumSoapMappers = Nothing
            port.GetSoapOperations(ops)
            Dim op As WSDLOperation = ops.pick(binder.Name)
            If op Is Nothing Then Return False
            op.GetOperationParts(parts)
            Dim con As New HttpConnector30()
            Dim ser As New SoapSerializer30()
            Dim rd As New SoapReader30()
            Dim hh As IHeaderHandler = TryCast(HeaderHandler, IHeaderHandler)
            con.Property("EndPointURL") = port.Address
            con.Property("SoapAction") = op.SoapAction
            con.BeginMessage()
            ser.Init(con.InputStream)
            ser.StartEnvelope()
            If hh IsNot Nothing AndAlso hh.WillWriteHeaders() Then
                ser.StartHeader()
                hh.WriteHeaders(ser, Nothing)
                ser.EndHeader()
            End If
            ser.StartBody()
            ser.StartElement(op.Name, op.RequestNamespace)
            For Each m As SoapMapper In parts.items
                If m.ParameterOrder >= 0 And m.ParameterOrder < args.Length Then
                    ser.StartElement(m.ElementName, m.XmlNamespace)
                    ser.WriteString(CStr(args(m.ParameterOrder)))
                    ser.EndElement()
                End If
            Next
            ser.EndElement()
            ser.EndBody()
            ser.EndEnvelope()
            con.EndMessage()
            rd.Load(con.OutputStream)
            If hh IsNot Nothing Then
                For i As Integer = 0 To rd.Headers.length - 1
                    hh.ReadHeader(rd, rd.Headers(i), Nothing)
                Next
            End If
            If rd.Fault IsNot Nothing Then Throw New Exception(rd.FaultString.text)
            Dim r As MSXML2.IXMLDOMNode = rd.RpcResult
            If r Is Nothing Then
                result = Nothing
            ElseIf r.node.SelectSingleNode("*") IsNot Nothing Then
                result = r.childNodes
            Else
                result = r.text
            End If
            Return True
        End Function
    End Class

End Namespace
