' Builds a SOAP header carrying a username, password and tracer value for outgoing client calls.
' Callers set the three write-only properties first; the SOAP toolkit then calls WillWriteHeaders
' and WriteHeaders while serializing a request. Incoming headers are not processed.
Imports MSSOAPLib30
Imports MSXML2
Friend Class clientheaderhandler
    Implements IHeaderHandler

    Private m_uid As String
    Private m_pwd As String
    Private m_tracer As String

    WriteOnly Property Username() As String
        Set(ByVal Value As String)
            m_uid = Value
        End Set
    End Property

    WriteOnly Property Password() As String
        Set(ByVal Value As String)
            m_pwd = Value
        End Set
    End Property

    WriteOnly Property Tracer() As String
        Set(ByVal Value As String)
            m_tracer = Value
        End Set
    End Property

    Private Function ReadHeader(ByVal par_reader As SoapReader30, _
                    ByVal par_HeaderNode As MSXML2.IXMLDOMNode, _
                    ByVal par_object As Object) As Boolean _
            Implements MSSOAPLib30.IHeaderHandler.ReadHeader
        ' False is returned for every incoming header, whatever its content, so none is read.
        Return False
    End Function

    Private Function WillWriteHeaders() As Boolean _
            Implements MSSOAPLib30.IHeaderHandler.WillWriteHeaders
        ' True tells the serializer to call WriteHeaders for each outgoing message.
        Return True
    End Function

    Private Sub WriteHeaders(ByVal par_serializer As SoapSerializer30, _
                     ByVal par_object As Object) _
            Implements MSSOAPLib30.IHeaderHandler.WriteHeaders

        ' Each value is escaped, so "a&b" becomes "a&amp;b" and cannot break the markup; an unset
        ' value is Nothing and yields an empty element.
        Dim object_string As Object = "" & _
        "<Header xmlns='http://www.xignite.com/services/' > " & _
        "<Username>" & System.Security.SecurityElement.Escape(m_uid) & "</Username>" & _
        "<Password>" & System.Security.SecurityElement.Escape(m_pwd) & "</Password>" & _
        "<Tracer>" & System.Security.SecurityElement.Escape(m_tracer) & "</Tracer>" & _
        "</Header>"

        ' The finished XML string is written unchanged into the request header.
        par_serializer.WriteXml(CStr(object_string))

    End Sub

End Class
