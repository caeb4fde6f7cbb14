' Stand-in for the COM library MSXML2 (msxml3: DOMDocument and its nodes) over System.Xml; members as the program calls them.

Namespace MSXML2

    ''' <summary>A node; paths in selectSingleNode/selectNodes match qualified names ("cfdi:Emisor/@Rfc") as MSXML's default selection language does.</summary>
    Public Class IXMLDOMNode
        Friend N As System.Xml.XmlNode

        Friend Shared Function Envolver(nodo As System.Xml.XmlNode) As IXMLDOMNode
            If nodo Is Nothing Then Return Nothing
            If TypeOf nodo Is System.Xml.XmlDocument Then Return New DOMDocument(DirectCast(nodo, System.Xml.XmlDocument))
            If TypeOf nodo Is System.Xml.XmlElement Then Return New IXMLDOMElement With {.N = nodo}
            If nodo.NodeType = System.Xml.XmlNodeType.ProcessingInstruction OrElse nodo.NodeType = System.Xml.XmlNodeType.XmlDeclaration Then Return New IXMLDOMProcessingInstruction With {.N = nodo}
            Return New IXMLDOMNode With {.N = nodo}
        End Function

        Friend ReadOnly Property Documento As System.Xml.XmlDocument
            Get
                Return If(TypeOf N Is System.Xml.XmlDocument, DirectCast(N, System.Xml.XmlDocument), N.OwnerDocument)
            End Get
        End Property

        Public Property text As String
            Get
                Return N.InnerText
            End Get
            Set(value As String)
                N.InnerText = value
            End Set
        End Property

        Public ReadOnly Property xml As String
            Get
                Return N.OuterXml
            End Get
        End Property

        Public ReadOnly Property nodeName As String
            Get
                Return N.Name
            End Get
        End Property

        ''' <summary>
        ''' A snapshot of the children at this moment: nodes added or removed later do not show in
        ''' it. In MSXML, childNodes is a live list.
        ''' </summary>
        Public ReadOnly Property childNodes As IXMLDOMNodeList
            Get
                Return New IXMLDOMNodeList(N.ChildNodes.Cast(Of System.Xml.XmlNode)())
            End Get
        End Property

        ''' <summary>
        ''' dataType lives only on this wrapper object and nothing of it is written to the XML.
        ''' Another wrapper for the same node, such as one from a later selectSingleNode, starts
        ''' with it empty. MSXML records the type on the node itself as a dt:dt attribute.
        ''' </summary>
        Public Property dataType As String

        ''' <summary>With dataType "bin.base64" the bytes are kept as base64 text.</summary>
        Public Property nodeTypedValue As Object
            Get
                If dataType = "bin.base64" Then Return Convert.FromBase64String(N.InnerText)
                Return N.InnerText
            End Get
            Set(value As Object)
                If dataType = "bin.base64" AndAlso TypeOf value Is Byte() Then N.InnerText = Convert.ToBase64String(DirectCast(value, Byte())) Else N.InnerText = CStr(value)
            End Set
        End Property

        Public Function appendChild(hijo As IXMLDOMNode) As IXMLDOMNode
            N.AppendChild(hijo.N)
            Return hijo
        End Function

        Public Function insertBefore(nuevo As IXMLDOMNode, Optional referencia As Object = Nothing) As IXMLDOMNode
            Dim ref As IXMLDOMNode = TryCast(referencia, IXMLDOMNode)
            If ref Is Nothing Then N.AppendChild(nuevo.N) Else N.InsertBefore(nuevo.N, ref.N)
            Return nuevo
        End Function

        Public Function selectSingleNode(ruta As String) As IXMLDOMNode
            Return Envolver(Buscar(ruta).FirstOrDefault())
        End Function

        Public Function selectNodes(ruta As String) As IXMLDOMNodeList
            Return New IXMLDOMNodeList(Buscar(ruta))
        End Function

        Public Function getElementsByTagName(nombre As String) As IXMLDOMNodeList
            Dim lista As New List(Of System.Xml.XmlNode)
            Dim raiz As System.Xml.XmlNode = If(TypeOf N Is System.Xml.XmlDocument, DirectCast(N, System.Xml.XmlDocument).DocumentElement, N)
            If raiz Is Nothing Then Return New IXMLDOMNodeList(lista)
            If TypeOf N Is System.Xml.XmlDocument AndAlso (nombre = "*" OrElse raiz.Name = nombre) Then lista.Add(raiz)
            For Each nodo As System.Xml.XmlNode In raiz.SelectNodes(".//*")
                If nombre = "*" OrElse nodo.Name = nombre Then lista.Add(nodo)
            Next
            Return New IXMLDOMNodeList(lista)
        End Function

        ' Steps separated by "/", a leading "/" starts at the document, "@name" ends at an attribute, "*" is any element.
        Private Function Buscar(ruta As String) As List(Of System.Xml.XmlNode)
            ' Predicates, functions, axes and "//" are not supported here. A "//" inside a path
            ' becomes an empty step that matches nothing, and names compare as written. MSXML
            ' evaluates full query expressions.
            Dim actual As New List(Of System.Xml.XmlNode) From {If(ruta.StartsWith("/"), Documento, N)}
            For Each paso As String In ruta.Trim("/"c).Split("/"c)
                Dim siguiente As New List(Of System.Xml.XmlNode)
                For Each nodo As System.Xml.XmlNode In actual
                    If paso = "." Then
                        siguiente.Add(nodo)
                    ElseIf paso.StartsWith("@") Then
                        If nodo.Attributes IsNot Nothing AndAlso nodo.Attributes(paso.Substring(1)) IsNot Nothing Then siguiente.Add(nodo.Attributes(paso.Substring(1)))
                    Else
                        For Each hijo As System.Xml.XmlNode In nodo.ChildNodes
                            If hijo.NodeType = System.Xml.XmlNodeType.Element AndAlso (paso = "*" OrElse hijo.Name = paso) Then siguiente.Add(hijo)
                        Next
                    End If
                Next
                actual = siguiente
            Next
            Return actual
        End Function
    End Class

    Public Class IXMLDOMElement
        Inherits IXMLDOMNode

        ''' <summary>A prefixed name takes the namespace its prefix has in scope (or on the document's root), as MSXML writes it.</summary>
        Public Sub setAttribute(nombre As String, valor As Object)
            Dim e As System.Xml.XmlElement = DirectCast(N, System.Xml.XmlElement)
            Dim existente As System.Xml.XmlAttribute = e.GetAttributeNode(nombre)
            If existente IsNot Nothing Then
                existente.Value = CStr(valor)
                Return
            End If
            Dim dosPuntos As Integer = nombre.IndexOf(":"c)
            If dosPuntos > 0 AndAlso Not nombre.StartsWith("xmlns:") Then
                Dim espacio As String = DOMDocument.EspacioDe(e, nombre.Substring(0, dosPuntos))
                If espacio <> "" Then
                    e.SetAttribute(nombre.Substring(dosPuntos + 1), espacio, CStr(valor))
                    e.GetAttributeNode(nombre.Substring(dosPuntos + 1), espacio).Prefix = nombre.Substring(0, dosPuntos)
                    Return
                End If
            End If
            e.SetAttribute(nombre, CStr(valor))
            If nombre.StartsWith("xmlns:") AndAlso e.Prefix = nombre.Substring(6) AndAlso e.NamespaceURI <> CStr(valor) Then Rehacer(CStr(valor))
        End Sub

        Public Function getAttribute(nombre As String) As Object
            Dim a As System.Xml.XmlAttribute = DirectCast(N, System.Xml.XmlElement).GetAttributeNode(nombre)
            If a Is Nothing Then Return Nothing
            Return a.Value
        End Function

        ' An element made with a prefix not yet declared gets its namespace when its own xmlns:prefix is set.
        Private Sub Rehacer(espacio As String)
            Dim viejo As System.Xml.XmlElement = DirectCast(N, System.Xml.XmlElement)
            Dim nuevo As System.Xml.XmlElement = viejo.OwnerDocument.CreateElement(viejo.Prefix, viejo.LocalName, espacio)
            For Each a As System.Xml.XmlAttribute In viejo.Attributes.Cast(Of System.Xml.XmlAttribute)().ToList()
                nuevo.Attributes.Append(DirectCast(viejo.Attributes.Remove(a), System.Xml.XmlAttribute))
            Next
            While viejo.HasChildNodes
                nuevo.AppendChild(viejo.FirstChild)
            End While
            If viejo.ParentNode IsNot Nothing Then viejo.ParentNode.ReplaceChild(nuevo, viejo)
            N = nuevo
        End Sub
    End Class

    Public Class IXMLDOMProcessingInstruction
        Inherits IXMLDOMNode
    End Class

    Public Class IXMLDOMNodeList
        Implements IEnumerable
        Private ReadOnly nodos As List(Of IXMLDOMNode)

        Friend Sub New(lista As IEnumerable(Of System.Xml.XmlNode))
            nodos = lista.Select(Function(x) IXMLDOMNode.Envolver(x)).ToList()
        End Sub

        Public ReadOnly Property length As Integer
            Get
                Return nodos.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(indice As Integer) As IXMLDOMNode
            Get
                If indice < 0 OrElse indice >= nodos.Count Then Return Nothing
                Return nodos(indice)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return nodos.GetEnumerator()
        End Function
    End Class

    Public Class DOMDocument
        Inherits IXMLDOMNode
        ''' <summary>
        ''' async, resolveExternals and validateOnParse are only stored. load and loadXML always
        ''' parse completely before returning and never validate. MSXML with async True (its
        ''' default) may return from load before the document is ready, and with validateOnParse
        ''' True it validates against a DTD or schema.
        ''' </summary>
        Public async As Boolean = True
        Public resolveExternals As Boolean
        Public validateOnParse As Boolean = True
        Public preserveWhiteSpace As Boolean

        Public Sub New()
            N = New System.Xml.XmlDocument()
        End Sub

        Friend Sub New(doc As System.Xml.XmlDocument)
            N = doc
        End Sub

        Private ReadOnly Property Doc As System.Xml.XmlDocument
            Get
                Return DirectCast(N, System.Xml.XmlDocument)
            End Get
        End Property

        Friend Shared Function EspacioDe(e As System.Xml.XmlNode, prefijo As String) As String
            Dim espacio As String = If(e Is Nothing, "", e.GetNamespaceOfPrefix(prefijo))
            Dim doc As System.Xml.XmlDocument = If(TypeOf e Is System.Xml.XmlDocument, DirectCast(e, System.Xml.XmlDocument), e?.OwnerDocument)
            If espacio = "" AndAlso doc IsNot Nothing AndAlso doc.DocumentElement IsNot Nothing Then espacio = doc.DocumentElement.GetNamespaceOfPrefix(prefijo)
            Return espacio
        End Function

        Public ReadOnly Property documentElement As IXMLDOMElement
            Get
                Return DirectCast(Envolver(Doc.DocumentElement), IXMLDOMElement)
            End Get
        End Property

        ''' <summary>False (and an empty document) when the file is missing or not XML.</summary>
        Public Function load(origen As Object) As Boolean
            Try
                N = New System.Xml.XmlDocument With {.PreserveWhitespace = preserveWhiteSpace}
                Doc.Load(Ruta(CStr(origen)))
                Return True
            Catch ex As Exception
                N = New System.Xml.XmlDocument()
                Return False
            End Try
        End Function

        Public Function loadXML(texto As String) As Boolean
            Try
                N = New System.Xml.XmlDocument With {.PreserveWhitespace = preserveWhiteSpace}
                Doc.LoadXml(texto)
                Return True
            Catch ex As Exception
                N = New System.Xml.XmlDocument()
                Return False
            End Try
        End Function

        ''' <summary>Written in the declaration's encoding (UTF-8 as the program asks), without a byte order mark.</summary>
        Public Sub save(destino As Object)
            Using w As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(Ruta(CStr(destino)), New System.Xml.XmlWriterSettings With {.Encoding = New System.Text.UTF8Encoding(False)})
                Doc.Save(w)
            End Using
        End Sub

        Public Function createElement(nombre As String) As IXMLDOMElement
            Dim dosPuntos As Integer = nombre.IndexOf(":"c)
            If dosPuntos > 0 Then
                Dim espacio As String = EspacioDe(Doc, nombre.Substring(0, dosPuntos))
                Return DirectCast(Envolver(Doc.CreateElement(nombre.Substring(0, dosPuntos), nombre.Substring(dosPuntos + 1), If(espacio = "", "urn:sin-declarar:" & nombre.Substring(0, dosPuntos), espacio))), IXMLDOMElement)
            End If
            Return DirectCast(Envolver(Doc.CreateElement(nombre)), IXMLDOMElement)
        End Function

        Public Function createNode(tipo As Object, nombre As String, espacio As String) As IXMLDOMNode
            Return Envolver(Doc.CreateNode(CType(CInt(tipo), System.Xml.XmlNodeType), nombre, espacio))
        End Function

        Public Function createProcessingInstruction(destino As String, datos As String) As IXMLDOMProcessingInstruction
            If destino = "xml" Then
                Dim lector As System.Xml.XmlDocument = New System.Xml.XmlDocument()
                lector.LoadXml("<?xml " & datos & "?><r/>")
                Dim d As System.Xml.XmlDeclaration = DirectCast(lector.FirstChild, System.Xml.XmlDeclaration)
                Return DirectCast(Envolver(Doc.CreateXmlDeclaration(d.Version, d.Encoding, If(d.Standalone = "", Nothing, d.Standalone))), IXMLDOMProcessingInstruction)
            End If
            Return DirectCast(Envolver(Doc.CreateProcessingInstruction(destino, datos)), IXMLDOMProcessingInstruction)
        End Function

        ' Windows paths as the program builds them ("C:\x" & "\file.xml"): backslashes are folder separators.
        Private Shared Function Ruta(r As String) As String
            Return If(IO.Path.DirectorySeparatorChar = "/"c, r.Replace("\"c, "/"c), r)
        End Function
    End Class

End Namespace
