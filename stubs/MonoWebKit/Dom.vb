' Stand-in for a browser engine's DOM, which cannot be had here: the members of Mono.WebBrowser's
' IDocument, IElement and IElementCollection that Mono's WinForms HtmlDocument/HtmlElement call, over
' a page parsed by HtmlAgilityPack. OuterHTML and InnerHTML are written as Internet Explorer writes
' them (upper-case tag names, a line break before block elements, attribute values unquoted where IE
' leaves them so), because the programs compare those strings.
Imports System.Text.RegularExpressions

Namespace Mono.WebKit

    Public Class Doc
        Friend ReadOnly Engine As Engine
        Friend ReadOnly Html As New HtmlDocument()
        Friend ReadOnly Charset As Encoding
        Private ReadOnly Els As New Dictionary(Of HtmlNode, El)

        Public ReadOnly Property Url As String

        Shared Sub New()
            HtmlNode.ElementsFlags.Remove("form") ' keep a form's inputs inside it
        End Sub

        ' Attribute values are kept decoded; a bare checked gets its name as value.
        Friend Sub New(engine As Engine, url As String, text As String, charset As Encoding)
            Me.Engine = engine
            Me.Url = url
            Me.Charset = charset
            Html.LoadHtml(text)
            For Each a As HtmlAttribute In Html.DocumentNode.Descendants().SelectMany(Function(x) x.Attributes)
                a.Value = HtmlEntity.DeEntitize(a.Value)
                If a.Value = "" AndAlso a.Name = "checked" Then a.Value = a.Name
            Next
        End Sub

        Friend Function ElOf(n As HtmlNode) As El
            If Not Els.ContainsKey(n) Then Els(n) = New El(Me, n)
            Return Els(n)
        End Function

        Public Function GetElementsByTagName(name As String) As ElList
            Return DocumentElement.GetElementsByTagName(name)
        End Function

        Public ReadOnly Property DocumentElement As El
            Get
                Return ElOf(If(Html.DocumentNode.Element("html"), Html.DocumentNode))
            End Get
        End Property
    End Class

    ' The document as one element sees it (INode.Owner): Mono's HtmlElement.InvokeMember("click")
    ' arrives here as InvokeScript("eval ('click()');"), and the element is known only here.
    Public Class DocView
        Private ReadOnly Element As El

        Friend Sub New(element As El)
            Me.Element = element
        End Sub

        ''' <summary>
        ''' Only a script starting with eval ('click( does anything in this stub: it clicks this
        ''' element. Any other script is ignored and every call returns "", whereas a real browser
        ''' engine would evaluate the script.
        ''' </summary>
        Public Function InvokeScript(script As String) As String
            If script.StartsWith("eval ('click(") Then Element.D.Engine.Click(Element)
            Return ""
        End Function
    End Class

    Public Class El
        Friend ReadOnly D As Doc
        Friend ReadOnly N As HtmlNode

        Friend Sub New(d As Doc, n As HtmlNode)
            Me.D = d
            Me.N = n
        End Sub

        Public ReadOnly Property TagName As String
            Get
                Return N.Name.ToUpperInvariant()
            End Get
        End Property

        Public ReadOnly Property All As ElList
            Get
                Return GetElementsByTagName("*")
            End Get
        End Property

        Public Function GetElementsByTagName(name As String) As ElList
            Return New ElList(D, N.Descendants().Where(Function(x) x.NodeType = HtmlNodeType.Element AndAlso (name = "*" OrElse String.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase))))
        End Function

        Public Function GetAttribute(name As String) As String
            Return Dom.Attr(N, name)
        End Function

        Public Sub SetAttribute(name As String, value As String)
            N.SetAttributeValue(name.ToLowerInvariant(), value)
        End Sub

        Public ReadOnly Property OuterHTML As String
            Get
                Return Dom.Outer(N)
            End Get
        End Property

        Public ReadOnly Property InnerHTML As String
            Get
                Return Dom.Inner(N)
            End Get
        End Property

        Public ReadOnly Property InnerText As String
            Get
                Return Dom.Text(N)
            End Get
        End Property

        Public ReadOnly Property OuterText As String
            Get
                Return Dom.Text(N)
            End Get
        End Property

        Public ReadOnly Property Owner As DocView
            Get
                Return New DocView(Me)
            End Get
        End Property
    End Class

    ' A snapshot list; enumerating hands out IElement proxies, as Mono's HtmlElementCollection casts.
    Public Class ElList
        Private ReadOnly Items As List(Of El)

        Friend Sub New(d As Doc, nodes As IEnumerable(Of HtmlNode))
            Items = nodes.Select(AddressOf d.ElOf).ToList()
        End Sub

        Public Function GetEnumerator() As IEnumerator
            Return Items.Select(Function(e) Forwarder.Wrap(e, GetType(IElement))).ToList().GetEnumerator()
        End Function
    End Class

    Friend Module Dom
        Private ReadOnly Blocks As String() = {"address", "blockquote", "center", "dd", "div", "dl", "dt", "fieldset", "form", "h1", "h2", "h3", "h4", "h5", "h6", "hr", "li", "ol", "p", "pre", "table", "tbody", "tfoot", "thead", "tr", "ul"}
        Private ReadOnly Voids As String() = {"area", "base", "br", "col", "embed", "hr", "img", "input", "link", "meta", "param", "wbr"}

        Function Attr(n As HtmlNode, name As String) As String
            Dim a As HtmlAttribute = n.Attributes(name.ToLowerInvariant())
            Return If(a Is Nothing, "", a.Value)
        End Function

        ' Set and not "" or "False" (VB hands SetAttribute a Boolean as "True"/"False").
        Function IsOn(n As HtmlNode, name As String) As Boolean
            Dim v As String = Attr(n, name)
            Return v <> "" AndAlso Not v.Equals("false", StringComparison.OrdinalIgnoreCase)
        End Function

        Function Outer(n As HtmlNode) As String
            Select Case n.NodeType
                Case HtmlNodeType.Text
                    Return HtmlEntity.DeEntitize(CType(n, HtmlTextNode).Text).Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace(ChrW(160), "&nbsp;")
                Case HtmlNodeType.Comment
                    Return n.OuterHtml
                Case HtmlNodeType.Document
                    Return Inner(n)
            End Select
            Dim tag As String = n.Name.ToUpperInvariant()
            Dim sb As New StringBuilder()
            If Blocks.Contains(n.Name) Then sb.Append(vbCrLf)
            sb.Append("<").Append(tag)
            For Each a As HtmlAttribute In n.Attributes
                sb.Append(" ").Append(a.Name)
                If a.Value <> "" Then sb.Append("=").Append(Quote(a.Value))
            Next
            sb.Append(">")
            If Voids.Contains(n.Name) Then Return sb.ToString()
            Return sb.Append(Inner(n)).Append("</").Append(tag).Append(">").ToString()
        End Function

        Function Inner(n As HtmlNode) As String
            Return String.Concat(n.ChildNodes.Select(AddressOf Outer))
        End Function

        ' IE leaves a value bare when it is only letters, digits, "-", "_" and ".".
        Private Function Quote(v As String) As String
            If v.All(Function(ch) Char.IsLetterOrDigit(ch) OrElse "-_.".IndexOf(ch) >= 0) Then Return v
            Return """" & v.Replace("&", "&amp;").Replace("""", "&quot;") & """"
        End Function

        ' innerText: whitespace collapsed, block elements and BR on lines of their own.
        Function Text(n As HtmlNode) As String
            Dim sb As New StringBuilder()
            AddText(n, sb)
            Return Regex.Replace(sb.ToString(), " *\r\n[ \r\n]*", vbCrLf).Trim(" "c, ChrW(13), ChrW(10))
        End Function

        Private Sub AddText(n As HtmlNode, sb As StringBuilder)
            For Each c As HtmlNode In n.ChildNodes
                If c.NodeType = HtmlNodeType.Text Then
                    sb.Append(Regex.Replace(HtmlEntity.DeEntitize(CType(c, HtmlTextNode).Text), "[ \t\r\n]+", " "))
                ElseIf c.NodeType = HtmlNodeType.Element AndAlso c.Name <> "script" AndAlso c.Name <> "style" Then
                    Dim block As Boolean = Blocks.Contains(c.Name)
                    If block OrElse c.Name = "br" Then sb.Append(vbCrLf)
                    AddText(c, sb)
                    If block Then sb.Append(vbCrLf)
                End If
            Next
        End Sub
    End Module

End Namespace
