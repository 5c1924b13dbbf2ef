' Stand-in for MSXML2 (the Microsoft XML COM library, not to be had here): the DOM node and node
' list members that soapcalls.vb and ClientHeaderHandler.vb use, over System.Xml.
Imports System.Xml

Namespace MSXML2

    Public Class IXMLDOMNode
        Friend ReadOnly node As XmlNode

        Friend Sub New(ByVal n As XmlNode)
            node = n
        End Sub

        ''' <summary>The name without its prefix.</summary>
        Public ReadOnly Property baseName() As String
            Get
                Return node.LocalName
            End Get
        End Property

        ''' <summary>The text of the node and of all its descendants, joined.</summary>
        Public ReadOnly Property text() As String
            Get
                Return node.InnerText
            End Get
        End Property

        Public ReadOnly Property childNodes() As IXMLDOMNodeList
            Get
                Return New IXMLDOMNodeList(node.ChildNodes)
            End Get
        End Property
    End Class

    Public Class IXMLDOMNodeList
        Private ReadOnly nodes As XmlNodeList

        Friend Sub New(ByVal l As XmlNodeList)
            nodes = l
        End Sub

        Default Public ReadOnly Property item(ByVal index As Integer) As IXMLDOMNode
            Get
                ' Past the end there is no node, as in MSXML.
                If index < 0 Or index >= nodes.Count Then Return Nothing
                Return New IXMLDOMNode(nodes(index))
            End Get
        End Property

        Public ReadOnly Property length() As Integer
            Get
                Return nodes.Count
            End Get
        End Property
    End Class

End Namespace
