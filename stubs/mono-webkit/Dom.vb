' STAND-IN: the DOM of the browser engine stand-in (see WebBrowser.vb). A page is read for its
' title and its forms; each form holds its input, select and textarea elements with their
' attributes, which GetAttribute and SetAttribute read and write. A select also carries its
' selectedIndex. Served to Mono's HtmlDocument and HtmlElement through InterfaceProxy.
Namespace Mono.WebKit

    ''' <summary>
    ''' What the proxy hands IDocument's calls to.
    ''' </summary>
    Public Class Document

        Private Shared ReadOnly TITLE_PATTERN As New Regex("<title>(.*?)</title>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        ''' <summary>
        ''' Needs a closing form tag: a form left unclosed yields no form here, though a browser
        ''' still builds it, and fields outside any form are never read.
        ''' </summary>
        Private Shared ReadOnly FORM_PATTERN As New Regex("<form\b([^>]*)>(.*?)</form>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Private Shared ReadOnly FIELD_PATTERN As New Regex("<(input|select|textarea)\b([^>]*)>(?:(.*?)</\1>)?", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Private Shared ReadOnly OPTION_PATTERN As New Regex("<option\b([^>]*)>", RegexOptions.IgnoreCase)

        Public ReadOnly Property Url As String
        Public ReadOnly Property Title As String = ""
        Public ReadOnly Property Forms As Object

        Public Sub New(ByVal strUrl As String, ByVal strHtml As String)
            Me.Url = strUrl
            Dim mTitle As Match = TITLE_PATTERN.Match(strHtml)
            If mTitle.Success Then
                Me.Title = Net.WebUtility.HtmlDecode(mTitle.Groups(1).Value.Trim())
            End If

            Dim lstForms As New List(Of Object)
            For Each mForm As Match In FORM_PATTERN.Matches(strHtml)
                Dim lstFields As New List(Of Object)
                For Each mField As Match In FIELD_PATTERN.Matches(mForm.Groups(2).Value)
                    Dim field As New Element(mField.Groups(1).Value, mField.Groups(2).Value, New List(Of Object))
                    If field.TagName = "SELECT" Then
                        Dim mOptions As MatchCollection = OPTION_PATTERN.Matches(mField.Groups(3).Value)
                        Dim nSelected As Integer = 0
                        For n As Integer = 0 To mOptions.Count - 1
                            If New Element("option", mOptions(n).Groups(1).Value, Nothing).HasAttribute("selected") Then
                                nSelected = n
                            End If
                        Next
                        field.SetAttribute("selectedIndex", nSelected.ToString())
                    End If
                    lstFields.Add(InterfaceProxy.Create(field, GetType(IElement)))
                Next
                ' A form's All holds only its input, select and textarea fields, whereas a
                ' browser's all collection also lists every other descendant, such as option and
                ' label elements.
                lstForms.Add(InterfaceProxy.Create(New Element("form", mForm.Groups(1).Value, lstFields), GetType(IElement)))
            Next
            Me.Forms = ElementList.Create(lstForms)
        End Sub

    End Class

    ''' <summary>
    ''' What the proxy hands IElement's calls to.
    ''' </summary>
    Public Class Element

        Private Shared ReadOnly ATTRIBUTE_PATTERN As New Regex("([^\s=/""']+)(?:\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]+)))?")

        Private ReadOnly m_attributes As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly Property TagName As String
        Public ReadOnly Property All As Object

        Public Sub New(ByVal strTag As String, ByVal strAttributes As String, ByVal lstChildren As List(Of Object))
            Me.TagName = strTag.ToUpperInvariant()
            For Each m As Match In ATTRIBUTE_PATTERN.Matches(strAttributes)
                Me.m_attributes(m.Groups(1).Value) = Net.WebUtility.HtmlDecode(m.Groups(2).Value & m.Groups(3).Value & m.Groups(4).Value)
            Next
            If lstChildren IsNot Nothing Then
                Me.All = ElementList.Create(lstChildren)
            End If
        End Sub

        Public Function HasAttribute(ByVal strName As String) As Boolean
            Return Me.m_attributes.ContainsKey(strName)
        End Function

        Public Function GetAttribute(ByVal strName As String) As String
            Dim strValue As String = Nothing
            Return If(Me.m_attributes.TryGetValue(strName, strValue), strValue, "")
        End Function

        Public Sub SetAttribute(ByVal strName As String, ByVal strValue As String)
            Me.m_attributes(strName) = strValue
        End Sub

    End Class

    ''' <summary>
    ''' What the proxy hands IElementCollection's calls to.
    ''' </summary>
    Public Class ElementList

        Private ReadOnly m_items As List(Of Object)

        Private Sub New(ByVal items As List(Of Object))
            Me.m_items = items
        End Sub

        Public Shared Function Create(ByVal items As List(Of Object)) As Object
            Return InterfaceProxy.Create(New ElementList(items), GetType(IElementCollection))
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Me.m_items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Object
            Get
                Return Me.m_items(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator
            Return Me.m_items.GetEnumerator()
        End Function

    End Class

End Namespace
