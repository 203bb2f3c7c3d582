<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmmain
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmmain))
        Me.cbnet = New System.Windows.Forms.ComboBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Btnlocal = New System.Windows.Forms.Button()
        Me.Btnsave = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.btnclear = New System.Windows.Forms.Button()
        Me.Btndelcheck = New System.Windows.Forms.Button()
        Me.btnlearn = New System.Windows.Forms.Button()
        Me.Btnadvice = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.Tbcode = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.LVcontent = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.lbllog = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Txttime = New System.Windows.Forms.TextBox()
        Me.ChBsingle = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CmBgeshi = New System.Windows.Forms.ComboBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbnet
        '
        Me.cbnet.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.cbnet.FormattingEnabled = True
        Me.cbnet.Items.AddRange(New Object() {"https://login.taobao.com/member/login.jhtml", "http://trade.taobao.com/trade/itemlist/list_sold_items.htm"})
        Me.cbnet.Location = New System.Drawing.Point(155, 12)
        Me.cbnet.Margin = New System.Windows.Forms.Padding(4)
        Me.cbnet.Name = "cbnet"
        Me.cbnet.Size = New System.Drawing.Size(471, 27)
        Me.cbnet.TabIndex = 0
        Me.cbnet.Text = "http://shop.example"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Btnlocal
        '
        Me.Btnlocal.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Btnlocal.Location = New System.Drawing.Point(369, 584)
        Me.Btnlocal.Margin = New System.Windows.Forms.Padding(4)
        Me.Btnlocal.Name = "Btnlocal"
        Me.Btnlocal.Size = New System.Drawing.Size(134, 36)
        Me.Btnlocal.TabIndex = 9
        Me.Btnlocal.Text = "获取本地数据" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Btnlocal.UseVisualStyleBackColor = True
        Me.Btnlocal.Visible = False
        '
        'Btnsave
        '
        Me.Btnsave.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Btnsave.Location = New System.Drawing.Point(926, 546)
        Me.Btnsave.Margin = New System.Windows.Forms.Padding(4)
        Me.Btnsave.Name = "Btnsave"
        Me.Btnsave.Size = New System.Drawing.Size(91, 41)
        Me.Btnsave.TabIndex = 10
        Me.Btnsave.Text = "保存订单"
        Me.Btnsave.UseVisualStyleBackColor = True
        '
        'btnclear
        '
        Me.btnclear.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnclear.Location = New System.Drawing.Point(347, 545)
        Me.btnclear.Margin = New System.Windows.Forms.Padding(4)
        Me.btnclear.Name = "btnclear"
        Me.btnclear.Size = New System.Drawing.Size(91, 41)
        Me.btnclear.TabIndex = 13
        Me.btnclear.Text = "删除所有"
        Me.btnclear.UseVisualStyleBackColor = True
        '
        'Btndelcheck
        '
        Me.Btndelcheck.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Btndelcheck.Location = New System.Drawing.Point(232, 544)
        Me.Btndelcheck.Margin = New System.Windows.Forms.Padding(4)
        Me.Btndelcheck.Name = "Btndelcheck"
        Me.Btndelcheck.Size = New System.Drawing.Size(91, 42)
        Me.Btndelcheck.TabIndex = 14
        Me.Btndelcheck.Text = "删除选中"
        Me.Btndelcheck.UseVisualStyleBackColor = True
        '
        'btnlearn
        '
        Me.btnlearn.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnlearn.Location = New System.Drawing.Point(120, 544)
        Me.btnlearn.Margin = New System.Windows.Forms.Padding(4)
        Me.btnlearn.Name = "btnlearn"
        Me.btnlearn.Size = New System.Drawing.Size(91, 41)
        Me.btnlearn.TabIndex = 15
        Me.btnlearn.Text = "使用教程"
        Me.btnlearn.UseVisualStyleBackColor = True
        '
        'Btnadvice
        '
        Me.Btnadvice.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Btnadvice.Location = New System.Drawing.Point(6, 544)
        Me.Btnadvice.Margin = New System.Windows.Forms.Padding(4)
        Me.Btnadvice.Name = "Btnadvice"
        Me.Btnadvice.Size = New System.Drawing.Size(92, 41)
        Me.Btnadvice.TabIndex = 17
        Me.Btnadvice.Text = "欢迎建议"
        Me.Btnadvice.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(6, 25)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1120, 510)
        Me.TabControl1.TabIndex = 18
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.WebBrowser1)
        Me.TabPage1.Controls.Add(Me.Tbcode)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Size = New System.Drawing.Size(1112, 482)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "查看网页"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(-4, 8)
        Me.WebBrowser1.Margin = New System.Windows.Forms.Padding(4)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(24, 24)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(1107, 466)
        Me.WebBrowser1.TabIndex = 17
        '
        'Tbcode
        '
        Me.Tbcode.Location = New System.Drawing.Point(162, 43)
        Me.Tbcode.Margin = New System.Windows.Forms.Padding(4)
        Me.Tbcode.Multiline = True
        Me.Tbcode.Name = "Tbcode"
        Me.Tbcode.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Tbcode.Size = New System.Drawing.Size(495, 246)
        Me.Tbcode.TabIndex = 19
        Me.Tbcode.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.LVcontent)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Size = New System.Drawing.Size(1112, 482)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "商家代码"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'LVcontent
        '
        Me.LVcontent.CheckBoxes = True
        Me.LVcontent.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader5, Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader3})
        Me.LVcontent.FullRowSelect = True
        Me.LVcontent.GridLines = True
        Me.LVcontent.Location = New System.Drawing.Point(4, 4)
        Me.LVcontent.Margin = New System.Windows.Forms.Padding(4)
        Me.LVcontent.Name = "LVcontent"
        Me.LVcontent.Size = New System.Drawing.Size(1100, 465)
        Me.LVcontent.TabIndex = 3
        Me.LVcontent.UseCompatibleStateImageBehavior = False
        Me.LVcontent.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "序号"
        Me.ColumnHeader1.Width = 41
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "商家编号"
        Me.ColumnHeader2.Width = 180
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "宝贝名称"
        Me.ColumnHeader5.Width = 400
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "颜色"
        Me.ColumnHeader7.Width = 100
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "单价"
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "尺码"
        Me.ColumnHeader9.Width = 80
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "数量"
        Me.ColumnHeader3.Width = 80
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(576, 548)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(91, 40)
        Me.Button5.TabIndex = 29
        Me.Button5.Text = "保存源代码"
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Visible = False
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button4.Location = New System.Drawing.Point(915, 6)
        Me.Button4.Margin = New System.Windows.Forms.Padding(4)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(113, 35)
        Me.Button4.TabIndex = 22
        Me.Button4.Text = "一键获取数据"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button2.Location = New System.Drawing.Point(634, 8)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(89, 33)
        Me.Button2.TabIndex = 20
        Me.Button2.Text = "打开网页"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(700, 547)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(91, 41)
        Me.Button3.TabIndex = 21
        Me.Button3.Text = "精简商码"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'lbllog
        '
        Me.lbllog.AutoSize = True
        Me.lbllog.Location = New System.Drawing.Point(7, 593)
        Me.lbllog.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbllog.Name = "lbllog"
        Me.lbllog.Size = New System.Drawing.Size(91, 14)
        Me.lbllog.TabIndex = 23
        Me.lbllog.Text = "准备就绪……"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(731, 17)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 16)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "时间设置：       毫秒"
        '
        'Txttime
        '
        Me.Txttime.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Txttime.Location = New System.Drawing.Point(810, 12)
        Me.Txttime.Margin = New System.Windows.Forms.Padding(4)
        Me.Txttime.Name = "Txttime"
        Me.Txttime.Size = New System.Drawing.Size(56, 26)
        Me.Txttime.TabIndex = 25
        Me.Txttime.Text = "3000"
        Me.Txttime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ChBsingle
        '
        Me.ChBsingle.AutoSize = True
        Me.ChBsingle.Location = New System.Drawing.Point(1036, 18)
        Me.ChBsingle.Margin = New System.Windows.Forms.Padding(4)
        Me.ChBsingle.Name = "ChBsingle"
        Me.ChBsingle.Size = New System.Drawing.Size(82, 18)
        Me.ChBsingle.TabIndex = 26
        Me.ChBsingle.Text = "单页获取"
        Me.ChBsingle.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(810, 547)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(91, 41)
        Me.Button1.TabIndex = 27
        Me.Button1.Text = "打开订单"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'CmBgeshi
        '
        Me.CmBgeshi.AllowDrop = True
        Me.CmBgeshi.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CmBgeshi.FormattingEnabled = True
        Me.CmBgeshi.Items.AddRange(New Object() {".txt文本", ".xls文档", ".doc文档"})
        Me.CmBgeshi.Location = New System.Drawing.Point(1024, 557)
        Me.CmBgeshi.Name = "CmBgeshi"
        Me.CmBgeshi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmBgeshi.Size = New System.Drawing.Size(98, 22)
        Me.CmBgeshi.TabIndex = 28
        Me.CmBgeshi.Text = ".txt文本"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(461, 553)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(90, 28)
        Me.Button6.TabIndex = 30
        Me.Button6.Text = "Button6"
        Me.Button6.UseVisualStyleBackColor = True
        Me.Button6.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(738, 595)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(78, 23)
        Me.TextBox1.TabIndex = 31
        Me.TextBox1.Text = "0"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(889, 593)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(78, 23)
        Me.TextBox2.TabIndex = 32
        Me.TextBox2.Text = "0"
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(1035, 593)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(78, 23)
        Me.TextBox3.TabIndex = 33
        Me.TextBox3.Text = "0"
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(641, 598)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 14)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "个  宝贝合计"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(822, 599)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 14)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "元   总计"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(973, 599)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 14)
        Me.Label4.TabIndex = 36
        Me.Label4.Text = "元  运费"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(593, 593)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(42, 23)
        Me.TextBox4.TabIndex = 37
        Me.TextBox4.Text = "0"
        Me.TextBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(524, 599)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 14)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "宝贝数量"
        '
        'frmmain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1126, 620)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Btnlocal)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.CmBgeshi)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.ChBsingle)
        Me.Controls.Add(Me.Txttime)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbllog)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Btnadvice)
        Me.Controls.Add(Me.btnlearn)
        Me.Controls.Add(Me.Btndelcheck)
        Me.Controls.Add(Me.btnclear)
        Me.Controls.Add(Me.Btnsave)
        Me.Controls.Add(Me.cbnet)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmmain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "淘商码 1.5.0 2014.6.30"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbnet As System.Windows.Forms.ComboBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Btnlocal As System.Windows.Forms.Button
    Friend WithEvents Btnsave As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnclear As System.Windows.Forms.Button
    Friend WithEvents Btndelcheck As System.Windows.Forms.Button
    Friend WithEvents btnlearn As System.Windows.Forms.Button
    Friend WithEvents Btnadvice As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents LVcontent As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Tbcode As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents lbllog As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Txttime As System.Windows.Forms.TextBox
    Friend WithEvents ChBsingle As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CmBgeshi As System.Windows.Forms.ComboBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label

End Class
