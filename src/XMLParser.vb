' Wraps one XmlDocument that create builds from a string. Lookups through getTargetNode return
' Nothing or "" until create has run, but getCDataNodeList reads xmlDoc directly and so needs
' create first. Each getter finds the index-th element with a tag name anywhere in the document,
' then returns its text, its inner XML, the node itself, or a table of its children's attributes,
' one line per child.
Imports System.Xml
Imports Microsoft.Office.Tools.Ribbon

'
''' <summary>
''' XML解析クラス
''' </summary>
''' <remarks>XML解析エンジン</remarks>
Public Class XMLParser
    Implements IDisposable
    '
    ''' <summary>XMLドキュメントオブジェクト</summary>
    Private xmlDoc As XmlDocument
    '
    Sub create(ByVal xmlString As String)
        ' Each call replaces the previous document. If LoadXml throws on malformed input, xmlDoc
        ' is already the new empty document, so later lookups find nothing.
        xmlDoc = New XmlDocument
        xmlDoc.LoadXml(xmlString)
    End Sub
    '
    Function getCData(ByVal tagname As String) As String
        ' Takes the first element with that tag and returns "" when none exists.
        Return getCData(tagname, 0)
    End Function
    Function getCDataEx(ByVal tagname As String, ByVal Def As String) As String
        Dim node As XmlNode
        ' Returns Def only when the tag is absent; an element that is present but empty still
        ' returns "".
        node = getTargetNode(tagname, 0)
        If node IsNot Nothing Then
            Return getNodeData(node, System.Xml.XmlNodeType.Element)
        End If
        Return Def
    End Function
    Function getCData(ByVal tagname As String, ByVal index As Integer) As String
        Dim node As XmlNode
        node = getTargetNode(tagname, index)
        ' A missing tag or an out-of-range index gives "", the same result as an empty element.
        If node Is Nothing Then Return ""
        Return getNodeData(node, System.Xml.XmlNodeType.Element)
    End Function
    '
    Function getCDataAll(ByVal tagname As String) As String
        Return getCDataAll(tagname, 0)
    End Function
    '
    Function getCDataAll(ByVal tagname As String, ByVal index As Integer) As String
        Dim node As XmlNode
        node = getTargetNode(tagname, index)
        ' Joins the inner text of the found element and every following element sibling. For
        ' <a>1</a><a>2</a><b>3</b>, tag a at index 0 gives "123"; a missing node gives "".
        Return getNodeDataAll(node, System.Xml.XmlNodeType.Element)
    End Function
    '
    Function getCDataXml(ByVal tagname As String) As String
        Dim node As XmlNode
        node = getTargetNode(tagname, 0)
        If node IsNot Nothing Then
            ' InnerXml keeps child markup, so <t><b>x</b></t> returns "<b>x</b>" rather than "x".
            Return getNodeDataXml(node, System.Xml.XmlNodeType.Element)
        End If
        Return ""
    End Function
    '
    Function getCDataNodeList(tagname As String) As XmlNodeList
        Dim nList As XmlNodeList
        ' Matches descendants at any depth, in document order.
        nList = xmlDoc.GetElementsByTagName(tagname)
        Return nList
    End Function
    '
    Function getCDataNode(tagname As String) As XmlNode
        Dim node As XmlNode
        node = getTargetNode(tagname, 0)
        Return node
    End Function
    '
    Function getCDataNodeAttributes(tagname As String, AttributeName As String) As String
        Dim s As String
        Dim i As Integer, j As Integer, k As Integer
        Dim node As XmlNode
        Dim nList As XmlNodeList
        Dim ReturnLine As String = ""

        ' Each element child of the first tagname element becomes one line, holding the values of
        ' the comma-separated AttributeName entries in the order asked. For "id,name" and children
        ' <r id="1" name="a"/><r id="2"/> the lines are "1*@/-*a" and "2*@/-*", each ending in
        ' vbNewLine.
        node = getTargetNode(tagname, 0)
        If node IsNot Nothing Then
            Dim nAttributes = Split(AttributeName, ",")
            nList = node.ChildNodes
            For i = 0 To nList.Count - 1
                node = nList.Item(i)
                If node.NodeType <> XmlNodeType.Element Then Continue For
                For j = 0 To UBound(nAttributes)
                    s = ""
                    If j <> 0 Then ReturnLine += "*@/-*"
                    For k = 0 To node.Attributes.Count - 1
                        ' Attribute names are compared case-sensitively, and the first attribute
                        ' that matches supplies the value.
                        If nAttributes(j).Equals(node.Attributes.Item(k).Name) Then
                            s = node.Attributes.Item(k).Value
                            Exit For
                        End If
                    Next k
                    ReturnLine += s
                Next j
                ReturnLine += vbNewLine
            Next i
        End If

        Return ReturnLine
    End Function
    '
    Private Function getTargetNode(ByVal tagname As String, ByVal index As Integer) As XmlNode
        If xmlDoc Is Nothing Then Return Nothing
        Dim node As XmlNode
        Dim nList As XmlNodeList
        nList = xmlDoc.GetElementsByTagName(tagname)
        ' An index equal to Count passes this check, but Item then returns Nothing, which the next
        ' line turns into a Nothing result.
        If (index < 0) Or (index > nList.Count) Then Return Nothing
        node = nList.Item(index)
        If node Is Nothing Then Return Nothing
        Return node
    End Function
    '
    Private Function getNodeData(ByVal node As XmlNode, ByVal nodeType As XmlNodeType) As String
        Dim s As String = ""
        If node.NodeType.Equals(nodeType) Then
            'エレメント(TagData)により異なる有効TypeからData作成
            s += node.InnerText()
        End If
        'Next
        node = node.NextSibling
        Return s
    End Function
    '
    Private Function getNodeDataAll(ByVal node As XmlNode, ByVal nodeType As XmlNodeType) As String
        Dim s As String = ""
        While Not node Is Nothing
            If node.NodeType.Equals(nodeType) Then
                'エレメント(TagData)により異なる有効TypeからData作成
                s += node.InnerText()
            End If
            ' Walks forward through siblings only; earlier siblings and child elements are not
            ' visited except through InnerText.
            node = node.NextSibling
        End While
        Return s
    End Function
    '
    Private Function getNodeDataXml(ByVal node As XmlNode, ByVal nodeType As XmlNodeType) As String
        Dim s As String = ""
        If node.NodeType.Equals(nodeType) Then
            'エレメント(TagData)により異なる有効TypeからData作成
            s += node.InnerXml()
        End If
        'Next
        node = node.NextSibling
        Return s
    End Function
    '
    Public Sub Dispose() Implements System.IDisposable.Dispose
    End Sub
End Class
