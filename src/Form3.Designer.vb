<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.keytxt = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.zqxc = New System.Windows.Forms.NumericUpDown()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.urltxt = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ca = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.xcnum = New System.Windows.Forms.NumericUpDown()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.numlmit = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.jieduan = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.guolv = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.IPfile = New System.Windows.Forms.TextBox()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.dlca = New System.Windows.Forms.CheckBox()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button46 = New System.Windows.Forms.Button()
        Me.Button44 = New System.Windows.Forms.Button()
        Me.Button32 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.ListView3 = New System.Windows.Forms.ListView()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(960, 40)
        Me.PictureBox2.BackColor = System.Drawing.Color.SteelBlue
        Me.PictureBox3.Location = New System.Drawing.Point(890, 8)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox3.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox4.Location = New System.Drawing.Point(925, 8)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox4.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox5.Location = New System.Drawing.Point(10, 45)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(100, 32)
        Me.PictureBox5.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox6.Location = New System.Drawing.Point(120, 45)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(100, 32)
        Me.PictureBox6.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox7.Location = New System.Drawing.Point(230, 45)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(100, 32)
        Me.PictureBox7.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox8.Location = New System.Drawing.Point(340, 45)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(100, 32)
        Me.PictureBox8.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label1.Location = New System.Drawing.Point(10, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 20)
        Me.Label1.Text = "初始关键词"
        Me.keytxt.Location = New System.Drawing.Point(85, 10)
        Me.keytxt.Name = "keytxt"
        Me.keytxt.Size = New System.Drawing.Size(400, 21)
        Me.Button1.Location = New System.Drawing.Point(495, 9)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.Text = "选择"
        Me.Label3.Location = New System.Drawing.Point(10, 43)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 20)
        Me.Label3.Text = "搜索引擎"
        Me.ComboBox1.Location = New System.Drawing.Point(85, 40)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(150, 21)
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label4.Location = New System.Drawing.Point(250, 43)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 20)
        Me.Label4.Text = "线程数"
        Me.zqxc.Location = New System.Drawing.Point(305, 40)
        Me.zqxc.Name = "zqxc"
        Me.zqxc.Size = New System.Drawing.Size(60, 21)
        Me.zqxc.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.zqxc.Value = New Decimal(New Integer() {5, 0, 0, 0})
        Me.Button31.Location = New System.Drawing.Point(385, 39)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(75, 23)
        Me.Button31.Text = "开始"
        Me.Button30.Location = New System.Drawing.Point(470, 39)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(75, 23)
        Me.Button30.Text = "停止"
        Me.Button30.Enabled = False
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 75)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(920, 390)
        Me.GroupBox1.Text = "状态输出"
        Me.TextBox2.Location = New System.Drawing.Point(10, 20)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(900, 360)
        Me.TextBox2.Multiline = True
        Me.TextBox2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Label5.Location = New System.Drawing.Point(10, 13)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 20)
        Me.Label5.Text = "起始网址"
        Me.urltxt.Location = New System.Drawing.Point(85, 10)
        Me.urltxt.Name = "urltxt"
        Me.urltxt.Size = New System.Drawing.Size(400, 21)
        Me.Label7.Location = New System.Drawing.Point(500, 13)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(70, 20)
        Me.Label7.Text = "提取字段"
        Me.ca.Location = New System.Drawing.Point(575, 10)
        Me.ca.Name = "ca"
        Me.ca.Size = New System.Drawing.Size(120, 21)
        Me.ca.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label8.Location = New System.Drawing.Point(10, 43)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(70, 20)
        Me.Label8.Text = "线程数"
        Me.xcnum.Location = New System.Drawing.Point(85, 40)
        Me.xcnum.Name = "xcnum"
        Me.xcnum.Size = New System.Drawing.Size(60, 21)
        Me.xcnum.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.xcnum.Value = New Decimal(New Integer() {5, 0, 0, 0})
        Me.Label12.Location = New System.Drawing.Point(160, 43)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(70, 20)
        Me.Label12.Text = "页数限制"
        Me.numlmit.Location = New System.Drawing.Point(235, 40)
        Me.numlmit.Name = "numlmit"
        Me.numlmit.Size = New System.Drawing.Size(80, 21)
        Me.numlmit.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.Label13.Location = New System.Drawing.Point(330, 43)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(50, 20)
        Me.Label13.Text = "分隔符"
        Me.jieduan.Location = New System.Drawing.Point(385, 40)
        Me.jieduan.Name = "jieduan"
        Me.jieduan.Size = New System.Drawing.Size(40, 21)
        Me.jieduan.Text = ","
        Me.Button3.Location = New System.Drawing.Point(440, 39)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.Text = "开始"
        Me.Button4.Location = New System.Drawing.Point(525, 39)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.Text = "停止"
        Me.Button4.Enabled = False
        Me.Label15.Location = New System.Drawing.Point(10, 73)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(70, 20)
        Me.Label15.Text = "过滤词"
        Me.guolv.Location = New System.Drawing.Point(85, 70)
        Me.guolv.Name = "guolv"
        Me.guolv.Size = New System.Drawing.Size(250, 390)
        Me.guolv.Multiline = True
        Me.guolv.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.GroupBox2.Controls.Add(Me.TextBox5)
        Me.GroupBox2.Location = New System.Drawing.Point(345, 70)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(585, 395)
        Me.GroupBox2.Text = "提取状态输出"
        Me.TextBox5.Location = New System.Drawing.Point(10, 20)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(565, 365)
        Me.TextBox5.Multiline = True
        Me.TextBox5.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Label16.Location = New System.Drawing.Point(10, 13)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(70, 20)
        Me.Label16.Text = "代理文件"
        Me.IPfile.Location = New System.Drawing.Point(85, 10)
        Me.IPfile.Name = "IPfile"
        Me.IPfile.Size = New System.Drawing.Size(350, 21)
        Me.Button29.Location = New System.Drawing.Point(445, 9)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(75, 23)
        Me.Button29.Text = "选择"
        Me.Button28.Location = New System.Drawing.Point(530, 9)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(75, 23)
        Me.Button28.Text = "导入"
        Me.dlca.Location = New System.Drawing.Point(615, 11)
        Me.dlca.Name = "dlca"
        Me.dlca.Size = New System.Drawing.Size(130, 20)
        Me.dlca.Text = "带用户名密码"
        Me.Button19.Location = New System.Drawing.Point(755, 9)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(90, 23)
        Me.Button19.Text = "在线获取"
        Me.ListView1.Location = New System.Drawing.Point(10, 40)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(920, 390)
        Me.Button18.Location = New System.Drawing.Point(10, 438)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(90, 23)
        Me.Button18.Text = "检测"
        Me.Button46.Location = New System.Drawing.Point(110, 438)
        Me.Button46.Name = "Button46"
        Me.Button46.Size = New System.Drawing.Size(90, 23)
        Me.Button46.Text = "停止检测"
        Me.Button46.Enabled = False
        Me.Button44.Location = New System.Drawing.Point(210, 438)
        Me.Button44.Name = "Button44"
        Me.Button44.Size = New System.Drawing.Size(90, 23)
        Me.Button44.Text = "全部删除"
        Me.Button32.Location = New System.Drawing.Point(310, 438)
        Me.Button32.Name = "Button32"
        Me.Button32.Size = New System.Drawing.Size(90, 23)
        Me.Button32.Text = "删除选中"
        Me.Button2.Location = New System.Drawing.Point(410, 438)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(90, 23)
        Me.Button2.Text = "删除不可用"
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.TextBox1)
        Me.GroupBox5.Controls.Add(Me.Button5)
        Me.GroupBox5.Controls.Add(Me.Button6)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Controls.Add(Me.TextBox3)
        Me.GroupBox5.Controls.Add(Me.Button7)
        Me.GroupBox5.Controls.Add(Me.Button8)
        Me.GroupBox5.Controls.Add(Me.ListView2)
        Me.GroupBox5.Controls.Add(Me.CheckBox1)
        Me.GroupBox5.Controls.Add(Me.Button10)
        Me.GroupBox5.Controls.Add(Me.Button11)
        Me.GroupBox5.Controls.Add(Me.Button9)
        Me.GroupBox5.Controls.Add(Me.Button12)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Controls.Add(Me.TextBox4)
        Me.GroupBox5.Location = New System.Drawing.Point(5, 0)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(560, 470)
        Me.GroupBox5.Text = "谷歌关键词数据"
        Me.Label2.Location = New System.Drawing.Point(10, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 20)
        Me.Label2.Text = "CSV文件"
        Me.TextBox1.Location = New System.Drawing.Point(70, 19)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(300, 21)
        Me.Button5.Location = New System.Drawing.Point(380, 18)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(75, 23)
        Me.Button5.Text = "选择"
        Me.Button6.Location = New System.Drawing.Point(465, 18)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(75, 23)
        Me.Button6.Text = "导入"
        Me.Label6.Location = New System.Drawing.Point(10, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 20)
        Me.Label6.Text = "搜索"
        Me.TextBox3.Location = New System.Drawing.Point(70, 47)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(300, 21)
        Me.Button7.Location = New System.Drawing.Point(380, 46)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(75, 23)
        Me.Button7.Text = "搜索"
        Me.Button8.Location = New System.Drawing.Point(465, 46)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(75, 23)
        Me.Button8.Text = "刷新"
        Me.ListView2.Location = New System.Drawing.Point(10, 75)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(540, 250)
        Me.CheckBox1.Location = New System.Drawing.Point(10, 333)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(60, 20)
        Me.CheckBox1.Text = "全选"
        Me.Button10.Location = New System.Drawing.Point(75, 331)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(80, 23)
        Me.Button10.Text = "删除选中"
        Me.Button11.Location = New System.Drawing.Point(160, 331)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(80, 23)
        Me.Button11.Text = "全部删除"
        Me.Button9.Location = New System.Drawing.Point(245, 331)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(80, 23)
        Me.Button9.Text = "全部导出"
        Me.Button12.Location = New System.Drawing.Point(330, 331)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(80, 23)
        Me.Button12.Text = "复制选中"
        Me.Label9.Location = New System.Drawing.Point(10, 363)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(70, 20)
        Me.Label9.Text = "选中关键词"
        Me.TextBox4.Location = New System.Drawing.Point(85, 360)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(465, 100)
        Me.TextBox4.Multiline = True
        Me.TextBox4.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.GroupBox6.Controls.Add(Me.ListView3)
        Me.GroupBox6.Controls.Add(Me.CheckBox2)
        Me.GroupBox6.Controls.Add(Me.Button13)
        Me.GroupBox6.Controls.Add(Me.Button14)
        Me.GroupBox6.Controls.Add(Me.Button15)
        Me.GroupBox6.Controls.Add(Me.Label10)
        Me.GroupBox6.Controls.Add(Me.TextBox6)
        Me.GroupBox6.Controls.Add(Me.Button16)
        Me.GroupBox6.Controls.Add(Me.Button17)
        Me.GroupBox6.Location = New System.Drawing.Point(570, 0)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(365, 470)
        Me.GroupBox6.Text = "关键词库"
        Me.ListView3.Location = New System.Drawing.Point(10, 20)
        Me.ListView3.Name = "ListView3"
        Me.ListView3.Size = New System.Drawing.Size(345, 330)
        Me.CheckBox2.Location = New System.Drawing.Point(10, 358)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(60, 20)
        Me.CheckBox2.Text = "全选"
        Me.Button13.Location = New System.Drawing.Point(75, 356)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(80, 23)
        Me.Button13.Text = "刷新"
        Me.Button14.Location = New System.Drawing.Point(160, 356)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(80, 23)
        Me.Button14.Text = "删除选中"
        Me.Button15.Location = New System.Drawing.Point(245, 356)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(80, 23)
        Me.Button15.Text = "全部删除"
        Me.Label10.Location = New System.Drawing.Point(10, 393)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 20)
        Me.Label10.Text = "文件名"
        Me.TextBox6.Location = New System.Drawing.Point(75, 390)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(165, 21)
        Me.Button16.Location = New System.Drawing.Point(75, 420)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(80, 23)
        Me.Button16.Text = "全部导出"
        Me.Button17.Location = New System.Drawing.Point(160, 420)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(80, 23)
        Me.Button17.Text = "导出选中"
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.keytxt)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.ComboBox1)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.zqxc)
        Me.Panel1.Controls.Add(Me.Button31)
        Me.Panel1.Controls.Add(Me.Button30)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Location = New System.Drawing.Point(10, 82)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(940, 475)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.urltxt)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.ca)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.xcnum)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.numlmit)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.jieduan)
        Me.Panel2.Controls.Add(Me.Button3)
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.guolv)
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Location = New System.Drawing.Point(10, 82)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(940, 475)
        Me.Panel2.Visible = False
        Me.Panel3.Controls.Add(Me.Label16)
        Me.Panel3.Controls.Add(Me.IPfile)
        Me.Panel3.Controls.Add(Me.Button29)
        Me.Panel3.Controls.Add(Me.Button28)
        Me.Panel3.Controls.Add(Me.dlca)
        Me.Panel3.Controls.Add(Me.Button19)
        Me.Panel3.Controls.Add(Me.ListView1)
        Me.Panel3.Controls.Add(Me.Button18)
        Me.Panel3.Controls.Add(Me.Button46)
        Me.Panel3.Controls.Add(Me.Button44)
        Me.Panel3.Controls.Add(Me.Button32)
        Me.Panel3.Controls.Add(Me.Button2)
        Me.Panel3.Location = New System.Drawing.Point(10, 82)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(940, 475)
        Me.Panel3.Visible = False
        Me.Panel4.Controls.Add(Me.GroupBox5)
        Me.Panel4.Controls.Add(Me.GroupBox6)
        Me.Panel4.Location = New System.Drawing.Point(10, 82)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(940, 475)
        Me.Panel4.Visible = False
        Me.Panel6.Controls.Add(Me.Label11)
        Me.Panel6.Controls.Add(Me.Label14)
        Me.Panel6.Location = New System.Drawing.Point(0, 565)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(960, 35)
        Me.Panel6.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label11.Location = New System.Drawing.Point(10, 9)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 20)
        Me.Label11.Text = "云关键词系统"
        Me.Label14.Location = New System.Drawing.Point(120, 9)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(600, 20)
        Me.Label14.Text = ""
        Me.Timer1.Interval = 1000
        Me.Timer2.Interval = 1000
        Me.Timer3.Interval = 1000
        '
        'Form3
        '
        Me.ClientSize = New System.Drawing.Size(960, 600)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBox8)
        Me.Controls.Add(Me.PictureBox7)
        Me.Controls.Add(Me.PictureBox6)
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Form3"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "云关键词系统"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents urltxt As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ca As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents xcnum As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents numlmit As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents jieduan As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents guolv As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Button29 As System.Windows.Forms.Button
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button44 As System.Windows.Forms.Button
    Friend WithEvents Button32 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
End Class
