Imports System.Xml

''' <summary>
''' Class permettant de lire un fichier XML par lu sous forme de flux ou d'un parametre au constructeur
''' </summary>
''' <remarks></remarks>
Public Class XMLContentManager

    ''' <summary>
    ''' Without a resolver, loading does not fetch external DTDs or entities. The namespace manager
    ''' below shares this document's NameTable, and XPath lookups depend on the prefixes registered
    ''' in it.
    ''' </summary>
    Protected m_Dom As XmlDocument = New XmlDocument With {.XmlResolver = Nothing}
    'Namespace manager
    Protected m_Nsmgr As XmlNamespaceManager = New XmlNamespaceManager(m_Dom.NameTable)

    'Load de l'XmlDocument a partir d'un content 
    Public Sub Load(ByRef xmlContent As String)
        'charge le dom  a partir d'un contenu
        m_Dom.LoadXml(xmlContent)
    End Sub

    'Load de l'XmlDocument a partir d'un xmlTextreader
    Public Sub Load(ByRef xmlTextReader As XmlTextReader)
        'charge le document xml
        m_Dom.Load(xmlTextReader)
    End Sub

    'Save as
    Public Sub SaveAs(ByVal XmlFilePath As String)
        ' Saves the DOM as currently held, including every change made through the Set and Check
        ' methods.
        m_Dom.Save(XmlFilePath)
    End Sub

    ''' <summary>
    ''' Retourne la valeur du premier element trouve avec le TagName specifie
    ''' </summary>
    ''' <param name="dom">docuemnt XML</param>
    ''' <param name="p_TagName">Nom du tag a aller chercher</param>
    ''' <param name="p_index">Index de la valeur cherchee par defaut 0</param>
    ''' <returns>Node Value as a String</returns>
    ''' <remarks></remarks>
    Public Function GetNodeValue(ByRef dom As XmlDocument, ByVal p_TagName As String, Optional ByVal p_index As Integer = 0) As String
        ' A name without "/" is looked up with GetElementsByTagName, counting from 0. A name with
        ' "/" is run as XPath through the namespace manager. The result is the Value of the
        ' element's first child, which is the text for an element holding only text. The result is
        ' an empty string when nothing matches or the element has no child.
        Dim l_nodeList As XmlNodeList
        Dim l_nodeValue As String = ""
        Dim l_Node As XmlNode

        'teste si il y a des slashes
        If (Not p_TagName.Contains("/")) Then
            l_nodeList = dom.GetElementsByTagName(p_TagName)
            If (l_nodeList.Count > p_index) Then
                Dim l_tempNode = l_nodeList.Item(p_index)
                If (Not l_tempNode Is Nothing) Then
                    l_Node = l_nodeList.Item(p_index).FirstChild
                    If (Not l_Node Is Nothing) Then
                        l_nodeValue = l_Node.Value
                    End If
                End If
            End If
        Else
            'il y a des slashs donc c'est du xpath
            l_nodeList = dom.SelectNodes(p_TagName, m_Nsmgr)

            ' In the XPath branch p_index counts from 1, so the first match is requested with 1.
            If (l_nodeList.Count > p_index - 1) Then
                Dim l_tempNode = l_nodeList.Item(p_index - 1)
                If (Not l_tempNode Is Nothing) Then
                    l_Node = l_nodeList.Item(p_index - 1).FirstChild
                    If (Not l_Node Is Nothing) Then
                        l_nodeValue = l_Node.Value
                    End If
                End If
            End If
        End If
        Return l_nodeValue

    End Function

    ''' <summary>
    ''' Retourne la valeur du premier element trouve avec le TagName specifie
    ''' </summary>
    ''' <param name="p_TagName">Nom du tag a aller chercher</param>
    ''' <param name="p_index">Index de la valeur cherchee par defaut 0</param>
    ''' <returns>Node Value as a String</returns>
    ''' <remarks></remarks>
    Public Function GetNodeValue(ByVal p_TagName As String, Optional ByVal p_index As Integer = 0) As String
        Return GetNodeValue(m_Dom, p_TagName, p_index)
    End Function

    ''' <summary>
    ''' Met a jour la valeur du premier element trouve avec le TagName specifie
    ''' </summary>
    ''' <param name="p_TagName">Nom du tag a aller chercher</param>
    ''' <param name="p_Value">Value du tag</param>
    ''' <param name="p_index">Index de la valeur cherchee par defaut 0</param>
    ''' <remarks></remarks>
    Public Sub SetNodeValue(ByVal p_TagName As String, ByVal p_Value As String, Optional ByVal p_index As Integer = 0)
        ' Accepts tag names only, not XPath. If the index is past the last match, nothing happens.
        ' An empty element gets a new text node; otherwise the first child's value is overwritten.
        Dim l_nodeList As XmlNodeList
        Dim l_Node As XmlNode

        l_nodeList = m_Dom.GetElementsByTagName(p_TagName)
        If (l_nodeList.Count > p_index) Then
            Dim l_tempNode = l_nodeList.Item(p_index)
            If (Not l_tempNode Is Nothing) Then
                l_Node = l_nodeList.Item(p_index).FirstChild
                If (l_Node Is Nothing) Then
                    'creation du node
                    l_Node = l_tempNode.AppendChild(m_Dom.CreateTextNode(p_Value))
                Else
                    'sinon on met simplement a jour sa valeur
                    l_Node.Value = p_Value
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Checks that a subnode exists in a give parent node; creates the subnode is it does not exist
    ''' </summary>
    ''' <param name="p_ParentTagName">Parent Tag</param>
    ''' <param name="p_TagName">Tag to check</param>
    ''' <param name="p_index">Index of parent Node</param>
    ''' <remarks></remarks>
    Public Sub CheckSubNode(ByVal p_ParentTagName As String, ByVal p_TagName As String, Optional ByVal p_index As Integer = 0)
        Dim l_nodeList As XmlNodeList
        Dim l_Node As XmlNode

        ' The child check at the next step searches this parent only: a tag of the same name
        ' under another parent does not count.
        l_nodeList = m_Dom.GetElementsByTagName(p_ParentTagName)
        If (l_nodeList.Count > p_index) Then
            Dim l_ParentNode = l_nodeList.Item(p_index)
            If (Not l_ParentNode Is Nothing) Then
                'Chek if the TagName subnode exists
                Dim l_ChildList As XmlNodeList
                l_ChildList = CType(l_ParentNode, XmlElement).GetElementsByTagName(p_TagName)
                If l_ChildList.Count = 0 Then
                    'Create the node
                    l_Node = l_ParentNode.AppendChild(m_Dom.CreateElement(p_TagName))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Retourne la valeur de l'attribut de l'element passe en parametre
    ''' </summary>
    ''' <param name="dom">docuemnt XML</param>
    ''' <param name="p_TagName">Nom du tag a aller chercher</param>
    ''' <param name="p_AttributeName">Nom de l'attribut voulu</param>
    ''' <param name="p_index">Index de la valeur cherchee par defaut 0</param>
    ''' <returns>Attribute Value as a String</returns>
    ''' <remarks></remarks>
    Public Function GetNodeAttributeValue(ByRef dom As XmlDocument, ByVal p_TagName As String, _
                                          ByVal p_AttributeName As String, Optional ByVal p_index As Integer = 0) As String
        Dim l_nodeList As XmlNodeList
        Dim l_Value As String = ""

        ' Only the element index is checked. The named attribute is expected to exist on that
        ' element.
        l_nodeList = dom.GetElementsByTagName(p_TagName)
        If (l_nodeList.Count > p_index) Then
            l_Value = l_nodeList.Item(p_index).Attributes(p_AttributeName).Value
        End If
        Return l_Value
    End Function

    ''' <summary>
    ''' Retourne la valeur de l'attribut de l'element passe en parametre
    ''' </summary>
    ''' <param name="p_TagName">Nom du tag a aller chercher</param>
    ''' <param name="p_AttributeName">Nom de l'attribut voulu</param>
    ''' <param name="p_index">Index de la valeur cherchee par defaut 0</param>
    ''' <returns>Attribute Value as a String</returns>
    ''' <remarks></remarks>
    Public Function GetNodeAttributeValue(ByVal p_TagName As String, _
                                          ByVal p_AttributeName As String, Optional ByVal p_index As Integer = 0) As String
        Return GetNodeAttributeValue(m_Dom, p_TagName, p_AttributeName, p_index)
    End Function

    ''' <summary>
    ''' Met a jour la valeur de l'attribut de l'element passe en parametre
    ''' </summary>
    ''' <param name="p_TagName">Nom du tag a aller chercher</param>
    ''' <param name="p_AttributeName">Nom de l'attribut voulu</param>
    ''' <param name="p_Value">Value de l'attribut a mettre a jour</param>
    ''' <param name="p_index">Index de la valeur cherchee par defaut 0</param>
    ''' <remarks></remarks>
    Public Sub SetNodeAttributeValue(ByVal p_TagName As String, ByVal p_AttributeName As String, ByVal p_Value As String, Optional ByVal p_index As Integer = 0)
        Dim l_nodeList As XmlNodeList
        Dim l_Value As String = ""

        ' The attribute must already exist; this method never creates one. An index past the last
        ' match does nothing.
        l_nodeList = m_Dom.GetElementsByTagName(p_TagName)
        If (l_nodeList.Count > p_index) Then
            l_nodeList.Item(p_index).Attributes(p_AttributeName).Value = p_Value
        End If
    End Sub
    ''' <summary>
    ''' Add a Namespace to the XmlNameSpaceManager, allowing use of XPath expression
    ''' </summary>
    ''' <param name="p_Name">Prefix of the namespace</param>
    ''' <param name="p_URL">Namespace URI</param>
    ''' <remarks></remarks>
    Public Sub AddNamespace(ByVal p_Name As String, ByVal p_URL As String)
        ' Prefixes registered here apply only to the XPath branch of GetNodeValue.
        m_Nsmgr.AddNamespace(p_Name, p_URL)
    End Sub
End Class

''' <summary>
''' Class permettant de lire un fichier XML et de retourner ces valeurs
''' </summary>
''' <remarks></remarks>
Public Class XMLFileContentManager
    Inherits XMLContentManager

    Private m_XmlFilePath As String

    ''' <summary>
    ''' Reads the whole file and then parses it. A missing file yields an empty string, which
    ''' LoadXml rejects with an XmlException.
    ''' </summary>
    Public Sub New(ByVal XmlFilePath As String)
        m_XmlFilePath = XmlFilePath
        Load(FileUtils.getFileContent(m_XmlFilePath))

    End Sub

End Class
