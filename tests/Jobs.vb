
''' <summary>
''' xUnit tests that run frmmain in process: each starts the form, fills or clicks its controls, and
''' asserts on list rows, totals, messages shown, files written or pages loaded. Jobs covers the
''' trial-use counter, the update check, sorting, editing the list and plain-text export. ExcelJobs
''' round-trips the list through an .xls file. FetchJobs reads the sold-items pages that the stub
''' server hands to the form's browser control. Two tests rewrite a served file under Site and put
''' the old text back in a Finally block, so a failed assertion leaves later tests the same pages.
''' </summary>
Public Class Jobs

    ''' <summary>
    ''' Reads the use counter kept under MyApp/set/times, counting a missing setting as 0.
    ''' </summary>
    Private Shared Function Times() As Long
        Return CLng(GetSetting("MyApp", "set", "times", "0"))
    End Function

    <Fact>
    Public Sub StartCountsThisRunAndShowsTheRemainingUses()
        ' The counter is read before Start so the expected message can be built from it: with 4
        ' earlier runs the form should say 996 uses remain, and the counter should then read 5.
        Dim before = Times()
        Using form = Start()
            Assert.Equal({"現在剩下:" & (1000 - before) & "次使用机会，好好珍惜！获取正式版本无限制、软件内置广告、软件定制请联系邮箱：service@shop.example，电话13900000000，QQ10000000"}, Messages)
            Assert.Equal(before + 1, Times())
            Assert.True(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateCheckPromptsOnlyWhenTheServedVersionDiffers()
        Dim tutorial = Path.Combine(Site, "help.example/tutorial")
        Start().Dispose()
        Dim served = File.ReadAllText(tutorial)
        ' Raising both the version and the date in the served tutorial page makes the form see a
        ' newer release; its prompt is Messages(1), after the remaining-uses notice.
        File.WriteAllText(tutorial, served.Replace(">1.5.0<", ">1.6.0<").Replace(">2014.6.30<", ">2015.1.1<"))
        Try
            Using form = Start("OK", "Cancel")
                Assert.Equal("有新版本：1.6.0,更新时间：2015.1.1", Messages(1))
                Assert.True(form.Visible)
            End Using
            ' With the tutorial page gone there is no version to compare, so only the
            ' remaining-uses message should appear, and the form still opens.
            File.Delete(tutorial)
            Using form = Start()
                Assert.Single(Messages)
                Assert.True(form.Visible)
            End Using
        Finally
            ' Restores the page so that later tests see version 1.5.0 again.
            File.WriteAllText(tutorial, served)
        End Try
    End Sub

    <Fact>
    Public Sub ColumnClickSortsDescendingThenAscendingWithNumbersAsNumbers()
        Using form = Start()
            form.TabControl1.SelectedIndex = 1
            AddRow(form, "A", "", "", "9", "", "1")
            AddRow(form, "B", "", "", "10", "", "1")
            AddRow(form, "C", "", "", "9.5", "", "1")
            ' OnColumnClick is protected, so reflection raises the click for column 4, the price
            ' column, where column 0 holds the row number and is left out of Rows.
            Dim clickHeader = Sub() GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.LVcontent, {New ColumnClickEventArgs(4)})
            clickHeader()
            Assert.Equal({"C,,,9.5,,1", "B,,,10,,1", "A,,,9,,1"}, Rows(form))
            form.LVcontent.Items.RemoveAt(0)
            ' The second click reverses the order of the two rows that remain: 9 before 10 shows a
            ' numeric comparison, since as text "10" would sort first.
            clickHeader()
            Assert.Equal({"A,,,9,,1", "B,,,10,,1"}, Rows(form))
        End Using
    End Sub

    <Fact>
    Public Sub UsedUpTrialSaysSoAndEnds()
        Dim home = Path.Combine(Site, "used-up")
        Dim store = Path.Combine(home, ".mono/registry/CurrentUser/software/vb and vba program settings/myapp/set")
        Directory.CreateDirectory(store)
        ' Writes the file that GetSetting reads under Mono for a user whose HOME is this folder,
        ' preset to 1000 uses, so only the separate process below sees a used-up trial.
        File.WriteAllText(Path.Combine(store, "values.xml"), "<values><value name=""times"" type=""string"">1000</value></values>")
        Start().Dispose()
        Dim program As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "part.exe") & """") With {.UseShellExecute = False}
        program.EnvironmentVariables("HOME") = home
        Using run = Process.Start(program)
            ' xdotool waits for a window titled exactly "part" and presses Return on it; the test
            ' passes only if that succeeds and the program then exits on its own within 20
            ' seconds.
            Dim user = Process.Start("xdotool", "search --sync --name ^part$ key Return")
            Assert.True(user.WaitForExit(20000) AndAlso user.ExitCode = 0)
            Assert.True(run.WaitForExit(20000))
        End Using
    End Sub

    <Fact>
    Public Sub SimplifyCodesReplacesMarketNamesThenMergesEqualRows()
        Using form = Start()
            AddRow(form, "A01 大西豪8F ", "裙", "红", "10", "M", "2")
            AddRow(form, "A01D", "裙2", "红", "11", "M", "3件")
            AddRow(form, "A01 金马1F ", "裙", "蓝", "10", "M", "1")
            AddRow(form, "A01D", "裙", "红", "10", "L", "1")
            Click(form.Button3)
            ' 大西豪8F becomes the suffix D and 金马1F is dropped. Rows 1 and 2 then share code A01D,
            ' colour 红 and size M, so they merge into one row of quantity 2+3=5 that keeps row 1's
            ' name and price, and the 件 of "3件" goes. Row 4 differs only in size and stays apart.
            Assert.Equal({"A01D,裙,红,10,M,5", "A01,裙,蓝,10,M,1", "A01D,裙,红,10,L,1"}, Rows(form))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteCheckedThenDeleteAll()
        Using form = Start()
            For Each code In {"A", "B", "C", "D"}
                AddRow(form, code, "", "", "", "", "1")
            Next
            ' Checking B and C (indexes 1 and 2) means Btndelcheck should leave only A and D.
            form.LVcontent.Items(1).Checked = True
            form.LVcontent.Items(2).Checked = True
            Click(form.Btndelcheck)
            Assert.Equal({"A,,,,,1", "D,,,,,1"}, Rows(form))
            Click(form.btnclear)
            Assert.Empty(form.LVcontent.Items)
        End Using
    End Sub

    <Fact>
    Public Sub SaveAsTxtAndDocWritesALineARow()
        Dim folder = Directory.CreateDirectory(Path.Combine(Site, "saved")).FullName
        Using form = Start()
            AddRow(form, "A01", "裙", "红", "10", "M", "2")
            AddRow(form, "B02", "裤", "黑", "20", "", "1")
            For Each extension In {".txt", ".doc"}
                ' Picks the format entry whose text begins with the extension, e.g. ".txt".
                form.CmBgeshi.Text = form.CmBgeshi.Items.Cast(Of String).First(Function(text) text.StartsWith(extension))
                Click(form.Btnsave, folder)
                ' Each row becomes code, colour, size and quantity plus 件, run together; B02 has
                ' no size, so its line is B02黑1件. The .doc file gets the same text, and the file
                ' name is today's date plus 订单.
                Assert.Equal("A01红M2件" & vbCrLf & "B02黑1件" & vbCrLf,
                             File.ReadAllText(Path.Combine(folder, Format(Today, "yyyy-MM-dd") & "订单" & extension)))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SinglePageBoxRenamesTheFetchButton()
        Using form = Start()
            ' Checking the box switches Button4 to page-by-page fetching, and unchecking it
            ' switches back.
            form.ChBsingle.Checked = True
            Assert.Equal("分页获取数据", form.Button4.Text)
            form.ChBsingle.Checked = False
            Assert.Equal("一键获取数据", form.Button4.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TutorialAndAdviceOpenInTheSystemBrowser()
        Using form = Start()
            ' The log gets one line for each URL opened in the system browser. Deleting it first
            ' means only this test's two URLs are counted.
            File.Delete(BrowserLog)
            Click(form.btnlearn)
            Click(form.Btnadvice)
            ' Polls up to 50 times at 100 ms, about 5 seconds, because the lines can appear some
            ' time after the clicks.
            For wait = 1 To 50
                If File.Exists(BrowserLog) AndAlso File.ReadAllLines(BrowserLog).Length = 2 Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Equal({"http://help.example/tutorial", "http://help.example/advice"}, File.ReadAllLines(BrowserLog))
        End Using
    End Sub
End Class

''' <summary>
''' Saves two rows as .xls, checks the file with NPOI directly, then clears the list and opens the
''' file back into it.
''' </summary>
Public Class ExcelJobs

    <Fact>
    Public Sub SaveAsXlsThenOpenBringsTheRowsBack()
        Dim folder = Directory.CreateDirectory(Path.Combine(Site, "xls")).FullName
        Dim file = Path.Combine(folder, Format(Today, "yyyy-MM-dd") & "订单.xls")
        Using form = Start()
            AddRow(form, "A01", "裙", "红", "10.5", "M", "2")
            AddRow(form, "B02", "裤", "黑", "20", "", "1")
            form.CmBgeshi.Text = ".xls文档"
            Click(form.Btnsave, folder)
            Using stream = IO.File.OpenRead(file)
                Dim sheet = New NPOI.HSSF.UserModel.HSSFWorkbook(stream).GetSheet("Sheet1")
                Assert.Equal({"序号", "商家编码", "宝贝名称", "颜色", "单价", "尺码", "数量"}, sheet.GetRow(0).Cells.Select(Function(c) c.StringCellValue))
                ' Columns 0, 2 and 4 (序号, 宝贝名称, 单价) are hidden in the saved sheet.
                Assert.Equal({True, False, True, False, True, False, False}, Enumerable.Range(0, 7).Select(Function(c) sheet.IsColumnHidden(c)))
                ' LastRowNum counts from 0, so 2 means the header plus the two rows.
                Assert.Equal(2, sheet.LastRowNum)
                ' Font.Name sets the workbook's default font, so both the header cell and a data
                ' cell carry 黑体.
                Assert.All({sheet.GetRow(0).GetCell(1), sheet.GetRow(1).GetCell(1)}, Sub(cell) Assert.Equal("黑体", cell.CellStyle.GetFont(sheet.Workbook).FontName))
            End Using
            Click(form.btnclear)
            ' Cancelling the open dialog must leave the cleared list empty.
            Click(form.Button1, "Cancel")
            Assert.Empty(form.LVcontent.Items)
            Click(form.Button1, file)
            ' On reading back, each quantity gets 件 added: "2" becomes "2件".
            Assert.Equal({"A01,裙,红,10.5,M,2件", "B02,裤,黑,20,,1件"}, Rows(form))
            ' The row-number column is rebuilt, so the second row's text is "2".
            Assert.Equal("2", form.LVcontent.Items(1).Text)
        End Using
    End Sub
End Class

Public Class FetchJobs

    Private Const List = "list_sold_items.htm"

    ''' <summary>
    ''' In order: row count, goods total (price times quantity), order total including postage, and
    ''' postage.
    ''' </summary>
    Private Shared Function Totals(ByVal form As frmmain) As String()
        Return {form.TextBox4.Text, form.TextBox1.Text, form.TextBox2.Text, form.TextBox3.Text}
    End Function

    <Fact>
    Public Sub FetchAllPagesAddsEveryItemAndTheTotals()
        Using form = Start()
            form.Txttime.Text = "100"
            WaitForPage(form, List)
            Click(form.Button4)
            Assert.Equal({"A01 大西豪8F ,雪纺连衣裙,红色,10.00,M,2", "B02 国大3F ,牛仔短裤,,12.50,,1", "A01 大西豪8F ,雪纺连衣裙,红色,10.00,M,1",
                          "C03 富丽2F ,针织开衫,黑色,15.00,L,2", "D04 女人街1F ,棉袜,白色,9.90,,1", "B02 国大3F ,牛仔短裤,蓝色,12.00,S,2",
                          "E05 机筑巷1F ,风衣,卡其色,60.00,XL,1", "A01 大西豪8F ,雪纺连衣裙,白色,10.00,S,2", "C03 富丽2F ,针织开衫,灰色,15.00,M,2",
                          "F06 金马1F ,发夹,粉色,5.00,,3", "E05 机筑巷1F ,风衣,黑色,40.00,L,1", "D04 女人街1F ,棉袜,黑色,10.00,,2",
                          "G07 大时代1F ,围巾,红色,15.00,,1"}, Rows(form))
            ' Worked check: 13 rows; price times quantity summed gives
            ' 20+12.5+10+30+9.9+24+60+20+30+15+40+20+15 = 306.4; adding 40 of postage gives 346.4.
            Assert.Equal({"13", "306.4", "346.4", "40"}, Totals(form))
            Click(form.Button4)
            ' A second fetch appends the same items again, and every total doubles.
            Assert.Equal({"26", "612.8", "692.8", "80"}, Totals(form))
        End Using
    End Sub

    <Fact>
    Public Sub FetchThisPageReadsOnlyTheLoadedPage()
        Using form = Start()
            form.Txttime.Text = "100"
            form.ChBsingle.Checked = True
            WaitForPage(form, List)
            Click(form.Button4)
            Assert.Equal(6, form.LVcontent.Items.Count)
            ' Only the items of the loaded first page are read, with totals for that page alone.
            Assert.Equal({"6", "106.4", "125.4", "19"}, Totals(form))
        End Using
    End Sub

    <Fact>
    Public Sub FetchAllOfMoreThanTenPages()
        Dim orders = Path.Combine(Site, "orders.txt")
        Dim served = File.ReadAllText(orders)
        ' 55 one-item orders make 11 pages at the server's default of five orders a page. That is
        ' past ten pages, where the list adds a more-pages marker, and every code must still
        ' arrive in order.
        File.WriteAllLines(orders, Enumerable.Range(1, 55).Select(Function(n) "1" & vbTab & "0" & vbTab & "P" & n & "|x|颜色:红|尺码:M|1|1"))
        Try
            Using form = Start()
                form.Txttime.Text = "100"
                WaitForPage(form, List)
                Click(form.Button4)
                Assert.Equal(Enumerable.Range(1, 55).Select(Function(n) "P" & n), Rows(form).Select(Function(row) row.Split(","c)(0)))
            End Using
        Finally
            File.WriteAllText(orders, served)
        End Try
    End Sub

    <Fact>
    Public Sub FetchAllReadsAListWithoutPageLinksOnce()
        Using form = Start()
            form.Txttime.Text = "100"
            WaitForPage(form, List)
            Dim page = New Net.WebClient().DownloadString(form.WebBrowser1.Url.GetLeftPart(UriPartial.Path) & "?pageNum=3")
            ' The copy of page 3 keeps its items but loses all links to other pages, so a fetch of
            ' all pages must read just this page once, giving its two items.
            File.WriteAllText(Path.Combine(Site, "shop.example/no-links.htm"), Text.RegularExpressions.Regex.Replace(page, "<A onclick=[^>]*>\d+</A>", ""))
            form.WebBrowser1.Navigate("http://shop.example/no-links.htm")
            WaitForPage(form, "no-links")
            Click(form.Button4)
            Assert.Equal({"D04 女人街1F ,棉袜,黑色,10.00,,2", "G07 大时代1F ,围巾,红色,15.00,,1"}, Rows(form))
        End Using
    End Sub

    <Fact>
    Public Sub OpenWebPageFollowsTheHomePageOnToTheList()
        Using form = Start()
            WaitForPage(form, List)
            Dim loaded As New List(Of String)
            AddHandler form.WebBrowser1.DocumentCompleted, Sub(sender, e) loaded.Add(e.Url.Host)
            form.cbnet.Text = "http://www.taobao.com/?c_isScure=true&quicklogin=true&oslanguage&sr=1366*768&osVer=windows%7C6.1&naviVer=ie%7C8&from=tb"
            Click(form.Button2)
            ' The program should go on from the home page to the sold-items list by itself, so two
            ' pages complete, in that order of hosts.
            WaitUntil(Function() loaded.Count = 2)
            Assert.Equal({"www.taobao.com", "trade.taobao.com"}, loaded)
            ' The first entry in cbnet should lead to a login page.
            form.cbnet.Text = CStr(form.cbnet.Items(0))
            Click(form.Button2)
            WaitForPage(form, "login.jhtml")
            Assert.Contains("登录页", form.WebBrowser1.Document.Body.InnerHtml)
        End Using
    End Sub
End Class
