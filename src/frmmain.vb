' Gathers sold-order lines into the LVcontent list and exports them. Rows come either from pages
' loaded in WebBrowser1 (Button4) or from an Excel workbook (Button1). Each row holds a serial
' number followed by six sub-items in a fixed order: code, item name, colour, price, size and
' quantity. Button3 rewrites codes through the pairs held by Form2 and merges rows that share
' code, colour and size. Btnsave writes the list out as text or as an Excel sheet, and on load the
' form counts runs in saved settings and compares its title with values read from a help page.
Option Explicit On
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Text.RegularExpressions

Public Class frmmain
    ''' <summary>
    ''' Exports LVcontent in the format chosen in CmBgeshi, not the filter picked in the dialog, and
    ''' any other combo text writes nothing. The text and .doc branches write the same plain lines,
    ''' so the .doc file is plain text under that extension.
    ''' </summary>
    Private Sub Btnsave_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btnsave.Click
        Dim filename As String
        Dim mFileStream As System.IO.FileStream
        Dim message As String
        Dim mStreamWriter As System.IO.StreamWriter
        Dim i As Integer
        ' The filter order fixes the indices set below: 1 is .txt, 2 is .xls and 3 is .doc.
        SaveFileDialog1.Filter = "txt文本 (*.txt)|*.txt|xls文档 (*.xls)|*.xls|doc文档 (*.doc)|*.doc"
        SaveFileDialog1.RestoreDirectory = True
        ' The default name is the date in yyyy-MM-dd form followed by 订单.
        SaveFileDialog1.FileName = Format(Today(), "yyyy-MM-dd") & "订单"
        If CmBgeshi.Text = ".txt文本" Then
            SaveFileDialog1.FilterIndex = 1
            If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                filename = SaveFileDialog1.FileName
                mFileStream = New System.IO.FileStream(filename, System.IO.FileMode.Create)
                ' Encoding.Default writes the text in the machine's ANSI code page.
                mStreamWriter = New System.IO.StreamWriter(mFileStream, System.Text.Encoding.Default)
                ' Starting from Nothing works because & treats Nothing as an empty string; with no
                ' rows the file is created empty.
                message = Nothing
                For i = 0 To LVcontent.Items.Count - 1
                    ' Each line joins code, colour, size and quantity with no separator, then the
                    ' unit 件 and CRLF; for example A01, Red, M and 2 give A01RedM2件.
                    message = message & LVcontent.Items(i).SubItems(1).Text & LVcontent.Items(i).SubItems(3).Text & LVcontent.Items(i).SubItems(5).Text & LVcontent.Items(i).SubItems(6).Text & "件" & vbCrLf
                Next
                mStreamWriter.Write(message)
                mStreamWriter.Close()
                mFileStream.Close()
            End If

        ElseIf CmBgeshi.Text = ".xls文档" Then
            SaveFileDialog1.FilterIndex = 2
            If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim oXL As Excel.Application
                Dim oWB As Excel.Workbook
                Dim oSheet As Excel.Worksheet
                ' Excel is driven hidden through COM. Under the On Error Resume Next below, any
                ' failing Excel call is skipped and the loop carries on with no message.
                oXL = New Excel.Application
                On Error Resume Next
                oXL.Visible = False
                oWB = oXL.Workbooks.Add
                oSheet = oWB.ActiveSheet
                ' Columns 1, 3 and 5 (serial, item name, unit price) are hidden rather than left
                ' out, so the sheet keeps the seven-column layout that Button1 reads back.
                oSheet.Columns(1).EntireColumn.Hidden = True
                oSheet.Columns(2).ColumnWidth = 36
                oSheet.Columns(3).EntireColumn.Hidden = True
                oSheet.Columns(4).ColumnWidth = 14
                oSheet.Columns(5).EntireColumn.Hidden = True
                oSheet.Columns(6).ColumnWidth = 6
                oSheet.Columns(7).ColumnWidth = 6
                oSheet.Cells.Font.Name = "黑体"
                ' Row 1 holds the headers: serial, merchant code, item name, colour, unit price,
                ' size and quantity.
                oSheet.Cells(1, 1).Value = "序号"
                oSheet.Cells(1, 2).Value = "商家编码"
                oSheet.Cells(1, 3).Value = "宝贝名称"
                oSheet.Cells(1, 4).Value = "颜色"
                oSheet.Cells(1, 5).Value = "单价"
                oSheet.Cells(1, 6).Value = "尺码"
                oSheet.Cells(1, 7).Value = "数量"
                Dim i2 As Integer
                ' List item i2 goes to sheet row i2 + 2 with serial i2 + 1, so the first item
                ' lands in row 2 as number 1.
                For i2 = 0 To LVcontent.Items.Count - 1
                    oSheet.Cells(i2 + 2, 1).Font.Size = 14
                    oSheet.Cells(i2 + 2, 1).Value = i2 + 1
                    oSheet.Cells(i2 + 2, 2).Font.Size = 14
                    oSheet.Cells(i2 + 2, 2).Value = LVcontent.Items(i2).SubItems(1).Text
                    oSheet.Cells(i2 + 2, 3).Font.Size = 14
                    oSheet.Cells(i2 + 2, 3).Value = LVcontent.Items(i2).SubItems(2).Text
                    oSheet.Cells(i2 + 2, 4).Font.Size = 14
                    oSheet.Cells(i2 + 2, 4).Value = LVcontent.Items(i2).SubItems(3).Text
                    oSheet.Cells(i2 + 2, 5).Font.Size = 14
                    oSheet.Cells(i2 + 2, 5).Value = LVcontent.Items(i2).SubItems(4).Text
                    oSheet.Cells(i2 + 2, 5).Font.Size = 14
                    ' Column 5 is written a second time with CRLF pairs removed, so the price cell
                    ' ends up holding the stripped text.
                    oSheet.Cells(i2 + 2, 5).Value = Replace(LVcontent.Items(i2).SubItems(4).Text, vbCrLf, "")
                    oSheet.Cells(i2 + 2, 6).Font.Size = 14
                    oSheet.Cells(i2 + 2, 6).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter   '居中
                    oSheet.Cells(i2 + 2, 6).Value = LVcontent.Items(i2).SubItems(5).Text
                    oSheet.Cells(i2 + 2, 7).Font.Size = 14
                    ' Quantity gets the 件 suffix here. Val reads such a cell back as its leading
                    ' number, so Val("3件") = 3.
                    oSheet.Cells(i2 + 2, 7).Value = LVcontent.Items(i2).SubItems(6).Text & "件"
                Next
                ' Closing the workbook and quitting afterwards ends the hidden Excel session.
                oSheet.SaveAs(SaveFileDialog1.FileName)
                oWB.Close()
                oXL.Quit()
            End If

        ElseIf CmBgeshi.Text = ".doc文档" Then
            SaveFileDialog1.FilterIndex = 3
            If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                filename = SaveFileDialog1.FileName
                ' Same output as the .txt branch; only the dialog's preselected filter differs.
                mFileStream = New System.IO.FileStream(filename, System.IO.FileMode.Create)
                mStreamWriter = New System.IO.StreamWriter(mFileStream, System.Text.Encoding.Default)
                message = Nothing
                For i = 0 To LVcontent.Items.Count - 1
                    message = message & LVcontent.Items(i).SubItems(1).Text & LVcontent.Items(i).SubItems(3).Text & LVcontent.Items(i).SubItems(5).Text & LVcontent.Items(i).SubItems(6).Text & "件" & vbCrLf
                Next
                mStreamWriter.Write(message)
                mStreamWriter.Close()
                mFileStream.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes every row; the totals in TextBox1 to TextBox4 stay as they were.
    ''' </summary>
    Private Sub btnclear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnclear.Click
        LVcontent.Items.Clear()
    End Sub

    Private Sub Btndelcheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btndelcheck.Click
        Dim i3 As Integer
        On Error Resume Next
        ' Walks from the last index down, so removing item i3 only shifts items already visited.
        ' With items 1 and 3 checked, item 3 goes first and index 1 still points at the right row.
        For i3 = LVcontent.Items.Count - 1 To 0 Step -1
            If LVcontent.Items(i3).Checked Then
                LVcontent.Items(i3).Remove()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Startup opens the shop page, counts the run, moves to the sold-items list, then checks the
    ''' help page for a newer version.
    ''' </summary>
    Private Sub frmmain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WebBrowser1.Navigate("http://shop.example/")
        ' Sleep blocks the UI thread for a second, then DoEvents lets the browser process pending
        ' messages; nothing waits for the page to finish loading.
        System.Threading.Thread.Sleep(1000)
        Application.DoEvents()
        ' The run count is kept in the per-user settings written by SaveSetting under MyApp, set,
        ' times, and defaults to 0 on the first run.
        Dim times As Long = GetSetting("MyApp", "set", "times", 0)
        If times >= 1000 Then
            MsgBox("试用0次数已用完，获取正式版本无限制、软件内置广告、软件定制请联系service@shop.example,电话13900000000，QQ10000000")
            Application.Exit()
        End If
        ' Remaining runs are shown before the count is raised: a stored 0 shows 1000 and saves 1.
        MsgBox("現在剩下:" & (1000 - times) & "次使用机会，好好珍惜！获取正式版本无限制、软件内置广告、软件定制请联系邮箱：service@shop.example，电话13900000000，QQ10000000")
        times = times + 1
        SaveSetting("MyApp", "set", "times", times)
        ' This is the same sold-items list address that WebBrowser1_DocumentCompleted switches to
        ' from the home page.
        WebBrowser1.Navigate("http://trade.taobao.com/trade/itemlist/list_sold_items.htm?spm=a1z0e.1.10032.2.U4wa3v&token=null&user_type=1&_fmt.q._0.c=ALL&_fmt.q._0.au=PAID&event_submit_do_query=1&action=itemlist%2Fquery_action&nekot=")
        '以下检查更新功能
        Dim client As New System.Net.WebClient() '新建一个Webclient
        Dim str As String
        Try
            ' The page is decoded with the ANSI code page. Only a WebException is caught, so other
            ' errors from the read still leave Load.
            Dim stream As New System.IO.StreamReader(client.OpenRead("http://help.example/tutorial"), System.Text.Encoding.Default)
            str = stream.ReadToEnd() '读取整个流
            stream.Close()
        Catch ex As System.Net.WebException
            ' Without the page there is nothing to compare, so the update check is skipped.
            Exit Sub
        End Try
        Dim mc As System.Text.RegularExpressions.Match '保存匹配到的值
        Dim mc1 As System.Text.RegularExpressions.Match '保存匹配到的值
        Dim V, t As String '声明变量，保存匹配到的值
        ' Lazy captures take the text of the span after the vernew and itime markers. A missing
        ' marker gives an empty Groups(1).Value, not an exception.
        mc = System.Text.RegularExpressions.Regex.Match(str, "vernew</span><span style=""font-size: 20px;"">([\S\s]*?)</span>") '获取区域
        mc1 = System.Text.RegularExpressions.Regex.Match(str, "itime</span><span style=""font-size: 20px;"">([\S\s]*?)</span>")
        V = mc.Groups(1).Value '获取中间匹配到的值
        t = mc1.Groups(1).Value
        ' The title must read 淘商码, a space, the version, a space and the time to count as current.
        ' With both captures empty, it is compared against the prefix plus two spaces.
        If Me.Text <> "淘商码 " & V & " " & t Then
            Dim result As MsgBoxResult = MsgBox("有新版本：" & V & ",更新时间：" & t, MsgBoxStyle.OkCancel)
            If result = MsgBoxResult.Ok Then
                ' OK opens the help page in the default browser, then End terminates the program
                ' at once.
                Process.Start("http://help.example/tutorial") '打开下载地址
                End
            End If
        End If
    End Sub

    Private Sub btnlearn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnlearn.Click
        Process.Start("http://help.example/tutorial")
    End Sub

    Private Sub Btnadvice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btnadvice.Click
        Process.Start("http://help.example/advice")
    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Navigates to whatever address text is in cbnet.
        WebBrowser1.Navigate(cbnet.Text)
    End Sub
    ''' <summary>
    ''' IComparer for LVcontent that sorts by one column, comparing as numbers when both cells parse
    ''' as Integer and as text otherwise.
    ''' </summary>
    Public Class ColumnSort
        Implements IComparer
        ''' <summary>
        ''' Index into SubItems, where 0 is the serial-number column.
        ''' </summary>
        Private columnNum As Integer = 0
        ''' <summary>
        ''' Public so the caller can set the direction after construction; False reverses every
        ''' result.
        ''' </summary>
        Public bAscending As Boolean = True
        Sub New(ByVal column_to_sort As Integer)
            columnNum = column_to_sort
        End Sub
        ''' <summary>
        ''' Three-way compare returning 1, -1 or 0, the sign contract that IComparer.Compare
        ''' expects.
        ''' </summary>
        Private Function CompareInt(ByVal x As Integer, ByVal y As Integer) As Integer
            If x > y Then
                Return 1
            ElseIf x < y Then
                Return -1
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Both objects must be ListViewItems with a sub-item at columnNum; otherwise DirectCast or
        ''' SubItems throws.
        ''' </summary>
        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements IComparer.Compare
            Dim item_a As ListViewItem = DirectCast(a, ListViewItem)
            Dim item_b As ListViewItem = DirectCast(b, ListViewItem)
            Dim item_a_sub_item_text As String = item_a.SubItems(columnNum).Text
            Dim item_b_sub_item_text As String = item_b.SubItems(columnNum).Text
            Dim item_a_value As Integer
            Dim item_b_value As Integer
            If bAscending Then
                ' Numeric order applies only when both texts parse. "9" against "10" gives -1 as
                ' numbers, while String.Compare alone would put "10" first.
                If Integer.TryParse(item_a_sub_item_text, item_a_value) AndAlso Integer.TryParse(item_b_sub_item_text, item_b_value) Then
                    Return CompareInt(item_a_value, item_b_value) '整数大小比较
                Else
                    Return [String].Compare(item_a_sub_item_text, item_b_sub_item_text)
                End If
            Else
                ' Descending negates the same comparisons, so a pair of one number and one text
                ' still falls back to reversed text order.
                If Integer.TryParse(item_a_sub_item_text, item_a_value) AndAlso Integer.TryParse(item_b_sub_item_text, item_b_value) Then
                    Return -1 * CompareInt(item_a_value, item_b_value)
                Else
                    Return -1 * [String].Compare(item_a_sub_item_text, item_b_sub_item_text)
                End If
            End If
        End Function
    End Class
    Private Sub LVcontent_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVcontent.ColumnClick
        Dim column_sort As New ColumnSort(e.Column)
        ' The direction comes from the current Sorting. None and Descending both give a descending
        ' pass, and Ascending gives an ascending one. Sorting is then flipped so the next click
        ' reverses it.
        column_sort.bAscending = (LVcontent.Sorting = SortOrder.Ascending)
        If column_sort.bAscending Then
            LVcontent.Sorting = SortOrder.Descending
        Else
            LVcontent.Sorting = SortOrder.Ascending
        End If
        ' Assigning the comparer makes the ListView sort at once; clearing it straight after keeps
        ' ColumnSort out of later inserts.
        LVcontent.ListViewItemSorter = column_sort
        LVcontent.ListViewItemSorter = Nothing
    End Sub
    ''' <summary>
    ''' Each tick adds one to the form field t.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        t = t + 1
    End Sub
    ''' <summary>
    ''' Form-level tick counter. The t declared inside frmmain_Load is a separate local String that
    ''' hides it there.
    ''' </summary>
    Dim t As Long

    ''' <summary>
    ''' Normalises codes first, then folds duplicate rows into one.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Application.DoEvents()
        Dim i, i2, j As Integer
        For i = 0 To LVcontent.Items.Count - 1
            For i2 = 0 To Form2.ComboBox1.Items.Count - 1
                ' Pairs are matched by index: ComboBox1 item i2 is replaced by ComboBox2 item i2
                ' in the code column, in order, so a later pair sees the output of earlier ones.
                ' Form2 is reached through its default instance.
                LVcontent.Items(i).SubItems(1).Text = Replace(LVcontent.Items(i).SubItems(1).Text, Form2.ComboBox1.Items(i2), Form2.ComboBox2.Items(i2))
            Next
        Next
        For i = 0 To LVcontent.Items.Count - 1
            ' j runs downward, so removing row j leaves the lower, still unvisited rows at their
            ' indexes.
            For j = LVcontent.Items.Count - 1 To i + 1 Step -1
                ' Rows merge when code, colour and size all match. Item name and price are not
                ' compared, and row i keeps its own.
                If LVcontent.Items(i).SubItems(1).Text = LVcontent.Items(j).SubItems(1).Text And LVcontent.Items(i).SubItems(3).Text = LVcontent.Items(j).SubItems(3).Text And LVcontent.Items(i).SubItems(5).Text = LVcontent.Items(j).SubItems(5).Text Then
                    ' Quantities add through Val, which reads leading digits, so "2" plus "3件"
                    ' gives 5. The sum is stored back as text.
                    LVcontent.Items(i).SubItems(6).Text = Val(LVcontent.Items(i).SubItems(6).Text) + Val(LVcontent.Items(j).SubItems(6).Text)
                    LVcontent.Items(j).Remove()
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' The caption follows the checkbox: checked means only the current page is parsed, and
    ''' unchecked means every page is.
    ''' </summary>
    Private Sub ChBsingle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChBsingle.CheckedChanged
        If ChBsingle.Checked Then
            Button4.Text = "分页获取数据"
        Else
            Button4.Text = "一键获取数据"
        End If
    End Sub

    ''' <summary>
    ''' Appends rows from a workbook laid out like the Excel export, with headers in row 1 and data
    ''' from row 2 in columns 2 to 7.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim oExcel As Excel.Application
        Dim oBook As Excel.Workbook
        Dim oSheet As Excel.Worksheet
        oExcel = CreateObject("Excel.Application")
        Dim FilePath As String   ' 路径
        OpenFileDialog1.Filter = "Excel文件（*.xls）|*.xls|Excel文件（*.xlsm）|*.xlsm|Excel文件（*.csv）|*.csv"
        OpenFileDialog1.FilterIndex = 1
        ' Cancelling quits the Excel instance already created, so no hidden Excel process is left
        ' behind.
        If OpenFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            oExcel.Quit()
            Exit Sub
        End If
        FilePath = OpenFileDialog1.FileName
        oBook = oExcel.Workbooks.Open(FilePath) '打开Excel  
        oExcel.Visible = False
        oSheet = oBook.Worksheets.Item(1) '取得sheet1  
        Dim rowsint As Integer '取得行数  
        ' UsedRange.Rows.Count is taken as the last row, which holds when the used range starts in
        ' row 1.
        rowsint = oSheet.UsedRange.Rows.Count
        Dim i As Integer
        For i = 2 To rowsint
            '循环  
            Dim lvi As New ListViewItem()
            ' The serial continues from the current list size, so imported rows follow any rows
            ' already present.
            lvi.Text = LVcontent.Items.Count + 1
            ' Values come from the sheet named Sheet1 in the first open workbook, while the row
            ' count came from the first worksheet; both are the same sheet when the first one
            ' bears that name. Columns 2 to 7 map in order to sub-items 1 to 6.
            lvi.SubItems.Add(oExcel.Workbooks(1).Sheets("Sheet1").Cells(i, 2).Value)
            lvi.SubItems.Add(oExcel.Workbooks(1).Sheets("Sheet1").Cells(i, 3).Value)
            lvi.SubItems.Add(oExcel.Workbooks(1).Sheets("Sheet1").Cells(i, 4).Value)
            lvi.SubItems.Add(oExcel.Workbooks(1).Sheets("Sheet1").Cells(i, 5).Value)
            lvi.SubItems.Add(oExcel.Workbooks(1).Sheets("Sheet1").Cells(i, 6).Value)
            lvi.SubItems.Add(oExcel.Workbooks(1).Sheets("Sheet1").Cells(i, 7).Value)
            LVcontent.Items.Add(lvi)
        Next
        oBook.Close(False)
        oExcel.Quit()
        oExcel = Nothing

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Shows today's date in the same yyyy-MM-dd form used for the default save name.
        MsgBox(Format(Today(), "yyyy-MM-dd"))
    End Sub

    ''' <summary>
    ''' Only when the browser reaches one specific home-page address is it sent on to the sold-items
    ''' list; any other page is left alone.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        '单独根据 URL 检查  
        If WebBrowser1.Url.AbsoluteUri = "http://www.taobao.com/?c_isScure=true&quicklogin=true&oslanguage&sr=1366*768&osVer=windows%7C6.1&naviVer=ie%7C8&from=tb" Then
            WebBrowser1.Navigate("http://trade.taobao.com/trade/itemlist/list_sold_items.htm?spm=a1z0e.1.10032.2.U4wa3v&token=null&user_type=1&_fmt.q._0.c=ALL&_fmt.q._0.au=PAID&event_submit_do_query=1&action=itemlist%2Fquery_action&nekot=")
        End If
    End Sub

    ''' <summary>
    ''' Scrapes order lines from WebBrowser1 into LVcontent and adds this run's money totals onto
    ''' the text boxes. Each wait is Thread.Sleep for Txttime.Text milliseconds plus DoEvents, so
    ''' results depend on the page having loaded within that time.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        lbllog.Text = "加载中,请耐心等待！"
        Dim started As Date = Now
        ' Rows already in the list were counted into the boxes when they were added.
        Dim firstNew As Integer = LVcontent.Items.Count
        If ChBsingle.Checked = False Then
            Dim goodsSum, orderSum, postageSum As Double
            ' When the pager hides page numbers, the link calling changePage('11') is clicked once
            ' before the page total is read.
            If InStr(WebBrowser1.Document.Body.InnerHtml, "显示更多页码") Then
                For Each link As HtmlElement In WebBrowser1.Document.GetElementsByTagName("a")
                    If link.OuterHtml.Contains("return changePage('" & 11 & "')") Then
                        link.InvokeMember("click")
                        Exit For '找到就结束循环
                    End If
                Next
            End If
            ' Txttime.Text is converted implicitly to Integer, so it must hold a number of
            ' milliseconds.
            System.Threading.Thread.Sleep(Txttime.Text)
            Application.DoEvents()
            Dim pageCount As Integer
            ' The page total comes from the max_page script variable; an empty capture cannot
            ' convert to Integer and raises an error.
            pageCount = Regex.Match(WebBrowser1.Document.Body.InnerHtml, "var max_page = ""([\S\s]*?)"";").Groups(1).Value
            ' Pages are visited from 1 to pageCount in order. If no link for page i is found, the page
            ' loaded is parsed only for page 1; for a later page it was parsed at i - 1.
            For i As Integer = 1 To pageCount
                Dim clicked As Boolean = False
                For Each link As HtmlElement In WebBrowser1.Document.GetElementsByTagName("a")
                    If link.OuterHtml.Contains("return changePage('" & i & "')") Then
                        link.InvokeMember("click")
                        clicked = True
                        lbllog.Text = "共" & pageCount & "页，正在打开第" & i & "页"
                        Exit For '找到就结束循环
                    End If
                Next
                If Not clicked AndAlso i > 1 Then Continue For
                System.Threading.Thread.Sleep(Txttime.Text)
                Application.DoEvents()
                ' One snapshot of InnerHtml per page feeds both the order totals and the item
                ' rows.
                Dim pageHtml As String = WebBrowser1.Document.Body.InnerHtml
                ' The patterns expect upper-case tag names and unquoted class values, so they
                ' match only markup in that form.
                Dim regex2 As New System.Text.RegularExpressions.Regex("<TD class=order-price([\S\s]*?)</TD></TR>")
                Dim m2 As System.Text.RegularExpressions.MatchCollection = regex2.Matches(pageHtml)
                Dim orderHtml As String
                For i2 As Integer = 0 To m2.Count - 1
                    orderHtml = m2(i2).Value
                    Dim orderPrice, postFee As String
                    orderPrice = Regex.Match(orderHtml, "<STRONG class=J_OrderPrice>([\S\s]*?)</STRONG>").Groups(1).Value
                    postFee = Regex.Match(orderHtml, "<SPAN class=J_PostFee>([\S\s]*?)</SPAN>").Groups(1).Value
                    ' Each captured amount is a String read with Val, so cents are kept and an
                    ' empty capture counts as 0.
                    orderSum += Val(orderPrice)
                    postageSum += Val(postFee)
                Next
                ' Item rows and order totals come from separate matches, so a page's row count and
                ' order count are independent.
                Dim regex1 As New System.Text.RegularExpressions.Regex("<DIV class=pic-info>([\S\s]*?)<BR></TD>")
                Dim m As System.Text.RegularExpressions.MatchCollection = regex1.Matches(pageHtml)
                Dim itemHtml As String
                For i2 As Integer = 0 To m.Count - 1
                    Dim lvi As New ListViewItem()
                    lvi.Text = LVcontent.Items.Count + 1
                    itemHtml = m(i2).Value
                    Dim colour, code, price, itemName, itemSize, quantity As String
                    ' Each field is a lazy capture inside the block; a field that is not found
                    ' becomes an empty string rather than stopping the row.
                    code = Regex.Match(itemHtml, "商家编码:([\S\s]*?)</DIV>").Groups(1).Value
                    ' The name is taken in two steps: first the desc block up to the line break
                    ' before a link, then the text of the link inside it that opens a new window.
                    itemName = Regex.Match(itemHtml, "<DIV class=desc>([\S\s]*?)<BR><A").Groups(1).Value
                    itemName = Regex.Match(itemName, "target=_blank>([\S\s]*?)</A>").Groups(1).Value
                    colour = Regex.Match(itemHtml, "<DIV class=props><SPAN>([\S\s]*?)</SPAN>").Groups(1).Value
                    ' Keeps the text after the first colon: "Colour:Red" has length 10 and the
                    ' colon at 7, so Right keeps 3 characters, "Red". With no colon, InStr is 0
                    ' and the whole text stays.
                    colour = Microsoft.VisualBasic.Right(colour, colour.Length - InStr(colour, ":"))
                    ' Strips the 图片色 and 图色 labels from the colour text.
                    colour = Replace(colour, "图片色", "")
                    colour = Replace(colour, "图色", "")
                    price = Regex.Match(itemHtml, "<TD class=price title=([\S\s]*?)>").Groups(1).Value
                    ' Size is the span right after the first closing span, trimmed after its colon
                    ' like colour. Removing 均码 leaves an empty size for one-size items.
                    itemSize = Regex.Match(itemHtml, "</SPAN><SPAN>([\S\s]*?)</SPAN>").Groups(1).Value
                    itemSize = Microsoft.VisualBasic.Right(itemSize, itemSize.Length - InStr(itemSize, ":"))
                    itemSize = Replace(itemSize, "均码", "")
                    ' Price and quantity come from the title attributes of the price and num
                    ' cells.
                    quantity = Regex.Match(itemHtml, "<TD class=num title=([\S\s]*?)>").Groups(1).Value
                    lvi.SubItems.Add(code)
                    lvi.SubItems.Add(itemName)
                    lvi.SubItems.Add(colour)
                    lvi.SubItems.Add(price)
                    lvi.SubItems.Add(itemSize)
                    lvi.SubItems.Add(quantity)
                    LVcontent.Items.Add(lvi)
                Next
            Next
            For i As Integer = firstNew To LVcontent.Items.Count - 1
                ' Price times quantity over the rows this click added. Val("12.50") * Val("2") = 25.
                goodsSum += Val(LVcontent.Items(i).SubItems(4).Text) * Val(LVcontent.Items(i).SubItems(6).Text)
            Next
            ' The elapsed time is whole seconds between the click and the end of parsing.
            lbllog.Text = "共" & pageCount & "页，共用时" & DateDiff(DateInterval.Second, started, Now) & "秒!"
            TextBox4.Text = LVcontent.Items.Count
            ' Each box's text is converted to Double before adding, so it must hold numeric text:
            ' 10 plus a goodsSum of 25 shows 35. TextBox4 shows the whole list size, not just the
            ' new rows.
            TextBox1.Text = TextBox1.Text + goodsSum
            TextBox2.Text = TextBox2.Text + orderSum
            TextBox3.Text = TextBox3.Text + postageSum


        Else
            ' Single-page mode parses only the page on screen after one wait, with the same
            ' patterns and totals as the loop above.
            Dim goodsSum, orderSum, postageSum As Double
            System.Threading.Thread.Sleep(Txttime.Text)
            Application.DoEvents()
            Dim pageHtml As String = WebBrowser1.Document.Body.InnerHtml
            Dim regex2 As New System.Text.RegularExpressions.Regex("<TD class=order-price([\S\s]*?)</TD></TR>")
            Dim m2 As System.Text.RegularExpressions.MatchCollection = regex2.Matches(pageHtml)
            Dim orderHtml As String
            For i2 As Integer = 0 To m2.Count - 1
                orderHtml = m2(i2).Value
                Dim orderPrice, postFee As String
                orderPrice = Regex.Match(orderHtml, "<STRONG class=J_OrderPrice>([\S\s]*?)</STRONG>").Groups(1).Value
                postFee = Regex.Match(orderHtml, "<SPAN class=J_PostFee>([\S\s]*?)</SPAN>").Groups(1).Value
                ' Same per-order summing as the multi-page branch.
                orderSum += Val(orderPrice)
                postageSum += Val(postFee)
            Next
            Dim regex1 As New System.Text.RegularExpressions.Regex("<DIV class=pic-info>([\S\s]*?)<BR></TD>")
            Dim m As System.Text.RegularExpressions.MatchCollection = regex1.Matches(pageHtml)
            Dim itemHtml As String
            For i2 As Integer = 0 To m.Count - 1
                Dim lvi As New ListViewItem()
                lvi.Text = LVcontent.Items.Count + 1
                itemHtml = m(i2).Value
                Dim colour, code, price, itemName, itemSize, quantity As String
                code = Regex.Match(itemHtml, "商家编码:([\S\s]*?)</DIV>").Groups(1).Value
                itemName = Regex.Match(itemHtml, "<DIV class=desc>([\S\s]*?)<BR><A").Groups(1).Value
                itemName = Regex.Match(itemName, "target=_blank>([\S\s]*?)</A>").Groups(1).Value
                colour = Regex.Match(itemHtml, "<DIV class=props><SPAN>([\S\s]*?)</SPAN>").Groups(1).Value
                colour = Microsoft.VisualBasic.Right(colour, colour.Length - InStr(colour, ":"))
                colour = Replace(colour, "图片色", "")
                colour = Replace(colour, "图色", "")
                price = Regex.Match(itemHtml, "<TD class=price title=([\S\s]*?)>").Groups(1).Value
                itemSize = Regex.Match(itemHtml, "</SPAN><SPAN>([\S\s]*?)</SPAN>").Groups(1).Value
                itemSize = Microsoft.VisualBasic.Right(itemSize, itemSize.Length - InStr(itemSize, ":"))
                itemSize = Replace(itemSize, "均码", "")
                quantity = Regex.Match(itemHtml, "<TD class=num title=([\S\s]*?)>").Groups(1).Value
                lvi.SubItems.Add(code)
                lvi.SubItems.Add(itemName)
                lvi.SubItems.Add(colour)
                lvi.SubItems.Add(price)
                lvi.SubItems.Add(itemSize)
                lvi.SubItems.Add(quantity)
                LVcontent.Items.Add(lvi)
            Next
            For i As Integer = firstNew To LVcontent.Items.Count - 1
                goodsSum += Val(LVcontent.Items(i).SubItems(4).Text) * Val(LVcontent.Items(i).SubItems(6).Text)
            Next
            lbllog.Text = "当前页面共用时" & DateDiff(DateInterval.Second, started, Now) & "秒"
            TextBox4.Text = LVcontent.Items.Count
            TextBox1.Text = TextBox1.Text + goodsSum
            TextBox2.Text = TextBox2.Text + orderSum
            TextBox3.Text = TextBox3.Text + postageSum
        End If
    End Sub
    ''' <summary>
    ''' Pumps the message queue a + 1 times rather than waiting a fixed time, so a = 0 still runs
    ''' DoEvents once.
    ''' </summary>
    Public Sub Delay(ByVal a As Integer)
        For i As Integer = 0 To a
            Application.DoEvents()
        Next
    End Sub

   
    Private Sub Btnlocal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btnlocal.Click

    End Sub

    ''' <summary>
    ''' Writes the current page's InnerHtml, the same text the Button4 patterns run against, to a
    ''' fixed file at the root of drive C. It overwrites any earlier file and uses the ANSI code
    ''' page.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim mFileStream As System.IO.FileStream
        Dim message As String
        Dim mStreamWriter As System.IO.StreamWriter
        mFileStream = New System.IO.FileStream("c:\1.txt", System.IO.FileMode.Create)
        mStreamWriter = New System.IO.StreamWriter(mFileStream, System.Text.Encoding.Default)
        message = WebBrowser1.Document.Body.InnerHtml
        mStreamWriter.Write(message)
        mStreamWriter.Close()
        mFileStream.Close()
    End Sub
End Class
'列排序类
