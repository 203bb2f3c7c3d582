Imports System.IO
Imports System.Text
Imports 淘商码

Public Class Jobs

    Private Shared Function Times() As Long
        Return CLng(GetSetting("MyApp", "set", "times", "0"))
    End Function

    <Fact>
    Public Sub StartCountsThisRunAndShowsTheRemainingUses()
        SaveSetting("MyApp", "set", "times", "0")
        Using form = Start()
            Assert.Equal({"現在剩下:1000次使用机会，好好珍惜！获取正式版本无限制、软件内置广告、软件定制请联系邮箱：service@shop.example，电话13900000000，QQ10000000"}, Messages)
            Assert.Equal(1, Times())
            Assert.True(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateCheckPromptsOnlyWhenTheServedVersionDiffers()
        Dim tutorial = Path.Combine(Site, "help.example/tutorial")
        Start().Dispose()
        Dim served = File.ReadAllText(tutorial)
        File.WriteAllText(tutorial, served.Replace(">1.5.0<", ">1.6.0<").Replace(">2014.6.30<", ">2015.1.1<"))
        Try
            Using form = Start("OK", "Cancel")
                Assert.Equal("有新版本：1.6.0,更新时间：2015.1.1", Messages(1))
                Assert.True(form.Visible)
            End Using
        Finally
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
            Dim clickHeader = Sub() GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.LVcontent, {New ColumnClickEventArgs(4)})
            clickHeader()
            Assert.Equal({"C,,,9.5,,1", "B,,,10,,1", "A,,,9,,1"}, Rows(form))
            form.LVcontent.Items.RemoveAt(0)
            clickHeader()
            Assert.Equal({"A,,,9,,1", "B,,,10,,1"}, Rows(form))
        End Using
    End Sub

    <Fact>
    Public Sub UsedUpTrialSaysSoAndEnds()
        Dim home = Path.Combine(Site, "used-up")
        Dim store = Path.Combine(home, ".mono/registry/CurrentUser/software/vb and vba program settings/myapp/set")
        Directory.CreateDirectory(store)
        File.WriteAllText(Path.Combine(store, "values.xml"), "<values><value name=""times"" type=""string"">1000</value></values>")
        Start().Dispose()
        Dim program As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "part.exe") & """") With {.UseShellExecute = False}
        program.EnvironmentVariables("HOME") = home
        Using run = Process.Start(program)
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
            Assert.Equal({"A01D,裙,红,10,M,5", "A01,裙,蓝,10,M,1", "A01D,裙,红,10,L,1"}, Rows(form))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteCheckedThenDeleteAll()
        Using form = Start()
            For Each code In {"A", "B", "C", "D"}
                AddRow(form, code, "", "", "", "", "1")
            Next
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
                form.CmBgeshi.Text = form.CmBgeshi.Items.Cast(Of String).First(Function(text) text.StartsWith(extension))
                Click(form.Btnsave, folder)
                Assert.Equal("A01红M2件" & vbCrLf & "B02黑1件" & vbCrLf,
                             File.ReadAllText(Path.Combine(folder, Format(Today, "yyyy-MM-dd") & "订单" & extension)))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SinglePageBoxRenamesTheFetchButton()
        Using form = Start()
            form.ChBsingle.Checked = True
            Assert.Equal("分页获取数据", form.Button4.Text)
            form.ChBsingle.Checked = False
            Assert.Equal("一键获取数据", form.Button4.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TutorialAndAdviceOpenInTheSystemBrowser()
        Using form = Start()
            File.Delete(BrowserLog)
            Click(form.btnlearn)
            Click(form.Btnadvice)
            For wait = 1 To 50
                If File.Exists(BrowserLog) AndAlso File.ReadAllLines(BrowserLog).Length = 2 Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Equal({"http://help.example/tutorial", "http://help.example/advice"}, File.ReadAllLines(BrowserLog))
        End Using
    End Sub
End Class
