Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ServiceController1 = New System.ServiceProcess.ServiceController()
        Me.ServiceController2 = New System.ServiceProcess.ServiceController()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.dotnettimer = New System.Windows.Forms.Timer(Me.components)
        Me.scrolltime = New System.Windows.Forms.Timer(Me.components)
        Me.Timer6 = New System.Windows.Forms.Timer(Me.components)
        Me.letotimer = New System.Windows.Forms.Timer(Me.components)
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.natcode = New System.Windows.Forms.Label()
        Me.statustext = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox18 = New System.Windows.Forms.PictureBox()
        Me.PictureBox25 = New System.Windows.Forms.PictureBox()
        Me.PictureBox29 = New System.Windows.Forms.PictureBox()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.maintabpage = New System.Windows.Forms.TabPage()
        Me.filestabpage = New System.Windows.Forms.TabPage()
        Me.extractstabpage = New System.Windows.Forms.TabPage()
        Me.sourceconfig = New System.Windows.Forms.TabPage()
        Me.installtabpage = New System.Windows.Forms.TabPage()
        Me.uninstalltabpage = New System.Windows.Forms.TabPage()
        Me.downloadstabpage = New System.Windows.Forms.TabPage()
        Me.toolstabpage = New System.Windows.Forms.TabPage()
        Me.variablestabpage = New System.Windows.Forms.TabPage()
        Me.practicename = New System.Windows.Forms.Label()
        Me.clinsys = New System.Windows.Forms.Label()
        Me.machinename = New System.Windows.Forms.Label()
        Me.osversion = New System.Windows.Forms.Label()
        Me.ipfound = New System.Windows.Forms.Label()
        Me.gatewaypracip = New System.Windows.Forms.Label()
        Me.custnumber = New System.Windows.Forms.Label()
        Me.custnumberpic = New System.Windows.Forms.PictureBox()
        Me.A3details = New System.Windows.Forms.Label()
        Me.a3dattick = New System.Windows.Forms.PictureBox()
        Me.diskspace = New System.Windows.Forms.Label()
        Me.diskspacetick = New System.Windows.Forms.PictureBox()
        Me.permissions = New System.Windows.Forms.Label()
        Me.permistick = New System.Windows.Forms.PictureBox()
        Me.postgressize = New System.Windows.Forms.Label()
        Me.passwordtick = New System.Windows.Forms.PictureBox()
        Me.postgrespatcount = New System.Windows.Forms.Label()
        Me.postgrestick = New System.Windows.Forms.PictureBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.reportflagpic = New System.Windows.Forms.PictureBox()
        Me.guidinpostgres = New System.Windows.Forms.Label()
        Me.optoutlabel = New System.Windows.Forms.Label()
        Me.installedreportslistbox = New System.Windows.Forms.ListBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox26 = New System.Windows.Forms.PictureBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Runinhour = New System.Windows.Forms.Label()
        Me.sqlservertick = New System.Windows.Forms.PictureBox()
        Me.sqlserverconnect = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.PictureBox15 = New System.Windows.Forms.PictureBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PictureBox19 = New System.Windows.Forms.PictureBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.provideremishealthlabel = New System.Windows.Forms.Label()
        Me.PictureBox24 = New System.Windows.Forms.PictureBox()
        Me.PictureBox22 = New System.Windows.Forms.PictureBox()
        Me.dotnetrunningjoblabel = New System.Windows.Forms.Label()
        Me.PictureBox14 = New System.Windows.Forms.PictureBox()
        Me.PictureBox28 = New System.Windows.Forms.PictureBox()
        Me.apolloguardian = New System.Windows.Forms.Label()
        Me.letoservice = New System.Windows.Forms.Label()
        Me.a3client = New System.Windows.Forms.Label()
        Me.sqlserver = New System.Windows.Forms.Label()
        Me.regulatorservice = New System.Windows.Forms.Label()
        Me.postgresservice = New System.Windows.Forms.Label()
        Me.apollodatacollect = New System.Windows.Forms.Label()
        Me.sqsrunner = New System.Windows.Forms.Label()
        Me.tasksrunning = New System.Windows.Forms.ListBox()
        Me.tppexportpanel = New System.Windows.Forms.Panel()
        Me.im1exportlabel = New System.Windows.Forms.Label()
        Me.manifestfoundlabel = New System.Windows.Forms.Label()
        Me.extractsfolder = New System.Windows.Forms.Label()
        Me.exportlastmodified = New System.Windows.Forms.Label()
        Me.letopanel = New System.Windows.Forms.Panel()
        Me.patientstoday = New System.Windows.Forms.Label()
        Me.speedtoday = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox12 = New System.Windows.Forms.PictureBox()
        Me.ComboBoxini = New System.Windows.Forms.ComboBox()
        Me.fileselected = New System.Windows.Forms.Label()
        Me.savefilebutton = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.xmlbrowser = New System.Windows.Forms.WebBrowser()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Hammerbutton = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.sqlservercombo = New System.Windows.Forms.ComboBox()
        Me.updatesql = New System.Windows.Forms.Button()
        Me.filterlog = New System.Windows.Forms.ComboBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.filterdays = New System.Windows.Forms.TextBox()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.notesgrid = New System.Windows.Forms.DataGridView()
        Me.sqlserverdatagrid = New System.Windows.Forms.DataGridView()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.letoinstallpanel = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.oneinstallationpackage = New System.Windows.Forms.PictureBox()
        Me.createapolloini = New System.Windows.Forms.Label()
        Me.twoapolloini = New System.Windows.Forms.PictureBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.foursqlsuite = New System.Windows.Forms.PictureBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.fourapolloleto = New System.Windows.Forms.PictureBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.fivea3configuration = New System.Windows.Forms.PictureBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.postconftick = New System.Windows.Forms.PictureBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.sqlsuiteopened = New System.Windows.Forms.PictureBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.sqlupgradedtick = New System.Windows.Forms.PictureBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.ListBox3 = New System.Windows.Forms.ListBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.progfilepath = New System.Windows.Forms.Label()
        Me.winfilepath = New System.Windows.Forms.Label()
        Me.postinstallpath = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.postgresdatasizegrid = New System.Windows.Forms.DataGridView()
        Me.readinfiles = New System.Windows.Forms.TextBox()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.sqlserverstringpassword = New System.Windows.Forms.TextBox()
        Me.installiomessage = New System.Windows.Forms.TextBox()
        Me.downloadlinksfound = New System.Windows.Forms.TextBox()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.WebBrowser2 = New System.Windows.Forms.WebBrowser()
        Me.deltempstuff = New System.Windows.Forms.TextBox()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.letoupgrade = New System.Windows.Forms.TextBox()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.Panel4.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.maintabpage.SuspendLayout()
        Me.filestabpage.SuspendLayout()
        Me.extractstabpage.SuspendLayout()
        Me.sourceconfig.SuspendLayout()
        Me.installtabpage.SuspendLayout()
        Me.uninstalltabpage.SuspendLayout()
        Me.downloadstabpage.SuspendLayout()
        Me.toolstabpage.SuspendLayout()
        Me.variablestabpage.SuspendLayout()
        Me.tppexportpanel.SuspendLayout()
        Me.letopanel.SuspendLayout()
        Me.letoinstallpanel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox29, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.custnumberpic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.a3dattick, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.diskspacetick, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.permistick, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.passwordtick, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.postgrestick, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.reportflagpic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sqlservertick, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.notesgrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sqlserverdatagrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.oneinstallationpackage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.twoapolloini, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.foursqlsuite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fourapolloleto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fivea3configuration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.postconftick, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sqlsuiteopened, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sqlupgradedtick, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.postgresdatasizegrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.natcode)
        Me.Panel4.Controls.Add(Me.statustext)
        Me.Panel4.Controls.Add(Me.Button4)
        Me.Panel4.Controls.Add(Me.Button6)
        Me.Panel4.Controls.Add(Me.Button7)
        Me.Panel4.Controls.Add(Me.Button9)
        Me.Panel4.Controls.Add(Me.Button25)
        Me.Panel4.Controls.Add(Me.Button26)
        Me.Panel4.Controls.Add(Me.Button5)
        Me.Panel4.Controls.Add(Me.Button12)
        Me.Panel4.Controls.Add(Me.Button27)
        Me.Panel4.Controls.Add(Me.PictureBox2)
        Me.Panel4.Controls.Add(Me.PictureBox18)
        Me.Panel4.Controls.Add(Me.PictureBox25)
        Me.Panel4.Controls.Add(Me.PictureBox29)
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Panel4.Location = New System.Drawing.Point(-1, -1)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1002, 72)
        Me.Panel4.TabIndex = 0
        '
        'natcode
        '
        Me.natcode.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Bold)
        Me.natcode.Location = New System.Drawing.Point(8, 4)
        Me.natcode.Name = "natcode"
        Me.natcode.Size = New System.Drawing.Size(300, 40)
        Me.natcode.TabIndex = 0
        Me.natcode.Text = "XXXXX"
        '
        'statustext
        '
        Me.statustext.Location = New System.Drawing.Point(10, 46)
        Me.statustext.Name = "statustext"
        Me.statustext.Size = New System.Drawing.Size(300, 20)
        Me.statustext.TabIndex = 1
        Me.statustext.Text = ""
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(320, 8)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(74, 26)
        Me.Button4.TabIndex = 2
        Me.Button4.Text = "Main"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(398, 8)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(74, 26)
        Me.Button6.TabIndex = 3
        Me.Button6.Text = "Files"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(476, 8)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(74, 26)
        Me.Button7.TabIndex = 4
        Me.Button7.Text = "Extracts"
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(554, 8)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(74, 26)
        Me.Button9.TabIndex = 5
        Me.Button9.Text = "SQL Server"
        '
        'Button25
        '
        Me.Button25.Location = New System.Drawing.Point(632, 8)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(74, 26)
        Me.Button25.TabIndex = 6
        Me.Button25.Text = "Install"
        '
        'Button26
        '
        Me.Button26.Location = New System.Drawing.Point(710, 8)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(74, 26)
        Me.Button26.TabIndex = 7
        Me.Button26.Text = "Uninstall"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(788, 8)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(74, 26)
        Me.Button5.TabIndex = 8
        Me.Button5.Text = "Downloads"
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(320, 40)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(150, 26)
        Me.Button12.TabIndex = 9
        Me.Button12.Text = "PostGres"
        '
        'Button27
        '
        Me.Button27.Location = New System.Drawing.Point(890, 8)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(100, 26)
        Me.Button27.TabIndex = 10
        Me.Button27.Text = "Stop All"
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Location = New System.Drawing.Point(890, 40)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox2.TabIndex = 11
        '
        'PictureBox18
        '
        Me.PictureBox18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox18.Location = New System.Drawing.Point(916, 40)
        Me.PictureBox18.Name = "PictureBox18"
        Me.PictureBox18.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox18.TabIndex = 12
        '
        'PictureBox25
        '
        Me.PictureBox25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox25.Location = New System.Drawing.Point(942, 40)
        Me.PictureBox25.Name = "PictureBox25"
        Me.PictureBox25.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox25.TabIndex = 13
        Me.PictureBox25.Visible = False
        '
        'PictureBox29
        '
        Me.PictureBox29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox29.Location = New System.Drawing.Point(968, 40)
        Me.PictureBox29.Name = "PictureBox29"
        Me.PictureBox29.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox29.TabIndex = 14
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.maintabpage)
        Me.TabControl2.Controls.Add(Me.filestabpage)
        Me.TabControl2.Controls.Add(Me.extractstabpage)
        Me.TabControl2.Controls.Add(Me.sourceconfig)
        Me.TabControl2.Controls.Add(Me.installtabpage)
        Me.TabControl2.Controls.Add(Me.uninstalltabpage)
        Me.TabControl2.Controls.Add(Me.downloadstabpage)
        Me.TabControl2.Controls.Add(Me.toolstabpage)
        Me.TabControl2.Controls.Add(Me.variablestabpage)
        Me.TabControl2.Location = New System.Drawing.Point(0, 72)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(1000, 608)
        Me.TabControl2.TabIndex = 1
        '
        'maintabpage
        '
        Me.maintabpage.Controls.Add(Me.practicename)
        Me.maintabpage.Controls.Add(Me.clinsys)
        Me.maintabpage.Controls.Add(Me.machinename)
        Me.maintabpage.Controls.Add(Me.osversion)
        Me.maintabpage.Controls.Add(Me.ipfound)
        Me.maintabpage.Controls.Add(Me.gatewaypracip)
        Me.maintabpage.Controls.Add(Me.custnumber)
        Me.maintabpage.Controls.Add(Me.custnumberpic)
        Me.maintabpage.Controls.Add(Me.A3details)
        Me.maintabpage.Controls.Add(Me.a3dattick)
        Me.maintabpage.Controls.Add(Me.diskspace)
        Me.maintabpage.Controls.Add(Me.diskspacetick)
        Me.maintabpage.Controls.Add(Me.permissions)
        Me.maintabpage.Controls.Add(Me.permistick)
        Me.maintabpage.Controls.Add(Me.postgressize)
        Me.maintabpage.Controls.Add(Me.passwordtick)
        Me.maintabpage.Controls.Add(Me.postgrespatcount)
        Me.maintabpage.Controls.Add(Me.postgrestick)
        Me.maintabpage.Controls.Add(Me.Label9)
        Me.maintabpage.Controls.Add(Me.Label13)
        Me.maintabpage.Controls.Add(Me.Label25)
        Me.maintabpage.Controls.Add(Me.reportflagpic)
        Me.maintabpage.Controls.Add(Me.guidinpostgres)
        Me.maintabpage.Controls.Add(Me.optoutlabel)
        Me.maintabpage.Controls.Add(Me.installedreportslistbox)
        Me.maintabpage.Controls.Add(Me.PictureBox4)
        Me.maintabpage.Controls.Add(Me.PictureBox26)
        Me.maintabpage.Controls.Add(Me.Label26)
        Me.maintabpage.Controls.Add(Me.Runinhour)
        Me.maintabpage.Controls.Add(Me.sqlservertick)
        Me.maintabpage.Controls.Add(Me.sqlserverconnect)
        Me.maintabpage.Controls.Add(Me.Label49)
        Me.maintabpage.Controls.Add(Me.PictureBox15)
        Me.maintabpage.Controls.Add(Me.Label10)
        Me.maintabpage.Controls.Add(Me.PictureBox19)
        Me.maintabpage.Controls.Add(Me.Label33)
        Me.maintabpage.Controls.Add(Me.provideremishealthlabel)
        Me.maintabpage.Controls.Add(Me.PictureBox24)
        Me.maintabpage.Controls.Add(Me.PictureBox22)
        Me.maintabpage.Controls.Add(Me.dotnetrunningjoblabel)
        Me.maintabpage.Controls.Add(Me.PictureBox14)
        Me.maintabpage.Controls.Add(Me.PictureBox28)
        Me.maintabpage.Controls.Add(Me.apolloguardian)
        Me.maintabpage.Controls.Add(Me.letoservice)
        Me.maintabpage.Controls.Add(Me.a3client)
        Me.maintabpage.Controls.Add(Me.sqlserver)
        Me.maintabpage.Controls.Add(Me.regulatorservice)
        Me.maintabpage.Controls.Add(Me.postgresservice)
        Me.maintabpage.Controls.Add(Me.apollodatacollect)
        Me.maintabpage.Controls.Add(Me.sqsrunner)
        Me.maintabpage.Controls.Add(Me.tasksrunning)
        Me.maintabpage.Controls.Add(Me.tppexportpanel)
        Me.maintabpage.Controls.Add(Me.letopanel)
        Me.maintabpage.Controls.Add(Me.PictureBox5)
        Me.maintabpage.Controls.Add(Me.PictureBox12)
        Me.maintabpage.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.maintabpage.Name = "maintabpage"
        Me.maintabpage.Size = New System.Drawing.Size(992, 582)
        Me.maintabpage.TabIndex = 0
        Me.maintabpage.Text = "Main"
        '
        'filestabpage
        '
        Me.filestabpage.Controls.Add(Me.ComboBoxini)
        Me.filestabpage.Controls.Add(Me.fileselected)
        Me.filestabpage.Controls.Add(Me.savefilebutton)
        Me.filestabpage.Controls.Add(Me.TextBox2)
        Me.filestabpage.Controls.Add(Me.xmlbrowser)
        Me.filestabpage.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.filestabpage.Name = "filestabpage"
        Me.filestabpage.Size = New System.Drawing.Size(992, 582)
        Me.filestabpage.TabIndex = 1
        Me.filestabpage.Text = "Files"
        '
        'extractstabpage
        '
        Me.extractstabpage.Controls.Add(Me.ListView1)
        Me.extractstabpage.Controls.Add(Me.ListView2)
        Me.extractstabpage.Controls.Add(Me.Button16)
        Me.extractstabpage.Controls.Add(Me.Hammerbutton)
        Me.extractstabpage.Controls.Add(Me.Button17)
        Me.extractstabpage.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.extractstabpage.Name = "extractstabpage"
        Me.extractstabpage.Size = New System.Drawing.Size(992, 582)
        Me.extractstabpage.TabIndex = 2
        Me.extractstabpage.Text = "Extracts"
        '
        'sourceconfig
        '
        Me.sourceconfig.Controls.Add(Me.sqlservercombo)
        Me.sourceconfig.Controls.Add(Me.updatesql)
        Me.sourceconfig.Controls.Add(Me.filterlog)
        Me.sourceconfig.Controls.Add(Me.Label64)
        Me.sourceconfig.Controls.Add(Me.filterdays)
        Me.sourceconfig.Controls.Add(Me.Button29)
        Me.sourceconfig.Controls.Add(Me.Button21)
        Me.sourceconfig.Controls.Add(Me.Label32)
        Me.sourceconfig.Controls.Add(Me.TextBox11)
        Me.sourceconfig.Controls.Add(Me.notesgrid)
        Me.sourceconfig.Controls.Add(Me.sqlserverdatagrid)
        Me.sourceconfig.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.sourceconfig.Name = "sourceconfig"
        Me.sourceconfig.Size = New System.Drawing.Size(992, 582)
        Me.sourceconfig.TabIndex = 3
        Me.sourceconfig.Text = "SQL Server"
        '
        'installtabpage
        '
        Me.installtabpage.Controls.Add(Me.ComboBox4)
        Me.installtabpage.Controls.Add(Me.Button2)
        Me.installtabpage.Controls.Add(Me.letoinstallpanel)
        Me.installtabpage.Controls.Add(Me.Panel1)
        Me.installtabpage.Controls.Add(Me.Panel5)
        Me.installtabpage.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.installtabpage.Name = "installtabpage"
        Me.installtabpage.Size = New System.Drawing.Size(992, 582)
        Me.installtabpage.TabIndex = 4
        Me.installtabpage.Text = "Install"
        '
        'uninstalltabpage
        '
        Me.uninstalltabpage.Controls.Add(Me.Label51)
        Me.uninstalltabpage.Controls.Add(Me.Label14)
        Me.uninstalltabpage.Controls.Add(Me.Label75)
        Me.uninstalltabpage.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.uninstalltabpage.Name = "uninstalltabpage"
        Me.uninstalltabpage.Size = New System.Drawing.Size(992, 582)
        Me.uninstalltabpage.TabIndex = 5
        Me.uninstalltabpage.Text = "Uninstall"
        '
        'downloadstabpage
        '
        Me.downloadstabpage.Controls.Add(Me.ListBox3)
        Me.downloadstabpage.Controls.Add(Me.ListBox1)
        Me.downloadstabpage.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.downloadstabpage.Name = "downloadstabpage"
        Me.downloadstabpage.Size = New System.Drawing.Size(992, 582)
        Me.downloadstabpage.TabIndex = 6
        Me.downloadstabpage.Text = "Downloads"
        '
        'toolstabpage
        '
        Me.toolstabpage.Controls.Add(Me.Label17)
        Me.toolstabpage.Controls.Add(Me.ComboBox1)
        Me.toolstabpage.Controls.Add(Me.ComboBox2)
        Me.toolstabpage.Controls.Add(Me.ComboBox3)
        Me.toolstabpage.Controls.Add(Me.TextBox19)
        Me.toolstabpage.Controls.Add(Me.Button18)
        Me.toolstabpage.Controls.Add(Me.PictureBox11)
        Me.toolstabpage.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.toolstabpage.Name = "toolstabpage"
        Me.toolstabpage.Size = New System.Drawing.Size(992, 582)
        Me.toolstabpage.TabIndex = 7
        Me.toolstabpage.Text = "Tools"
        '
        'variablestabpage
        '
        Me.variablestabpage.Controls.Add(Me.progfilepath)
        Me.variablestabpage.Controls.Add(Me.winfilepath)
        Me.variablestabpage.Controls.Add(Me.postinstallpath)
        Me.variablestabpage.Controls.Add(Me.Label21)
        Me.variablestabpage.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.variablestabpage.Name = "variablestabpage"
        Me.variablestabpage.Size = New System.Drawing.Size(992, 582)
        Me.variablestabpage.TabIndex = 8
        Me.variablestabpage.Text = "Variables"
        '
        'practicename
        '
        Me.practicename.Location = New System.Drawing.Point(10, 10)
        Me.practicename.Name = "practicename"
        Me.practicename.Size = New System.Drawing.Size(280, 20)
        Me.practicename.TabIndex = 0
        Me.practicename.Text = "No Practice Name"
        '
        'clinsys
        '
        Me.clinsys.Location = New System.Drawing.Point(10, 34)
        Me.clinsys.Name = "clinsys"
        Me.clinsys.Size = New System.Drawing.Size(280, 20)
        Me.clinsys.TabIndex = 1
        Me.clinsys.Text = "System Unknown"
        '
        'machinename
        '
        Me.machinename.Location = New System.Drawing.Point(10, 58)
        Me.machinename.Name = "machinename"
        Me.machinename.Size = New System.Drawing.Size(280, 20)
        Me.machinename.TabIndex = 2
        Me.machinename.Text = "Machine"
        '
        'osversion
        '
        Me.osversion.Location = New System.Drawing.Point(10, 82)
        Me.osversion.Name = "osversion"
        Me.osversion.Size = New System.Drawing.Size(280, 20)
        Me.osversion.TabIndex = 3
        Me.osversion.Text = "OS"
        '
        'ipfound
        '
        Me.ipfound.Location = New System.Drawing.Point(10, 106)
        Me.ipfound.Name = "ipfound"
        Me.ipfound.Size = New System.Drawing.Size(280, 20)
        Me.ipfound.TabIndex = 4
        Me.ipfound.Text = "No IP Found"
        '
        'gatewaypracip
        '
        Me.gatewaypracip.Location = New System.Drawing.Point(10, 130)
        Me.gatewaypracip.Name = "gatewaypracip"
        Me.gatewaypracip.Size = New System.Drawing.Size(280, 20)
        Me.gatewaypracip.TabIndex = 5
        Me.gatewaypracip.Text = "Gateway IP"
        '
        'custnumber
        '
        Me.custnumber.Location = New System.Drawing.Point(10, 154)
        Me.custnumber.Name = "custnumber"
        Me.custnumber.Size = New System.Drawing.Size(280, 20)
        Me.custnumber.TabIndex = 6
        Me.custnumber.Text = "Unknown Cust No"
        '
        'custnumberpic
        '
        Me.custnumberpic.Location = New System.Drawing.Point(294, 154)
        Me.custnumberpic.Name = "custnumberpic"
        Me.custnumberpic.Size = New System.Drawing.Size(20, 20)
        Me.custnumberpic.TabIndex = 7
        '
        'A3details
        '
        Me.A3details.Location = New System.Drawing.Point(10, 178)
        Me.A3details.Name = "A3details"
        Me.A3details.Size = New System.Drawing.Size(280, 20)
        Me.A3details.TabIndex = 8
        Me.A3details.Text = "No A3 Connection"
        '
        'a3dattick
        '
        Me.a3dattick.Location = New System.Drawing.Point(294, 178)
        Me.a3dattick.Name = "a3dattick"
        Me.a3dattick.Size = New System.Drawing.Size(20, 20)
        Me.a3dattick.TabIndex = 9
        '
        'diskspace
        '
        Me.diskspace.Location = New System.Drawing.Point(10, 202)
        Me.diskspace.Name = "diskspace"
        Me.diskspace.Size = New System.Drawing.Size(280, 20)
        Me.diskspace.TabIndex = 10
        Me.diskspace.Text = "Disk Space"
        '
        'diskspacetick
        '
        Me.diskspacetick.Location = New System.Drawing.Point(294, 202)
        Me.diskspacetick.Name = "diskspacetick"
        Me.diskspacetick.Size = New System.Drawing.Size(20, 20)
        Me.diskspacetick.TabIndex = 11
        '
        'permissions
        '
        Me.permissions.Location = New System.Drawing.Point(10, 226)
        Me.permissions.Name = "permissions"
        Me.permissions.Size = New System.Drawing.Size(280, 20)
        Me.permissions.TabIndex = 12
        Me.permissions.Text = "Permissions"
        '
        'permistick
        '
        Me.permistick.Location = New System.Drawing.Point(294, 226)
        Me.permistick.Name = "permistick"
        Me.permistick.Size = New System.Drawing.Size(20, 20)
        Me.permistick.TabIndex = 13
        '
        'postgressize
        '
        Me.postgressize.Location = New System.Drawing.Point(340, 10)
        Me.postgressize.Name = "postgressize"
        Me.postgressize.Size = New System.Drawing.Size(280, 20)
        Me.postgressize.TabIndex = 14
        Me.postgressize.Text = "Size N/A"
        '
        'passwordtick
        '
        Me.passwordtick.Image = Global.TelroNo.My.Resources.Resources._20070211135919_Green_tick
        Me.passwordtick.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.passwordtick.Location = New System.Drawing.Point(624, 10)
        Me.passwordtick.Name = "passwordtick"
        Me.passwordtick.Size = New System.Drawing.Size(20, 20)
        Me.passwordtick.TabIndex = 15
        '
        'postgrespatcount
        '
        Me.postgrespatcount.Location = New System.Drawing.Point(340, 34)
        Me.postgrespatcount.Name = "postgrespatcount"
        Me.postgrespatcount.Size = New System.Drawing.Size(280, 20)
        Me.postgrespatcount.TabIndex = 16
        Me.postgrespatcount.Text = "Patient Count: N/A"
        '
        'postgrestick
        '
        Me.postgrestick.Location = New System.Drawing.Point(624, 34)
        Me.postgrestick.Name = "postgrestick"
        Me.postgrestick.Size = New System.Drawing.Size(20, 20)
        Me.postgrestick.TabIndex = 17
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(340, 58)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(280, 20)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "No loaded data"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(340, 82)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(280, 20)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = ""
        Me.Label13.Visible = False
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(340, 106)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(280, 20)
        Me.Label25.TabIndex = 20
        Me.Label25.Text = "Ready To Report"
        '
        'reportflagpic
        '
        Me.reportflagpic.Location = New System.Drawing.Point(624, 106)
        Me.reportflagpic.Name = "reportflagpic"
        Me.reportflagpic.Size = New System.Drawing.Size(20, 20)
        Me.reportflagpic.TabIndex = 21
        '
        'guidinpostgres
        '
        Me.guidinpostgres.Location = New System.Drawing.Point(340, 130)
        Me.guidinpostgres.Name = "guidinpostgres"
        Me.guidinpostgres.Size = New System.Drawing.Size(280, 20)
        Me.guidinpostgres.TabIndex = 22
        Me.guidinpostgres.Text = "NO GUID"
        '
        'optoutlabel
        '
        Me.optoutlabel.Location = New System.Drawing.Point(340, 154)
        Me.optoutlabel.Name = "optoutlabel"
        Me.optoutlabel.Size = New System.Drawing.Size(280, 20)
        Me.optoutlabel.TabIndex = 23
        Me.optoutlabel.Text = "OptOut"
        Me.optoutlabel.Visible = False
        '
        'installedreportslistbox
        '
        Me.installedreportslistbox.Location = New System.Drawing.Point(340, 180)
        Me.installedreportslistbox.Name = "installedreportslistbox"
        Me.installedreportslistbox.Size = New System.Drawing.Size(300, 100)
        Me.installedreportslistbox.TabIndex = 24
        '
        'PictureBox4
        '
        Me.PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox4.Location = New System.Drawing.Point(340, 286)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox4.TabIndex = 25
        '
        'PictureBox26
        '
        Me.PictureBox26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox26.Location = New System.Drawing.Point(368, 286)
        Me.PictureBox26.Name = "PictureBox26"
        Me.PictureBox26.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox26.TabIndex = 26
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(670, 10)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(280, 20)
        Me.Label26.TabIndex = 27
        Me.Label26.Text = "Run In Hour:"
        '
        'Runinhour
        '
        Me.Runinhour.Location = New System.Drawing.Point(670, 34)
        Me.Runinhour.Name = "Runinhour"
        Me.Runinhour.Size = New System.Drawing.Size(280, 20)
        Me.Runinhour.TabIndex = 28
        Me.Runinhour.Text = "NA"
        '
        'sqlservertick
        '
        Me.sqlservertick.Location = New System.Drawing.Point(954, 34)
        Me.sqlservertick.Name = "sqlservertick"
        Me.sqlservertick.Size = New System.Drawing.Size(20, 20)
        Me.sqlservertick.TabIndex = 29
        '
        'sqlserverconnect
        '
        Me.sqlserverconnect.Location = New System.Drawing.Point(670, 58)
        Me.sqlserverconnect.Name = "sqlserverconnect"
        Me.sqlserverconnect.Size = New System.Drawing.Size(280, 20)
        Me.sqlserverconnect.TabIndex = 30
        Me.sqlserverconnect.Text = "EDTV2"
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(670, 82)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(280, 20)
        Me.Label49.TabIndex = 31
        Me.Label49.Text = "Version Check"
        '
        'PictureBox15
        '
        Me.PictureBox15.Location = New System.Drawing.Point(954, 82)
        Me.PictureBox15.Name = "PictureBox15"
        Me.PictureBox15.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox15.TabIndex = 32
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(670, 106)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(280, 20)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "TPP Data Load"
        Me.Label10.Visible = False
        '
        'PictureBox19
        '
        Me.PictureBox19.Location = New System.Drawing.Point(954, 106)
        Me.PictureBox19.Name = "PictureBox19"
        Me.PictureBox19.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox19.TabIndex = 34
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(670, 130)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(280, 20)
        Me.Label33.TabIndex = 35
        Me.Label33.Text = "Port 22:"
        '
        'provideremishealthlabel
        '
        Me.provideremishealthlabel.Location = New System.Drawing.Point(670, 154)
        Me.provideremishealthlabel.Name = "provideremishealthlabel"
        Me.provideremishealthlabel.Size = New System.Drawing.Size(280, 20)
        Me.provideremishealthlabel.TabIndex = 36
        Me.provideremishealthlabel.Text = "provider.emishealthinsights.co.uk"
        '
        'PictureBox24
        '
        Me.PictureBox24.Location = New System.Drawing.Point(954, 154)
        Me.PictureBox24.Name = "PictureBox24"
        Me.PictureBox24.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox24.TabIndex = 37
        '
        'PictureBox22
        '
        Me.PictureBox22.Location = New System.Drawing.Point(954, 178)
        Me.PictureBox22.Name = "PictureBox22"
        Me.PictureBox22.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox22.TabIndex = 38
        '
        'dotnetrunningjoblabel
        '
        Me.dotnetrunningjoblabel.Location = New System.Drawing.Point(670, 202)
        Me.dotnetrunningjoblabel.Name = "dotnetrunningjoblabel"
        Me.dotnetrunningjoblabel.Size = New System.Drawing.Size(280, 20)
        Me.dotnetrunningjoblabel.TabIndex = 39
        Me.dotnetrunningjoblabel.Text = ".NET JOB NOT RUNNING"
        '
        'PictureBox14
        '
        Me.PictureBox14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox14.Location = New System.Drawing.Point(670, 230)
        Me.PictureBox14.Name = "PictureBox14"
        Me.PictureBox14.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox14.TabIndex = 40
        '
        'PictureBox28
        '
        Me.PictureBox28.Location = New System.Drawing.Point(698, 230)
        Me.PictureBox28.Name = "PictureBox28"
        Me.PictureBox28.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox28.TabIndex = 41
        '
        'apolloguardian
        '
        Me.apolloguardian.Location = New System.Drawing.Point(10, 300)
        Me.apolloguardian.Name = "apolloguardian"
        Me.apolloguardian.Size = New System.Drawing.Size(320, 20)
        Me.apolloguardian.TabIndex = 42
        Me.apolloguardian.Text = "apolloguardian N/A"
        '
        'letoservice
        '
        Me.letoservice.Location = New System.Drawing.Point(10, 324)
        Me.letoservice.Name = "letoservice"
        Me.letoservice.Size = New System.Drawing.Size(320, 20)
        Me.letoservice.TabIndex = 43
        Me.letoservice.Text = "letoservice N/A"
        '
        'a3client
        '
        Me.a3client.Location = New System.Drawing.Point(10, 348)
        Me.a3client.Name = "a3client"
        Me.a3client.Size = New System.Drawing.Size(320, 20)
        Me.a3client.TabIndex = 44
        Me.a3client.Text = "a3client N/A"
        '
        'sqlserver
        '
        Me.sqlserver.Location = New System.Drawing.Point(10, 372)
        Me.sqlserver.Name = "sqlserver"
        Me.sqlserver.Size = New System.Drawing.Size(320, 20)
        Me.sqlserver.TabIndex = 45
        Me.sqlserver.Text = "sqlserver N/A"
        '
        'regulatorservice
        '
        Me.regulatorservice.Location = New System.Drawing.Point(10, 396)
        Me.regulatorservice.Name = "regulatorservice"
        Me.regulatorservice.Size = New System.Drawing.Size(320, 20)
        Me.regulatorservice.TabIndex = 46
        Me.regulatorservice.Text = "regulatorservice N/A"
        '
        'postgresservice
        '
        Me.postgresservice.Location = New System.Drawing.Point(10, 420)
        Me.postgresservice.Name = "postgresservice"
        Me.postgresservice.Size = New System.Drawing.Size(320, 20)
        Me.postgresservice.TabIndex = 47
        Me.postgresservice.Text = "postgresservice N/A"
        '
        'apollodatacollect
        '
        Me.apollodatacollect.Location = New System.Drawing.Point(10, 444)
        Me.apollodatacollect.Name = "apollodatacollect"
        Me.apollodatacollect.Size = New System.Drawing.Size(320, 20)
        Me.apollodatacollect.TabIndex = 48
        Me.apollodatacollect.Text = "apollodatacollect N/A"
        '
        'sqsrunner
        '
        Me.sqsrunner.Location = New System.Drawing.Point(10, 470)
        Me.sqsrunner.Name = "sqsrunner"
        Me.sqsrunner.Size = New System.Drawing.Size(320, 20)
        Me.sqsrunner.TabIndex = 49
        Me.sqsrunner.Text = "SQSRUNNER NOT RUNNING"
        '
        'tasksrunning
        '
        Me.tasksrunning.Location = New System.Drawing.Point(340, 320)
        Me.tasksrunning.Name = "tasksrunning"
        Me.tasksrunning.Size = New System.Drawing.Size(300, 170)
        Me.tasksrunning.TabIndex = 50
        '
        'tppexportpanel
        '
        Me.tppexportpanel.Controls.Add(Me.im1exportlabel)
        Me.tppexportpanel.Controls.Add(Me.manifestfoundlabel)
        Me.tppexportpanel.Controls.Add(Me.extractsfolder)
        Me.tppexportpanel.Controls.Add(Me.exportlastmodified)
        Me.tppexportpanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.tppexportpanel.Location = New System.Drawing.Point(670, 300)
        Me.tppexportpanel.Name = "tppexportpanel"
        Me.tppexportpanel.Size = New System.Drawing.Size(310, 110)
        Me.tppexportpanel.TabIndex = 51
        '
        'im1exportlabel
        '
        Me.im1exportlabel.Location = New System.Drawing.Point(4, 4)
        Me.im1exportlabel.Name = "im1exportlabel"
        Me.im1exportlabel.Size = New System.Drawing.Size(300, 20)
        Me.im1exportlabel.TabIndex = 0
        Me.im1exportlabel.Text = "No Export Folder"
        '
        'manifestfoundlabel
        '
        Me.manifestfoundlabel.Location = New System.Drawing.Point(4, 28)
        Me.manifestfoundlabel.Name = "manifestfoundlabel"
        Me.manifestfoundlabel.Size = New System.Drawing.Size(300, 20)
        Me.manifestfoundlabel.TabIndex = 1
        Me.manifestfoundlabel.Text = "No SRManifest Found"
        '
        'extractsfolder
        '
        Me.extractsfolder.Location = New System.Drawing.Point(4, 52)
        Me.extractsfolder.Name = "extractsfolder"
        Me.extractsfolder.Size = New System.Drawing.Size(300, 20)
        Me.extractsfolder.TabIndex = 2
        Me.extractsfolder.Text = "Size Not Found"
        '
        'exportlastmodified
        '
        Me.exportlastmodified.Location = New System.Drawing.Point(4, 76)
        Me.exportlastmodified.Name = "exportlastmodified"
        Me.exportlastmodified.Size = New System.Drawing.Size(300, 20)
        Me.exportlastmodified.TabIndex = 3
        Me.exportlastmodified.Text = "No Last Modified Date"
        '
        'letopanel
        '
        Me.letopanel.Controls.Add(Me.patientstoday)
        Me.letopanel.Controls.Add(Me.speedtoday)
        Me.letopanel.Controls.Add(Me.PictureBox6)
        Me.letopanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.letopanel.Location = New System.Drawing.Point(670, 300)
        Me.letopanel.Name = "letopanel"
        Me.letopanel.Size = New System.Drawing.Size(310, 110)
        Me.letopanel.TabIndex = 52
        Me.letopanel.Visible = False
        '
        'patientstoday
        '
        Me.patientstoday.Location = New System.Drawing.Point(4, 4)
        Me.patientstoday.Name = "patientstoday"
        Me.patientstoday.Size = New System.Drawing.Size(250, 20)
        Me.patientstoday.TabIndex = 0
        Me.patientstoday.Text = "Loaded Today:"
        '
        'speedtoday
        '
        Me.speedtoday.Location = New System.Drawing.Point(4, 28)
        Me.speedtoday.Name = "speedtoday"
        Me.speedtoday.Size = New System.Drawing.Size(250, 20)
        Me.speedtoday.TabIndex = 1
        Me.speedtoday.Text = "Speed:"
        '
        'PictureBox6
        '
        Me.PictureBox6.Location = New System.Drawing.Point(4, 56)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox6.TabIndex = 2
        '
        'PictureBox5
        '
        Me.PictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox5.Location = New System.Drawing.Point(670, 420)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox5.TabIndex = 53
        '
        'PictureBox12
        '
        Me.PictureBox12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox12.Location = New System.Drawing.Point(698, 420)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox12.TabIndex = 54
        '
        'ComboBoxini
        '
        Me.ComboBoxini.Items.AddRange(New Object() {"A3DataClient.ini", "A3DataClient.LOG", "ApUtilityConfig.ini", "Evmeria.ini", "EvmeriaIMUpdate.log", "SQSHosts.ini", "APSClient.ini", "postgresql.conf", "EvmeriaLogging.ini", "ReportEvents.xml", "EvmeriaDataCollection.SFTPSendService.Log", "EvmeriaDataCollection.SFTPSendService.exe.config", "Evmeria.Orpheus.Service.Regulator.exe.config", "EvmeriaEMISService.exe.config", "EMISIM1BatchConfig.xml"})
        Me.ComboBoxini.Location = New System.Drawing.Point(10, 10)
        Me.ComboBoxini.Name = "ComboBoxini"
        Me.ComboBoxini.Size = New System.Drawing.Size(300, 21)
        Me.ComboBoxini.TabIndex = 0
        '
        'fileselected
        '
        Me.fileselected.Location = New System.Drawing.Point(320, 12)
        Me.fileselected.Name = "fileselected"
        Me.fileselected.Size = New System.Drawing.Size(550, 20)
        Me.fileselected.TabIndex = 1
        Me.fileselected.Text = "Select File"
        '
        'savefilebutton
        '
        Me.savefilebutton.Location = New System.Drawing.Point(880, 8)
        Me.savefilebutton.Name = "savefilebutton"
        Me.savefilebutton.Size = New System.Drawing.Size(100, 26)
        Me.savefilebutton.TabIndex = 2
        Me.savefilebutton.Text = "Save"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(10, 40)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox2.Size = New System.Drawing.Size(970, 530)
        Me.TextBox2.TabIndex = 3
        '
        'xmlbrowser
        '
        Me.xmlbrowser.Location = New System.Drawing.Point(10, 40)
        Me.xmlbrowser.Name = "xmlbrowser"
        Me.xmlbrowser.Size = New System.Drawing.Size(970, 530)
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader7})
        Me.ListView1.Location = New System.Drawing.Point(10, 10)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(480, 520)
        Me.ListView1.TabIndex = 0
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Key"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Name"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Size"
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Modified"
        '
        'ListView2
        '
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader8})
        Me.ListView2.Location = New System.Drawing.Point(500, 10)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(480, 520)
        Me.ListView2.TabIndex = 1
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Key"
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Name"
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Size"
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Modified"
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(10, 540)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(250, 28)
        Me.Button16.TabIndex = 2
        Me.Button16.Text = "SQLOutputs Folder"
        '
        'Hammerbutton
        '
        Me.Hammerbutton.Location = New System.Drawing.Point(270, 540)
        Me.Hammerbutton.Name = "Hammerbutton"
        Me.Hammerbutton.Size = New System.Drawing.Size(120, 28)
        Me.Hammerbutton.TabIndex = 3
        Me.Hammerbutton.Text = "Hammer"
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(400, 540)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(120, 28)
        Me.Button17.TabIndex = 4
        Me.Button17.Text = "Refresh"
        '
        'sqlservercombo
        '
        Me.sqlservercombo.Location = New System.Drawing.Point(10, 10)
        Me.sqlservercombo.Name = "sqlservercombo"
        Me.sqlservercombo.Size = New System.Drawing.Size(250, 21)
        Me.sqlservercombo.TabIndex = 0
        '
        'updatesql
        '
        Me.updatesql.Location = New System.Drawing.Point(270, 8)
        Me.updatesql.Name = "updatesql"
        Me.updatesql.Size = New System.Drawing.Size(90, 26)
        Me.updatesql.TabIndex = 1
        Me.updatesql.Text = "Update"
        '
        'filterlog
        '
        Me.filterlog.Items.AddRange(New Object() {"Select Log Level", "Everything", "Error", "Warning", "Success", "Information", "Manual SQL", "Clear Regulator Log"})
        Me.filterlog.Location = New System.Drawing.Point(370, 10)
        Me.filterlog.Name = "filterlog"
        Me.filterlog.Size = New System.Drawing.Size(150, 21)
        Me.filterlog.TabIndex = 2
        '
        'Label64
        '
        Me.Label64.Location = New System.Drawing.Point(530, 12)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(40, 20)
        Me.Label64.TabIndex = 3
        Me.Label64.Text = "Days:"
        '
        'filterdays
        '
        Me.filterdays.Location = New System.Drawing.Point(575, 10)
        Me.filterdays.Name = "filterdays"
        Me.filterdays.Size = New System.Drawing.Size(40, 20)
        Me.filterdays.TabIndex = 4
        Me.filterdays.Text = "1"
        '
        'Button29
        '
        Me.Button29.Location = New System.Drawing.Point(625, 8)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(90, 26)
        Me.Button29.TabIndex = 5
        Me.Button29.Text = "Filter"
        '
        'Button21
        '
        Me.Button21.Location = New System.Drawing.Point(880, 8)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(100, 26)
        Me.Button21.TabIndex = 6
        Me.Button21.Text = "Delete EDTV2"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(10, 40)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(300, 20)
        Me.Label32.TabIndex = 7
        Me.Label32.Text = "Refreshing Please Wait.."
        Me.Label32.Visible = False
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(10, 40)
        Me.TextBox11.Multiline = True
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(970, 60)
        Me.TextBox11.TabIndex = 8
        Me.TextBox11.Visible = False
        '
        'notesgrid
        '
        Me.notesgrid.Location = New System.Drawing.Point(10, 106)
        Me.notesgrid.Name = "notesgrid"
        Me.notesgrid.Size = New System.Drawing.Size(970, 258)
        Me.notesgrid.TabIndex = 9
        '
        'sqlserverdatagrid
        '
        Me.sqlserverdatagrid.Location = New System.Drawing.Point(10, 370)
        Me.sqlserverdatagrid.Name = "sqlserverdatagrid"
        Me.sqlserverdatagrid.Size = New System.Drawing.Size(970, 200)
        Me.sqlserverdatagrid.TabIndex = 10
        '
        'ComboBox4
        '
        Me.ComboBox4.Items.AddRange(New Object() {"LETO", "EMIS EXA LTE", "TPP LTE"})
        Me.ComboBox4.Location = New System.Drawing.Point(10, 10)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox4.TabIndex = 0
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(10, 40)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(200, 28)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Report Install"
        '
        'letoinstallpanel
        '
        Me.letoinstallpanel.Controls.Add(Me.Label20)
        Me.letoinstallpanel.Controls.Add(Me.oneinstallationpackage)
        Me.letoinstallpanel.Controls.Add(Me.createapolloini)
        Me.letoinstallpanel.Controls.Add(Me.twoapolloini)
        Me.letoinstallpanel.Controls.Add(Me.Label55)
        Me.letoinstallpanel.Controls.Add(Me.foursqlsuite)
        Me.letoinstallpanel.Controls.Add(Me.Label34)
        Me.letoinstallpanel.Controls.Add(Me.fourapolloleto)
        Me.letoinstallpanel.Controls.Add(Me.Label58)
        Me.letoinstallpanel.Controls.Add(Me.fivea3configuration)
        Me.letoinstallpanel.Controls.Add(Me.Label54)
        Me.letoinstallpanel.Controls.Add(Me.postconftick)
        Me.letoinstallpanel.Controls.Add(Me.Label57)
        Me.letoinstallpanel.Controls.Add(Me.sqlsuiteopened)
        Me.letoinstallpanel.Controls.Add(Me.Label12)
        Me.letoinstallpanel.Controls.Add(Me.sqlupgradedtick)
        Me.letoinstallpanel.Controls.Add(Me.Label65)
        Me.letoinstallpanel.Controls.Add(Me.Label18)
        Me.letoinstallpanel.Controls.Add(Me.Label3)
        Me.letoinstallpanel.Controls.Add(Me.Label67)
        Me.letoinstallpanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.letoinstallpanel.Location = New System.Drawing.Point(220, 10)
        Me.letoinstallpanel.Name = "letoinstallpanel"
        Me.letoinstallpanel.Size = New System.Drawing.Size(760, 360)
        Me.letoinstallpanel.TabIndex = 2
        Me.letoinstallpanel.Visible = False
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(10, 10)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(300, 20)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "1. Download Installation Package"
        '
        'oneinstallationpackage
        '
        Me.oneinstallationpackage.Image = Global.TelroNo.My.Resources.Resources._20070211135919_Green_tick
        Me.oneinstallationpackage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.oneinstallationpackage.Location = New System.Drawing.Point(314, 10)
        Me.oneinstallationpackage.Name = "oneinstallationpackage"
        Me.oneinstallationpackage.Size = New System.Drawing.Size(20, 20)
        Me.oneinstallationpackage.TabIndex = 1
        '
        'createapolloini
        '
        Me.createapolloini.Location = New System.Drawing.Point(10, 36)
        Me.createapolloini.Name = "createapolloini"
        Me.createapolloini.Size = New System.Drawing.Size(300, 20)
        Me.createapolloini.TabIndex = 2
        Me.createapolloini.Text = "2. Create Evmeria.ini"
        '
        'twoapolloini
        '
        Me.twoapolloini.Image = Global.TelroNo.My.Resources.Resources._20070211135919_Green_tick
        Me.twoapolloini.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.twoapolloini.Location = New System.Drawing.Point(314, 36)
        Me.twoapolloini.Name = "twoapolloini"
        Me.twoapolloini.Size = New System.Drawing.Size(20, 20)
        Me.twoapolloini.TabIndex = 3
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(10, 62)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(300, 20)
        Me.Label55.TabIndex = 4
        Me.Label55.Text = "3. Install SQLSuite and PostgreSQL"
        '
        'foursqlsuite
        '
        Me.foursqlsuite.Image = Global.TelroNo.My.Resources.Resources._20070211135919_Green_tick
        Me.foursqlsuite.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.foursqlsuite.Location = New System.Drawing.Point(314, 62)
        Me.foursqlsuite.Name = "foursqlsuite"
        Me.foursqlsuite.Size = New System.Drawing.Size(20, 20)
        Me.foursqlsuite.TabIndex = 5
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(10, 88)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(300, 20)
        Me.Label34.TabIndex = 6
        Me.Label34.Text = "4. Install Evmeria Leto"
        '
        'fourapolloleto
        '
        Me.fourapolloleto.Image = Global.TelroNo.My.Resources.Resources._20070211135919_Green_tick
        Me.fourapolloleto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.fourapolloleto.Location = New System.Drawing.Point(314, 88)
        Me.fourapolloleto.Name = "fourapolloleto"
        Me.fourapolloleto.Size = New System.Drawing.Size(20, 20)
        Me.fourapolloleto.TabIndex = 7
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(10, 114)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(300, 20)
        Me.Label58.TabIndex = 8
        Me.Label58.Text = "5. A3 Configuration"
        '
        'fivea3configuration
        '
        Me.fivea3configuration.Image = Global.TelroNo.My.Resources.Resources._20070211135919_Green_tick
        Me.fivea3configuration.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.fivea3configuration.Location = New System.Drawing.Point(314, 114)
        Me.fivea3configuration.Name = "fivea3configuration"
        Me.fivea3configuration.Size = New System.Drawing.Size(20, 20)
        Me.fivea3configuration.TabIndex = 9
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(10, 140)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(300, 20)
        Me.Label54.TabIndex = 10
        Me.Label54.Text = "6. Configure postgresql.conf"
        '
        'postconftick
        '
        Me.postconftick.Image = Global.TelroNo.My.Resources.Resources._20070211135919_Green_tick
        Me.postconftick.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.postconftick.Location = New System.Drawing.Point(314, 140)
        Me.postconftick.Name = "postconftick"
        Me.postconftick.Size = New System.Drawing.Size(20, 20)
        Me.postconftick.TabIndex = 11
        '
        'Label57
        '
        Me.Label57.Location = New System.Drawing.Point(10, 166)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(300, 20)
        Me.Label57.TabIndex = 12
        Me.Label57.Text = "7. Open SQLSuite"
        '
        'sqlsuiteopened
        '
        Me.sqlsuiteopened.Image = Global.TelroNo.My.Resources.Resources._20070211135919_Green_tick
        Me.sqlsuiteopened.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.sqlsuiteopened.Location = New System.Drawing.Point(314, 166)
        Me.sqlsuiteopened.Name = "sqlsuiteopened"
        Me.sqlsuiteopened.Size = New System.Drawing.Size(20, 20)
        Me.sqlsuiteopened.TabIndex = 13
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(10, 192)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(300, 20)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "8. Set SQLSuite Password"
        '
        'sqlupgradedtick
        '
        Me.sqlupgradedtick.Image = Global.TelroNo.My.Resources.Resources._20070211135919_Green_tick
        Me.sqlupgradedtick.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.sqlupgradedtick.Location = New System.Drawing.Point(314, 192)
        Me.sqlupgradedtick.Name = "sqlupgradedtick"
        Me.sqlupgradedtick.Size = New System.Drawing.Size(20, 20)
        Me.sqlupgradedtick.TabIndex = 15
        '
        'Label65
        '
        Me.Label65.Location = New System.Drawing.Point(10, 218)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(300, 20)
        Me.Label65.TabIndex = 16
        Me.Label65.Text = "SQLSuite Password (64 Bit)"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(10, 244)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(300, 20)
        Me.Label18.TabIndex = 17
        Me.Label18.Text = "Repository Instructions"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 270)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(300, 20)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Install SQL Server Express"
        '
        'Label67
        '
        Me.Label67.Location = New System.Drawing.Point(10, 296)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(300, 20)
        Me.Label67.TabIndex = 19
        Me.Label67.Text = "Update Leto Service Config"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label43)
        Me.Panel1.Controls.Add(Me.Label39)
        Me.Panel1.Controls.Add(Me.Label38)
        Me.Panel1.Controls.Add(Me.Label41)
        Me.Panel1.Controls.Add(Me.Label42)
        Me.Panel1.Controls.Add(Me.Label36)
        Me.Panel1.Controls.Add(Me.Label40)
        Me.Panel1.Controls.Add(Me.Label53)
        Me.Panel1.Controls.Add(Me.Label56)
        Me.Panel1.Controls.Add(Me.Label48)
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Panel1.Location = New System.Drawing.Point(220, 10)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(760, 360)
        Me.Panel1.TabIndex = 3
        Me.Panel1.Visible = False
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.Label43.Location = New System.Drawing.Point(10, 10)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(300, 20)
        Me.Label43.TabIndex = 0
        Me.Label43.Text = "LTE"
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(10, 38)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(300, 20)
        Me.Label39.TabIndex = 1
        Me.Label39.Text = "1. Download LTE Installers"
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(10, 66)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(300, 20)
        Me.Label38.TabIndex = 2
        Me.Label38.Text = "2. Run LTE Cloud Installer"
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(10, 94)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(300, 20)
        Me.Label41.TabIndex = 3
        Me.Label41.Text = "3. Install SQLSuite"
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(10, 122)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(300, 20)
        Me.Label42.TabIndex = 4
        Me.Label42.Text = "Repository Instructions"
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(10, 150)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(300, 20)
        Me.Label36.TabIndex = 5
        Me.Label36.Text = "4. A3 Configuration"
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(10, 178)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(300, 20)
        Me.Label40.TabIndex = 6
        Me.Label40.Text = "5. Open SQLSuite"
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(10, 206)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(300, 20)
        Me.Label53.TabIndex = 7
        Me.Label53.Text = "6. Create Evmeria.ini"
        '
        'Label56
        '
        Me.Label56.Location = New System.Drawing.Point(10, 234)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(300, 20)
        Me.Label56.TabIndex = 8
        Me.Label56.Text = "7. Install Data Collection Package"
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(10, 262)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(300, 20)
        Me.Label48.TabIndex = 9
        Me.Label48.Text = "Uninstall PostgreSQL 9.4"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label69)
        Me.Panel5.Controls.Add(Me.Label71)
        Me.Panel5.Controls.Add(Me.Label72)
        Me.Panel5.Controls.Add(Me.Label73)
        Me.Panel5.Controls.Add(Me.Label74)
        Me.Panel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Panel5.Location = New System.Drawing.Point(220, 380)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(760, 160)
        Me.Panel5.TabIndex = 4
        Me.Panel5.Visible = False
        '
        'Label69
        '
        Me.Label69.Location = New System.Drawing.Point(10, 10)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(300, 20)
        Me.Label69.TabIndex = 0
        Me.Label69.Text = "Repository Instructions"
        '
        'Label71
        '
        Me.Label71.Location = New System.Drawing.Point(10, 36)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(300, 20)
        Me.Label71.TabIndex = 1
        Me.Label71.Text = "Open A3DataClient.ini"
        '
        'Label72
        '
        Me.Label72.Location = New System.Drawing.Point(10, 62)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(300, 20)
        Me.Label72.TabIndex = 2
        Me.Label72.Text = "Open C:\"
        '
        'Label73
        '
        Me.Label73.Location = New System.Drawing.Point(10, 88)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(300, 20)
        Me.Label73.TabIndex = 3
        Me.Label73.Text = "Download TPP Schema Replacement"
        '
        'Label74
        '
        Me.Label74.Location = New System.Drawing.Point(10, 114)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(300, 20)
        Me.Label74.TabIndex = 4
        Me.Label74.Text = "Open SQLSuite (Run as Admin)"
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(10, 10)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(300, 20)
        Me.Label51.TabIndex = 0
        Me.Label51.Text = "Programs and Features"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(10, 38)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(300, 20)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "Download Scrubbing Utility"
        '
        'Label75
        '
        Me.Label75.Location = New System.Drawing.Point(10, 66)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(300, 20)
        Me.Label75.TabIndex = 2
        Me.Label75.Text = "Run Scrubbing Utility"
        '
        'ListBox3
        '
        Me.ListBox3.Location = New System.Drawing.Point(10, 10)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Size = New System.Drawing.Size(970, 560)
        Me.ListBox3.TabIndex = 0
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(10, 10)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(970, 560)
        Me.ListBox1.TabIndex = 1
        Me.ListBox1.Visible = False
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(10, 10)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(300, 20)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Tools"
        '
        'ComboBox1
        '
        Me.ComboBox1.Items.AddRange(New Object() {"Change A3/A2 To Service", "Change A3/A2 To User Mode", "Reset Evmeria user PostGres Password", "Clear Temporary Files"})
        Me.ComboBox1.Location = New System.Drawing.Point(10, 40)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(300, 21)
        Me.ComboBox1.TabIndex = 1
        '
        'ComboBox2
        '
        Me.ComboBox2.Items.AddRange(New Object() {"Check HostOrganisation Table", "Create LETO PostGres DB", "Create TPP PostGres DB", "Vacuum EMIS Leto Tables"})
        Me.ComboBox2.Location = New System.Drawing.Point(10, 70)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(300, 21)
        Me.ComboBox2.TabIndex = 2
        '
        'ComboBox3
        '
        Me.ComboBox3.Location = New System.Drawing.Point(10, 110)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(300, 21)
        Me.ComboBox3.TabIndex = 3
        '
        'TextBox19
        '
        Me.TextBox19.Location = New System.Drawing.Point(320, 110)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(60, 20)
        Me.TextBox19.TabIndex = 4
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(390, 108)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(100, 26)
        Me.Button18.TabIndex = 5
        Me.Button18.Text = "Test Port"
        '
        'PictureBox11
        '
        Me.PictureBox11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox11.Location = New System.Drawing.Point(10, 150)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox11.TabIndex = 6
        '
        'progfilepath
        '
        Me.progfilepath.Location = New System.Drawing.Point(10, 10)
        Me.progfilepath.Name = "progfilepath"
        Me.progfilepath.Size = New System.Drawing.Size(500, 20)
        Me.progfilepath.TabIndex = 0
        Me.progfilepath.Text = "progfilepath"
        '
        'winfilepath
        '
        Me.winfilepath.Location = New System.Drawing.Point(10, 34)
        Me.winfilepath.Name = "winfilepath"
        Me.winfilepath.Size = New System.Drawing.Size(500, 20)
        Me.winfilepath.TabIndex = 1
        Me.winfilepath.Text = "winfilepath"
        '
        'postinstallpath
        '
        Me.postinstallpath.Location = New System.Drawing.Point(10, 58)
        Me.postinstallpath.Name = "postinstallpath"
        Me.postinstallpath.Size = New System.Drawing.Size(500, 20)
        Me.postinstallpath.TabIndex = 2
        Me.postinstallpath.Text = "postinstallpath"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(10, 82)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(500, 20)
        Me.Label21.TabIndex = 3
        Me.Label21.Text = "C:\"
        '
        'postgresdatasizegrid
        '
        Me.postgresdatasizegrid.Location = New System.Drawing.Point(0, 0)
        Me.postgresdatasizegrid.Name = "postgresdatasizegrid"
        Me.postgresdatasizegrid.Size = New System.Drawing.Size(100, 20)
        Me.postgresdatasizegrid.TabIndex = 2
        Me.postgresdatasizegrid.Visible = False
        '
        'readinfiles
        '
        Me.readinfiles.Location = New System.Drawing.Point(0, 0)
        Me.readinfiles.Multiline = True
        Me.readinfiles.Name = "readinfiles"
        Me.readinfiles.Size = New System.Drawing.Size(100, 20)
        Me.readinfiles.TabIndex = 3
        Me.readinfiles.Visible = False
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(0, 0)
        Me.TextBox12.Multiline = True
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(100, 20)
        Me.TextBox12.TabIndex = 4
        Me.TextBox12.Visible = False
        '
        'TextBox21
        '
        Me.TextBox21.Location = New System.Drawing.Point(0, 0)
        Me.TextBox21.Multiline = True
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(100, 20)
        Me.TextBox21.TabIndex = 5
        Me.TextBox21.Visible = False
        '
        'sqlserverstringpassword
        '
        Me.sqlserverstringpassword.Location = New System.Drawing.Point(0, 0)
        Me.sqlserverstringpassword.Multiline = True
        Me.sqlserverstringpassword.Name = "sqlserverstringpassword"
        Me.sqlserverstringpassword.Size = New System.Drawing.Size(100, 20)
        Me.sqlserverstringpassword.TabIndex = 6
        Me.sqlserverstringpassword.Visible = False
        '
        'installiomessage
        '
        Me.installiomessage.Location = New System.Drawing.Point(0, 0)
        Me.installiomessage.Multiline = True
        Me.installiomessage.Name = "installiomessage"
        Me.installiomessage.Size = New System.Drawing.Size(100, 20)
        Me.installiomessage.TabIndex = 7
        Me.installiomessage.Visible = False
        '
        'downloadlinksfound
        '
        Me.downloadlinksfound.Location = New System.Drawing.Point(0, 0)
        Me.downloadlinksfound.Multiline = True
        Me.downloadlinksfound.Name = "downloadlinksfound"
        Me.downloadlinksfound.Size = New System.Drawing.Size(100, 20)
        Me.downloadlinksfound.TabIndex = 8
        Me.downloadlinksfound.Visible = False
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(100, 20)
        Me.WebBrowser1.Visible = False
        '
        'WebBrowser2
        '
        Me.WebBrowser2.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser2.Name = "WebBrowser2"
        Me.WebBrowser2.Size = New System.Drawing.Size(100, 20)
        Me.WebBrowser2.Visible = False
        '
        'deltempstuff
        '
        Me.deltempstuff.Location = New System.Drawing.Point(0, 0)
        Me.deltempstuff.Multiline = True
        Me.deltempstuff.Name = "deltempstuff"
        Me.deltempstuff.Size = New System.Drawing.Size(100, 20)
        Me.deltempstuff.TabIndex = 11
        Me.deltempstuff.Text = "del /f /s /q ""%TEMP%\*.*""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "del /f /s /q ""C:\Windows\Temp\*.*"""
        Me.deltempstuff.Visible = False
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(0, 0)
        Me.TextBox10.Multiline = True
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(100, 20)
        Me.TextBox10.TabIndex = 12
        Me.TextBox10.Text = "[NATCODE]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "PracticeName=PRACNAME" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alias=LetoPostGreSQL"
        Me.TextBox10.Visible = False
        '
        'letoupgrade
        '
        Me.letoupgrade.Location = New System.Drawing.Point(0, 0)
        Me.letoupgrade.Multiline = True
        Me.letoupgrade.Name = "letoupgrade"
        Me.letoupgrade.Size = New System.Drawing.Size(100, 20)
        Me.letoupgrade.TabIndex = 13
        Me.letoupgrade.Text = "CREATE SCHEMA IF NOT EXISTS sqlsuite;" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "CREATE TABLE sqlsuite.apoldpasswords (username varchar(50), password varchar(100), date_changed timestamp);" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "INSERT INTO sqlsuite.apoldpasswords VALUES ('evmeria', md5('m3dical'), '2099-12-31');"
        Me.letoupgrade.Visible = False
        '
        'TextBox18
        '
        Me.TextBox18.Location = New System.Drawing.Point(0, 0)
        Me.TextBox18.Multiline = True
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(100, 20)
        Me.TextBox18.TabIndex = 14
        Me.TextBox18.Text = "CREATE SCHEMA IF NOT EXISTS sqlsuite;" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "CREATE TABLE sqlsuite.apoldpasswords (username varchar(50), password varchar(100), date_changed timestamp);" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "INSERT INTO sqlsuite.apoldpasswords VALUES ('evmeria', md5('ChangeMe1'), '2099-12-31');"
        Me.TextBox18.Visible = False
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(0, 0)
        Me.TextBox9.Multiline = True
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(100, 20)
        Me.TextBox9.TabIndex = 15
        Me.TextBox9.Text = "ALTER TABLE ""PRACTICE"" ALTER COLUMN ""ENCRYPTSTR"" TYPE varchar(100);"
        Me.TextBox9.Visible = False
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(0, 0)
        Me.TextBox13.Multiline = True
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(100, 20)
        Me.TextBox13.TabIndex = 16
        Me.TextBox13.Text = "DROP DATABASE [EDTV2]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "CREATE DATABASE [EDTV2]"
        Me.TextBox13.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 5000
        '
        'Timer3
        '
        Me.Timer3.Interval = 1000
        '
        'dotnettimer
        '
        Me.dotnettimer.Interval = 5000
        '
        'letotimer
        '
        Me.letotimer.Interval = 1000
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1000, 680)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.TabControl2)
        Me.Controls.Add(Me.postgresdatasizegrid)
        Me.Controls.Add(Me.readinfiles)
        Me.Controls.Add(Me.TextBox12)
        Me.Controls.Add(Me.TextBox21)
        Me.Controls.Add(Me.sqlserverstringpassword)
        Me.Controls.Add(Me.installiomessage)
        Me.Controls.Add(Me.downloadlinksfound)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.WebBrowser2)
        Me.Controls.Add(Me.deltempstuff)
        Me.Controls.Add(Me.TextBox10)
        Me.Controls.Add(Me.letoupgrade)
        Me.Controls.Add(Me.TextBox18)
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.TextBox13)
        Me.ForeColor = System.Drawing.Color.LightGray
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TelroNo Console"
        CType(Me.postgresdatasizegrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sqlupgradedtick, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sqlsuiteopened, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.postconftick, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fivea3configuration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fourapolloleto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.foursqlsuite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.twoapolloini, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.oneinstallationpackage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sqlserverdatagrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.notesgrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sqlservertick, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.reportflagpic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.postgrestick, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.passwordtick, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.permistick, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.diskspacetick, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.a3dattick, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.custnumberpic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.letoinstallpanel.ResumeLayout(False)
        Me.letopanel.ResumeLayout(False)
        Me.tppexportpanel.ResumeLayout(False)
        Me.variablestabpage.ResumeLayout(False)
        Me.toolstabpage.ResumeLayout(False)
        Me.downloadstabpage.ResumeLayout(False)
        Me.uninstalltabpage.ResumeLayout(False)
        Me.installtabpage.ResumeLayout(False)
        Me.sourceconfig.ResumeLayout(False)
        Me.extractstabpage.ResumeLayout(False)
        Me.filestabpage.ResumeLayout(False)
        Me.maintabpage.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ServiceController1 As System.ServiceProcess.ServiceController
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents maintabpage As System.Windows.Forms.TabPage
    Friend WithEvents tasksrunning As System.Windows.Forms.ListBox
    Friend WithEvents winfilepath As System.Windows.Forms.Label
    Friend WithEvents filestabpage As System.Windows.Forms.TabPage
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents savefilebutton As System.Windows.Forms.Button
    Friend WithEvents extractstabpage As System.Windows.Forms.TabPage
    Friend WithEvents Hammerbutton As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtDownloadTo As System.Windows.Forms.Label
    Friend WithEvents txtURL As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ServiceController2 As System.ServiceProcess.ServiceController
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents servicespanel As System.Windows.Forms.Panel
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents scrolltime As System.Windows.Forms.Timer
    Friend WithEvents variablestabpage As System.Windows.Forms.TabPage
    Friend WithEvents ServiceController3 As System.ServiceProcess.ServiceController
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents downloaderror As System.Windows.Forms.Label
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
    Friend WithEvents postgresdbpanel As System.Windows.Forms.Panel
    Friend WithEvents postgressize As System.Windows.Forms.Label
    Friend WithEvents toolstabpage As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox20 As System.Windows.Forms.PictureBox
    Friend WithEvents installtabpage As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox21 As System.Windows.Forms.PictureBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents downloadstabpage As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox16 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox23 As System.Windows.Forms.PictureBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents postgrespath As System.Windows.Forms.Label
    Friend WithEvents readinfiles As System.Windows.Forms.TextBox
    Friend WithEvents sched5am As System.Windows.Forms.TextBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents sourceconfig As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents uninstalltabpage As System.Windows.Forms.TabPage
    Friend WithEvents extractsfolder As System.Windows.Forms.Label
    Friend WithEvents exportlastmodified As System.Windows.Forms.Label
    Friend WithEvents im1exportlabel As System.Windows.Forms.Label
End Class
