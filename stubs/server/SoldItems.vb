' The shop's sold-items list, made from an orders file: one order a line, tab-separated:
' order price, postage, then each bought item as code|name|colour|size|price|quantity.
' Lines starting with # are comments; the file is read for every page. The pages are upper-case
' and unquoted, as the shop's list reached the program; page k of M is asked for with ?pageNum=k.
Imports System.Text

Friend Class SoldItems
    Private ReadOnly ordersFile As String
    Private ReadOnly perPage As Integer

    Friend Sub New(ByVal ordersFile As String, ByVal perPage As Integer)
        Me.ordersFile = ordersFile
        Me.perPage = perPage
    End Sub

    Friend Function Page(ByVal url As Uri) As String
        Dim orders = IO.File.ReadAllLines(ordersFile).Where(Function(line) line.Trim() <> "" AndAlso Not line.StartsWith("#")).
            Select(Function(line) line.Split(ControlChars.Tab)).ToArray()
        Dim pages = Math.Max(1, CInt(Math.Ceiling(orders.Length / perPage)))
        Dim number = 1
        Dim asked = Web.HttpUtility.ParseQueryString(url.Query)("pageNum")
        If asked IsNot Nothing Then number = Math.Min(Math.Max(1, CInt(asked)), pages)
        Dim html As New StringBuilder()
        html.Append("<HTML><HEAD><META charset=utf-8><TITLE>已卖出的宝贝</TITLE></HEAD><BODY>" & vbCrLf)
        html.Append("<SCRIPT>var max_page = """ & pages & """;</SCRIPT>" & vbCrLf & "<TABLE>" & vbCrLf)
        For Each order In orders.Skip((number - 1) * perPage).Take(perPage)
            For Each item In order.Skip(2)
                Dim f = item.Split("|"c)
                html.Append("<TR class=item><TD class=item><DIV class=pic-info><IMG src=""""></DIV><DIV class=desc><A href=http://item.example/ target=_blank>" & f(1) &
                            "</A><BR><A href=http://item.example/snap target=_blank>[交易快照]</A><DIV>商家编码:" & f(0) & "</DIV><DIV class=props><SPAN>" & f(2) &
                            "</SPAN><SPAN>" & f(3) & "</SPAN></DIV></DIV></TD><TD class=price title=" & f(4) & ">" & f(4) & "</TD><TD class=num title=" & f(5) & ">" & f(5) &
                            "</TD><TD>买家已付款<BR></TD></TR>" & vbCrLf)
            Next
            html.Append("<TR><TD class=order-price><STRONG class=J_OrderPrice>" & order(0) & "</STRONG><BR>(含运费：<SPAN class=J_PostFee>" & order(1) &
                        "</SPAN>)</TD></TR>" & vbCrLf)
        Next
        html.Append("</TABLE>" & vbCrLf & "<DIV class=pages>")
        For other = 1 To pages
            If other <> number Then html.Append("<A onclick=""return changePage('" & other & "')"" href=""list_sold_items.htm?pageNum=" & other & """>" & other & "</A> ")
        Next
        If pages > 10 Then html.Append("<SPAN>显示更多页码</SPAN>")
        html.Append("</DIV></BODY></HTML>")
        Return html.ToString()
    End Function
End Class
