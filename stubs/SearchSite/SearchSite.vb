' STAND-IN: the product search site that AppConstClass.GCP_URL names, a server that can't be had
' here. A small HTTP server that the program reaches at 127.0.0.1 through the standard http_proxy
' setting, so the code's host names stay as they are. ykm2.aspx answers with the search page: its
' first form (GET, action ykm2.aspx) holds the visible inputs txbQueryWord, dlMainCategory and
' txbMinPrice, and the hidden inputs txbQueryWordH, txbCategoryH and txbMinPriceH carry the
' conditions of the search that the query string submits (empty when none). Any other address
' gets a plain page that names what was asked.
'   SearchSite.exe [port]     (default 8642)
Imports System.Net
Imports System.Web

Public Module SearchSite

    Public ReadOnly CATEGORIES As String() = {"すべて", "食品", "飲料", "家電", "日用品"}

    Public Sub Main(ByVal args As String())
        Dim nPort As Integer = If(args.Length > 0, CInt(args(0)), 8642)
        Start(nPort)
        Console.WriteLine("search site stand-in on 127.0.0.1:" & nPort)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Starts answering at the port, on a thread of its own.
    ''' </summary>
    Public Function Start(ByVal nPort As Integer) As HttpListener
        Dim listener As New HttpListener
        ' Mono's HttpListener takes a proxied request for another host name only under a wildcard
        ' prefix, which listens on every address of this machine; the program reaches it at 127.0.0.1.
        listener.Prefixes.Add("http://*:" & nPort & "/")
        listener.Start()
        Dim thread As New Threading.Thread(
            Sub()
                Do While listener.IsListening
                    Try
                        Answer(listener.GetContext())
                    Catch ex As Exception When TypeOf ex Is HttpListenerException OrElse TypeOf ex Is IO.IOException
                        ' The listener was stopped, or the client went away before the answer.
                    End Try
                Loop
            End Sub) With {.IsBackground = True}
        thread.Start()
        Return listener
    End Function

    Private Sub Answer(ByVal context As HttpListenerContext)
        Dim strHtml As String
        If context.Request.Url.AbsolutePath.EndsWith("/ykm2.aspx", StringComparison.OrdinalIgnoreCase) Then
            strHtml = SearchPage(context.Request.QueryString)
        Else
            strHtml = "<html><head><title>" & HttpUtility.HtmlEncode(context.Request.RawUrl) & "</title></head><body><p>" &
                HttpUtility.HtmlEncode(context.Request.RawUrl) & "</p></body></html>"
        End If
        Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(strHtml)
        context.Response.ContentType = "text/html; charset=utf-8"
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

    Private Function SearchPage(ByVal query As Specialized.NameValueCollection) As String
        Dim strWord As String = If(query("txbQueryWord"), "")
        Dim strCategory As String = If(query("dlMainCategory"), "")
        Dim strMinPrice As String = If(query("txbMinPrice"), "")
        Dim sb As New Text.StringBuilder
        sb.Append("<html><head><title>商品検索</title></head><body>")
        sb.Append("<form id=""form1"" method=""get"" action=""ykm2.aspx"">")
        sb.AppendFormat("<input type=""text"" id=""txbQueryWord"" name=""txbQueryWord"" value=""{0}"" />", HttpUtility.HtmlAttributeEncode(strWord))
        sb.Append("<select id=""dlMainCategory"" name=""dlMainCategory"">")
        For n As Integer = 0 To CATEGORIES.Length - 1
            sb.AppendFormat("<option value=""{0}""{1}>{2}</option>", n, If(n.ToString() = strCategory, " selected=""selected""", ""), CATEGORIES(n))
        Next
        sb.Append("</select>")
        sb.AppendFormat("<input type=""text"" id=""txbMinPrice"" name=""txbMinPrice"" value=""{0}"" />", HttpUtility.HtmlAttributeEncode(strMinPrice))
        sb.Append("<input type=""submit"" value=""検索"" />")
        sb.AppendFormat("<input type=""hidden"" id=""txbQueryWordH"" value=""{0}"" />", HttpUtility.HtmlAttributeEncode(strWord))
        sb.AppendFormat("<input type=""hidden"" id=""txbCategoryH"" value=""{0}"" />", HttpUtility.HtmlAttributeEncode(strCategory))
        sb.AppendFormat("<input type=""hidden"" id=""txbMinPriceH"" value=""{0}"" />", HttpUtility.HtmlAttributeEncode(strMinPrice))
        sb.Append("</form></body></html>")
        Return sb.ToString()
    End Function

End Module
