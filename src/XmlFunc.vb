''' <summary>
''' Starts a new XML document by appending a version 1.0 UTF-8 declaration, then an empty DOC root
''' element, and returns that root for callers to fill; pass a document with no nodes yet, since
''' XmlDocument accepts only one root element.
''' </summary>
Class XmlFunc
    Public Shared Function NewXml(ByVal xmlDoc As Xml.XmlDocument) As Xml.XmlElement
        ' XMLドキュメント初期化
        Dim xmldcl As Xml.XmlDeclaration
        xmldcl = xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
        xmlDoc.AppendChild(xmldcl)

        ' DOCエレメント作成、ドキュメントに追加
        Dim xmlRoot As Xml.XmlElement
        xmlRoot = xmlDoc.CreateElement("DOC")
        xmlDoc.AppendChild(xmlRoot)

        Return xmlRoot

    End Function
End Class
