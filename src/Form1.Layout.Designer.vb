' Form1's controls and their places: the browse, edit and search panels share the left side, the map
' fills the right with the drawn-points list and the height chart under it (Form1_Load and
' Form1_Resize move and size several of them).
Partial Class Form1

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewFromICAOToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewGateParkingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MapsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BingSatelliteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GoogleSatelliteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchProfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CouatlConfigToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.LogsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErrorLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyWalkersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WalkersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LeftPushbackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RightPushbackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteWalkersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyCateringFrontRouteToRearToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckForUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HomePageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GSXLatestUpdateInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ListBox3 = New System.Windows.Forms.ListBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ListBox7 = New System.Windows.Forms.ListBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ListBox8 = New System.Windows.Forms.ListBox()
        Me.CheckBox19 = New System.Windows.Forms.CheckBox()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.CheckBox17 = New System.Windows.Forms.CheckBox()
        Me.CheckBox20 = New System.Windows.Forms.CheckBox()
        Me.CheckBox14 = New System.Windows.Forms.CheckBox()
        Me.CheckBox13 = New System.Windows.Forms.CheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.ListBox15 = New System.Windows.Forms.ListBox()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ListBox10 = New System.Windows.Forms.ListBox()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ListBox5 = New System.Windows.Forms.ListBox()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.PictureBox12 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.ListBox13 = New System.Windows.Forms.ListBox()
        Me.ListBox11 = New System.Windows.Forms.ListBox()
        Me.ListBox12 = New System.Windows.Forms.ListBox()
        Me.ListBox6 = New System.Windows.Forms.ListBox()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.PictureBox13 = New System.Windows.Forms.PictureBox()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.PictureBox14 = New System.Windows.Forms.PictureBox()
        Me.CheckBox21 = New System.Windows.Forms.CheckBox()
        Me.CheckBox24 = New System.Windows.Forms.CheckBox()
        Me.CheckBox25 = New System.Windows.Forms.CheckBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.CheckBox22 = New System.Windows.Forms.CheckBox()
        Me.CheckBox15 = New System.Windows.Forms.CheckBox()
        Me.CheckBox23 = New System.Windows.Forms.CheckBox()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.CheckBox16 = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.ListBox4 = New System.Windows.Forms.ListBox()
        Me.lv1 = New System.Windows.Forms.ListView()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.GMapControl1 = New GMap.NET.WindowsForms.GMapControl()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox18 = New System.Windows.Forms.CheckBox()
        Me.marker_ = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.ListBox17 = New System.Windows.Forms.ListBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.MenuStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.MapsToolStripMenuItem, Me.ToolStripMenuItem1, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1360, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewFromICAOToolStripMenuItem, Me.NewGateParkingToolStripMenuItem, Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.ToolStripSeparator2, Me.ToolStripMenuItem11, Me.ToolStripSeparator1, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Text = "File"
        '
        'NewFromICAOToolStripMenuItem
        '
        Me.NewFromICAOToolStripMenuItem.Name = "NewFromICAOToolStripMenuItem"
        Me.NewFromICAOToolStripMenuItem.Text = "New From ICAO..."
        '
        'NewGateParkingToolStripMenuItem
        '
        Me.NewGateParkingToolStripMenuItem.Name = "NewGateParkingToolStripMenuItem"
        Me.NewGateParkingToolStripMenuItem.Text = "New Gate/Parking..."
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Text = "Open..."
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Text = "Save As..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3, Me.ToolStripMenuItem4, Me.ToolStripMenuItem5, Me.ToolStripMenuItem6, Me.ToolStripMenuItem7, Me.ToolStripMenuItem8, Me.ToolStripMenuItem9, Me.ToolStripMenuItem10})
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Text = "Recent Files"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsToolStripMenuItem2})
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'SettingsToolStripMenuItem2
        '
        Me.SettingsToolStripMenuItem2.Name = "SettingsToolStripMenuItem2"
        Me.SettingsToolStripMenuItem2.Text = "Profile Folder..."
        '
        'MapsToolStripMenuItem
        '
        Me.MapsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BingSatelliteToolStripMenuItem, Me.GoogleSatelliteToolStripMenuItem, Me.ToolStripMenuItem2})
        Me.MapsToolStripMenuItem.Name = "MapsToolStripMenuItem"
        Me.MapsToolStripMenuItem.Text = "Maps"
        '
        'BingSatelliteToolStripMenuItem
        '
        Me.BingSatelliteToolStripMenuItem.Name = "BingSatelliteToolStripMenuItem"
        Me.BingSatelliteToolStripMenuItem.Text = "Bing Satellite"
        '
        'GoogleSatelliteToolStripMenuItem
        '
        Me.GoogleSatelliteToolStripMenuItem.Name = "GoogleSatelliteToolStripMenuItem"
        Me.GoogleSatelliteToolStripMenuItem.Text = "Google Satellite"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Text = "Bing Map"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SearchProfileToolStripMenuItem, Me.ToolStripMenuItem14, Me.ToolStripMenuItem15, Me.CouatlConfigToolStripMenuItem, Me.ToolStripSeparator3, Me.LogsToolStripMenuItem, Me.ErrorLogToolStripMenuItem, Me.ToolStripSeparator4, Me.CopyWalkersToolStripMenuItem, Me.PasteWalkersToolStripMenuItem, Me.CopyCateringFrontRouteToRearToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Text = "Tools"
        '
        'SearchProfileToolStripMenuItem
        '
        Me.SearchProfileToolStripMenuItem.Name = "SearchProfileToolStripMenuItem"
        Me.SearchProfileToolStripMenuItem.Text = "Search Profile"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Text = "Edit ini"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Text = "Edit py Script"
        '
        'CouatlConfigToolStripMenuItem
        '
        Me.CouatlConfigToolStripMenuItem.Name = "CouatlConfigToolStripMenuItem"
        Me.CouatlConfigToolStripMenuItem.Text = "Add-on Config"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'LogsToolStripMenuItem
        '
        Me.LogsToolStripMenuItem.Name = "LogsToolStripMenuItem"
        Me.LogsToolStripMenuItem.Text = "Log"
        '
        'ErrorLogToolStripMenuItem
        '
        Me.ErrorLogToolStripMenuItem.Name = "ErrorLogToolStripMenuItem"
        Me.ErrorLogToolStripMenuItem.Text = "Error Log"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'CopyWalkersToolStripMenuItem
        '
        Me.CopyWalkersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WalkersToolStripMenuItem, Me.ToolStripMenuItem12, Me.ToolStripMenuItem13, Me.LeftPushbackToolStripMenuItem, Me.RightPushbackToolStripMenuItem})
        Me.CopyWalkersToolStripMenuItem.Name = "CopyWalkersToolStripMenuItem"
        Me.CopyWalkersToolStripMenuItem.Text = "Copy Route"
        '
        'WalkersToolStripMenuItem
        '
        Me.WalkersToolStripMenuItem.Name = "WalkersToolStripMenuItem"
        Me.WalkersToolStripMenuItem.Text = "Walkers"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Text = "Boarding"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Text = "Deboarding"
        '
        'LeftPushbackToolStripMenuItem
        '
        Me.LeftPushbackToolStripMenuItem.Name = "LeftPushbackToolStripMenuItem"
        Me.LeftPushbackToolStripMenuItem.Text = "Left Pushback"
        '
        'RightPushbackToolStripMenuItem
        '
        Me.RightPushbackToolStripMenuItem.Name = "RightPushbackToolStripMenuItem"
        Me.RightPushbackToolStripMenuItem.Text = "Right Pushback"
        '
        'PasteWalkersToolStripMenuItem
        '
        Me.PasteWalkersToolStripMenuItem.Name = "PasteWalkersToolStripMenuItem"
        Me.PasteWalkersToolStripMenuItem.Text = "Paste Route"
        '
        'CopyCateringFrontRouteToRearToolStripMenuItem
        '
        Me.CopyCateringFrontRouteToRearToolStripMenuItem.Name = "CopyCateringFrontRouteToRearToolStripMenuItem"
        Me.CopyCateringFrontRouteToRearToolStripMenuItem.Text = "Copy Catering Front Route To Rear"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckForUpdateToolStripMenuItem, Me.HomePageToolStripMenuItem, Me.GSXLatestUpdateInfoToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'CheckForUpdateToolStripMenuItem
        '
        Me.CheckForUpdateToolStripMenuItem.Name = "CheckForUpdateToolStripMenuItem"
        Me.CheckForUpdateToolStripMenuItem.Text = "Check For Update"
        '
        'HomePageToolStripMenuItem
        '
        Me.HomePageToolStripMenuItem.Name = "HomePageToolStripMenuItem"
        Me.HomePageToolStripMenuItem.Text = "Home Page"
        '
        'GSXLatestUpdateInfoToolStripMenuItem
        '
        Me.GSXLatestUpdateInfoToolStripMenuItem.Name = "GSXLatestUpdateInfoToolStripMenuItem"
        Me.GSXLatestUpdateInfoToolStripMenuItem.Text = "Update Notes"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Label2)
        Me.Panel9.Controls.Add(Me.PictureBox1)
        Me.Panel9.Controls.Add(Me.ListBox3)
        Me.Panel9.Controls.Add(Me.TextBox3)
        Me.Panel9.Controls.Add(Me.Button5)
        Me.Panel9.Controls.Add(Me.Label3)
        Me.Panel9.Controls.Add(Me.ListBox1)
        Me.Panel9.Controls.Add(Me.Label22)
        Me.Panel9.Controls.Add(Me.ListBox2)
        Me.Panel9.Controls.Add(Me.Label6)
        Me.Panel9.Controls.Add(Me.ListBox7)
        Me.Panel9.Controls.Add(Me.PictureBox3)
        Me.Panel9.Controls.Add(Me.Label21)
        Me.Panel9.Controls.Add(Me.Label1)
        Me.Panel9.Controls.Add(Me.ListBox8)
        Me.Panel9.Controls.Add(Me.CheckBox19)
        Me.Panel9.Controls.Add(Me.Button29)
        Me.Panel9.Controls.Add(Me.CheckBox17)
        Me.Panel9.Controls.Add(Me.CheckBox20)
        Me.Panel9.Controls.Add(Me.CheckBox14)
        Me.Panel9.Controls.Add(Me.CheckBox13)
        Me.Panel9.Controls.Add(Me.Label26)
        Me.Panel9.Controls.Add(Me.TextBox13)
        Me.Panel9.Controls.Add(Me.Button23)
        Me.Panel9.Controls.Add(Me.Label14)
        Me.Panel9.Controls.Add(Me.PictureBox6)
        Me.Panel9.Controls.Add(Me.Label15)
        Me.Panel9.Controls.Add(Me.PictureBox5)
        Me.Panel9.Controls.Add(Me.CheckBox6)
        Me.Panel9.Controls.Add(Me.ListBox15)
        Me.Panel9.Location = New System.Drawing.Point(6, 28)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(420, 850)
        Me.Panel9.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Profiles"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Swatch(System.Drawing.Color.SeaGreen)
        Me.PictureBox1.Location = New System.Drawing.Point(182, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox1.TabIndex = 1
        '
        'ListBox3
        '
        Me.ListBox3.Location = New System.Drawing.Point(4, 24)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Size = New System.Drawing.Size(200, 238)
        Me.ListBox3.TabIndex = 2
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(4, 268)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(140, 20)
        Me.TextBox3.TabIndex = 3
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(148, 266)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(56, 24)
        Me.Button5.TabIndex = 4
        Me.Button5.Text = "Find"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(4, 296)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(150, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Gates"
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(4, 312)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(200, 160)
        Me.ListBox1.TabIndex = 6
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(4, 476)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(150, 16)
        Me.Label22.TabIndex = 7
        Me.Label22.Text = "Parking"
        '
        'ListBox2
        '
        Me.ListBox2.Location = New System.Drawing.Point(4, 492)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(200, 160)
        Me.ListBox2.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(4, 656)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(150, 16)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "None"
        '
        'ListBox7
        '
        Me.ListBox7.Location = New System.Drawing.Point(4, 672)
        Me.ListBox7.Name = "ListBox7"
        Me.ListBox7.Size = New System.Drawing.Size(200, 170)
        Me.ListBox7.TabIndex = 10
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = Swatch(System.Drawing.Color.SteelBlue)
        Me.PictureBox3.Location = New System.Drawing.Point(216, 0)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox3.TabIndex = 11
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(242, 4)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(174, 16)
        Me.Label21.TabIndex = 12
        Me.Label21.Text = "Gate"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(216, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 16)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Other"
        '
        'ListBox8
        '
        Me.ListBox8.Location = New System.Drawing.Point(216, 44)
        Me.ListBox8.Name = "ListBox8"
        Me.ListBox8.Size = New System.Drawing.Size(200, 108)
        Me.ListBox8.TabIndex = 14
        '
        'CheckBox19
        '
        Me.CheckBox19.Location = New System.Drawing.Point(216, 158)
        Me.CheckBox19.Name = "CheckBox19"
        Me.CheckBox19.Size = New System.Drawing.Size(80, 20)
        Me.CheckBox19.TabIndex = 15
        Me.CheckBox19.Text = "Preview"
        '
        'Button29
        '
        Me.Button29.Location = New System.Drawing.Point(300, 156)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(116, 24)
        Me.Button29.TabIndex = 16
        Me.Button29.Text = "All Stands"
        Me.Button29.Visible = False
        '
        'CheckBox17
        '
        Me.CheckBox17.Location = New System.Drawing.Point(216, 184)
        Me.CheckBox17.Name = "CheckBox17"
        Me.CheckBox17.Size = New System.Drawing.Size(100, 20)
        Me.CheckBox17.TabIndex = 17
        Me.CheckBox17.Text = "Taxiways"
        '
        'CheckBox20
        '
        Me.CheckBox20.Location = New System.Drawing.Point(316, 184)
        Me.CheckBox20.Name = "CheckBox20"
        Me.CheckBox20.Size = New System.Drawing.Size(100, 20)
        Me.CheckBox20.TabIndex = 18
        Me.CheckBox20.Text = "Parking"
        '
        'CheckBox14
        '
        Me.CheckBox14.Location = New System.Drawing.Point(216, 204)
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.Size = New System.Drawing.Size(100, 20)
        Me.CheckBox14.TabIndex = 19
        Me.CheckBox14.Text = "Keep view"
        '
        'CheckBox13
        '
        Me.CheckBox13.Location = New System.Drawing.Point(316, 204)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(100, 20)
        Me.CheckBox13.TabIndex = 20
        Me.CheckBox13.Text = "Tooltips"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(216, 230)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(200, 16)
        Me.Label26.TabIndex = 21
        Me.Label26.Text = "Profiles online (ICAO)"
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(216, 248)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(96, 20)
        Me.TextBox13.TabIndex = 22
        '
        'Button23
        '
        Me.Button23.Location = New System.Drawing.Point(316, 246)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(100, 24)
        Me.Button23.TabIndex = 23
        Me.Button23.Text = "Search Online"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(216, 280)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(60, 16)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "Stands"
        '
        'PictureBox6
        '
        Me.PictureBox6.Location = New System.Drawing.Point(280, 278)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(82, 18)
        Me.PictureBox6.TabIndex = 25
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(216, 302)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(60, 16)
        Me.Label15.TabIndex = 26
        Me.Label15.Text = "Detail"
        '
        'PictureBox5
        '
        Me.PictureBox5.Location = New System.Drawing.Point(280, 300)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(82, 18)
        Me.PictureBox5.TabIndex = 27
        '
        'CheckBox6
        '
        Me.CheckBox6.Location = New System.Drawing.Point(216, 324)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(120, 20)
        Me.CheckBox6.TabIndex = 28
        Me.CheckBox6.Text = "Show score"
        '
        'ListBox15
        '
        Me.ListBox15.Location = New System.Drawing.Point(216, 346)
        Me.ListBox15.Name = "ListBox15"
        Me.ListBox15.Size = New System.Drawing.Size(200, 496)
        Me.ListBox15.TabIndex = 29
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.Label23)
        Me.Panel10.Controls.Add(Me.Panel5)
        Me.Panel10.Controls.Add(Me.Label7)
        Me.Panel10.Controls.Add(Me.ListBox10)
        Me.Panel10.Controls.Add(Me.Button16)
        Me.Panel10.Controls.Add(Me.TextBox7)
        Me.Panel10.Controls.Add(Me.Label8)
        Me.Panel10.Controls.Add(Me.ListBox5)
        Me.Panel10.Controls.Add(Me.Button17)
        Me.Panel10.Controls.Add(Me.TextBox12)
        Me.Panel10.Controls.Add(Me.Panel8)
        Me.Panel10.Controls.Add(Me.Panel3)
        Me.Panel10.Controls.Add(Me.ListBox11)
        Me.Panel10.Controls.Add(Me.ListBox12)
        Me.Panel10.Controls.Add(Me.ListBox6)
        Me.Panel10.Controls.Add(Me.Button21)
        Me.Panel10.Controls.Add(Me.Button2)
        Me.Panel10.Controls.Add(Me.Panel4)
        Me.Panel10.Controls.Add(Me.Panel12)
        Me.Panel10.Controls.Add(Me.Button11)
        Me.Panel10.Controls.Add(Me.Button24)
        Me.Panel10.Controls.Add(Me.Button19)
        Me.Panel10.Location = New System.Drawing.Point(6, 28)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(420, 850)
        Me.Panel10.TabIndex = 2
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(4, 4)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(412, 22)
        Me.Label23.TabIndex = 0
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.CheckBox7)
        Me.Panel5.Controls.Add(Me.CheckBox10)
        Me.Panel5.Controls.Add(Me.CheckBox2)
        Me.Panel5.Controls.Add(Me.CheckBox5)
        Me.Panel5.Controls.Add(Me.CheckBox8)
        Me.Panel5.Controls.Add(Me.CheckBox9)
        Me.Panel5.Controls.Add(Me.CheckBox11)
        Me.Panel5.Controls.Add(Me.CheckBox12)
        Me.Panel5.Location = New System.Drawing.Point(4, 30)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(412, 84)
        Me.Panel5.TabIndex = 1
        '
        'CheckBox7
        '
        Me.CheckBox7.Location = New System.Drawing.Point(2, 2)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(200, 20)
        Me.CheckBox7.TabIndex = 0
        Me.CheckBox7.Text = "Jetway"
        '
        'CheckBox10
        '
        Me.CheckBox10.Location = New System.Drawing.Point(2, 22)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(200, 20)
        Me.CheckBox10.TabIndex = 1
        Me.CheckBox10.Text = "Aviramp"
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(2, 42)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(200, 20)
        Me.CheckBox2.TabIndex = 2
        Me.CheckBox2.Text = "Bus Boarding"
        '
        'CheckBox5
        '
        Me.CheckBox5.Location = New System.Drawing.Point(2, 62)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(200, 20)
        Me.CheckBox5.TabIndex = 3
        Me.CheckBox5.Text = "Bus Deboarding"
        '
        'CheckBox8
        '
        Me.CheckBox8.Location = New System.Drawing.Point(206, 2)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(200, 20)
        Me.CheckBox8.TabIndex = 4
        Me.CheckBox8.Text = "Pax Barriers Boarding"
        '
        'CheckBox9
        '
        Me.CheckBox9.Location = New System.Drawing.Point(206, 22)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(200, 20)
        Me.CheckBox9.TabIndex = 5
        Me.CheckBox9.Text = "Pax Barriers Deboarding"
        '
        'CheckBox11
        '
        Me.CheckBox11.Location = New System.Drawing.Point(206, 42)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(200, 20)
        Me.CheckBox11.TabIndex = 6
        Me.CheckBox11.Text = "Wing Walkers Left"
        '
        'CheckBox12
        '
        Me.CheckBox12.Location = New System.Drawing.Point(206, 62)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(200, 20)
        Me.CheckBox12.TabIndex = 7
        Me.CheckBox12.Text = "Wing Walkers Right"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(4, 120)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(170, 16)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Pushback Left"
        '
        'ListBox10
        '
        Me.ListBox10.Location = New System.Drawing.Point(4, 136)
        Me.ListBox10.Name = "ListBox10"
        Me.ListBox10.Size = New System.Drawing.Size(172, 56)
        Me.ListBox10.TabIndex = 3
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(4, 196)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(172, 24)
        Me.Button16.TabIndex = 4
        Me.Button16.Text = "Draw Left Route"
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(4, 224)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(172, 20)
        Me.TextBox7.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(4, 250)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(170, 16)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Pushback Right"
        '
        'ListBox5
        '
        Me.ListBox5.Location = New System.Drawing.Point(4, 266)
        Me.ListBox5.Name = "ListBox5"
        Me.ListBox5.Size = New System.Drawing.Size(172, 56)
        Me.ListBox5.TabIndex = 7
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(4, 326)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(172, 24)
        Me.Button17.TabIndex = 8
        Me.Button17.Text = "Draw Right Route"
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(4, 354)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(172, 20)
        Me.TextBox12.TabIndex = 9
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.PictureBox12)
        Me.Panel8.Controls.Add(Me.PictureBox4)
        Me.Panel8.Location = New System.Drawing.Point(180, 196)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(24, 154)
        Me.Panel8.TabIndex = 10
        '
        'PictureBox12
        '
        Me.PictureBox12.Image = Swatch(System.Drawing.Color.IndianRed)
        Me.PictureBox12.Location = New System.Drawing.Point(0, 1)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox12.TabIndex = 0
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = Swatch(System.Drawing.Color.IndianRed)
        Me.PictureBox4.Location = New System.Drawing.Point(0, 131)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox4.TabIndex = 1
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label20)
        Me.Panel3.Controls.Add(Me.ListBox13)
        Me.Panel3.Location = New System.Drawing.Point(4, 382)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(200, 458)
        Me.Panel3.TabIndex = 11
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(0, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(150, 16)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Parking System"
        '
        'ListBox13
        '
        Me.ListBox13.Location = New System.Drawing.Point(0, 18)
        Me.ListBox13.Name = "ListBox13"
        Me.ListBox13.Size = New System.Drawing.Size(200, 420)
        Me.ListBox13.TabIndex = 1
        '
        'ListBox11
        '
        Me.ListBox11.Location = New System.Drawing.Point(216, 120)
        Me.ListBox11.Name = "ListBox11"
        Me.ListBox11.Size = New System.Drawing.Size(200, 46)
        Me.ListBox11.TabIndex = 12
        '
        'ListBox12
        '
        Me.ListBox12.Location = New System.Drawing.Point(216, 170)
        Me.ListBox12.Name = "ListBox12"
        Me.ListBox12.Size = New System.Drawing.Size(200, 96)
        Me.ListBox12.TabIndex = 13
        '
        'ListBox6
        '
        Me.ListBox6.Location = New System.Drawing.Point(216, 270)
        Me.ListBox6.Name = "ListBox6"
        Me.ListBox6.Size = New System.Drawing.Size(200, 46)
        Me.ListBox6.TabIndex = 14
        '
        'Button21
        '
        Me.Button21.Location = New System.Drawing.Point(216, 320)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(98, 24)
        Me.Button21.TabIndex = 15
        Me.Button21.Text = "Boarding Gate"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(318, 320)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(98, 24)
        Me.Button2.TabIndex = 16
        Me.Button2.Text = "Deboarding Gate"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Button8)
        Me.Panel4.Controls.Add(Me.PictureBox10)
        Me.Panel4.Controls.Add(Me.Button13)
        Me.Panel4.Controls.Add(Me.PictureBox11)
        Me.Panel4.Controls.Add(Me.Button14)
        Me.Panel4.Controls.Add(Me.PictureBox9)
        Me.Panel4.Location = New System.Drawing.Point(216, 348)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(200, 84)
        Me.Panel4.TabIndex = 17
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(0, 0)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(172, 24)
        Me.Button8.TabIndex = 0
        Me.Button8.Text = "Boarding"
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = Swatch(System.Drawing.Color.IndianRed)
        Me.PictureBox10.Location = New System.Drawing.Point(178, 1)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox10.TabIndex = 1
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(0, 28)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(172, 24)
        Me.Button13.TabIndex = 2
        Me.Button13.Text = "Deboarding"
        '
        'PictureBox11
        '
        Me.PictureBox11.Image = Swatch(System.Drawing.Color.IndianRed)
        Me.PictureBox11.Location = New System.Drawing.Point(178, 29)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox11.TabIndex = 3
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(0, 56)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(172, 24)
        Me.Button14.TabIndex = 4
        Me.Button14.Text = "Walkers"
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = Swatch(System.Drawing.Color.IndianRed)
        Me.PictureBox9.Location = New System.Drawing.Point(178, 57)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox9.TabIndex = 5
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.Label11)
        Me.Panel12.Controls.Add(Me.ComboBox1)
        Me.Panel12.Controls.Add(Me.Button26)
        Me.Panel12.Controls.Add(Me.PictureBox13)
        Me.Panel12.Controls.Add(Me.Button30)
        Me.Panel12.Controls.Add(Me.PictureBox14)
        Me.Panel12.Controls.Add(Me.CheckBox21)
        Me.Panel12.Controls.Add(Me.CheckBox24)
        Me.Panel12.Controls.Add(Me.CheckBox25)
        Me.Panel12.Controls.Add(Me.ComboBox2)
        Me.Panel12.Controls.Add(Me.CheckBox22)
        Me.Panel12.Controls.Add(Me.CheckBox15)
        Me.Panel12.Controls.Add(Me.CheckBox23)
        Me.Panel12.Controls.Add(Me.Button12)
        Me.Panel12.Controls.Add(Me.Button31)
        Me.Panel12.Location = New System.Drawing.Point(216, 436)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(200, 186)
        Me.Panel12.TabIndex = 18
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(0, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(150, 16)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Vehicle Paths"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(0, 18)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox1.TabIndex = 1
        '
        'Button26
        '
        Me.Button26.Location = New System.Drawing.Point(0, 44)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(74, 24)
        Me.Button26.TabIndex = 2
        Me.Button26.Text = "Approach"
        '
        'PictureBox13
        '
        Me.PictureBox13.Image = Swatch(System.Drawing.Color.IndianRed)
        Me.PictureBox13.Location = New System.Drawing.Point(76, 45)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox13.TabIndex = 3
        '
        'Button30
        '
        Me.Button30.Location = New System.Drawing.Point(102, 44)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(74, 24)
        Me.Button30.TabIndex = 4
        Me.Button30.Text = "Return"
        '
        'PictureBox14
        '
        Me.PictureBox14.Image = Swatch(System.Drawing.Color.IndianRed)
        Me.PictureBox14.Location = New System.Drawing.Point(178, 45)
        Me.PictureBox14.Name = "PictureBox14"
        Me.PictureBox14.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox14.TabIndex = 5
        '
        'CheckBox21
        '
        Me.CheckBox21.Checked = True
        Me.CheckBox21.Location = New System.Drawing.Point(0, 72)
        Me.CheckBox21.Name = "CheckBox21"
        Me.CheckBox21.Size = New System.Drawing.Size(200, 20)
        Me.CheckBox21.TabIndex = 6
        Me.CheckBox21.Text = "Show vehicle paths"
        '
        'CheckBox24
        '
        Me.CheckBox24.Location = New System.Drawing.Point(0, 92)
        Me.CheckBox24.Name = "CheckBox24"
        Me.CheckBox24.Size = New System.Drawing.Size(200, 20)
        Me.CheckBox24.TabIndex = 7
        Me.CheckBox24.Text = "Show Return Path"
        '
        'CheckBox25
        '
        Me.CheckBox25.Location = New System.Drawing.Point(0, 114)
        Me.CheckBox25.Name = "CheckBox25"
        Me.CheckBox25.Size = New System.Drawing.Size(56, 20)
        Me.CheckBox25.TabIndex = 8
        Me.CheckBox25.Text = "Only"
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Location = New System.Drawing.Point(58, 112)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(142, 21)
        Me.ComboBox2.TabIndex = 9
        '
        'CheckBox22
        '
        Me.CheckBox22.Location = New System.Drawing.Point(0, 138)
        Me.CheckBox22.Name = "CheckBox22"
        Me.CheckBox22.Size = New System.Drawing.Size(90, 20)
        Me.CheckBox22.TabIndex = 10
        Me.CheckBox22.Text = "Spawn"
        '
        'CheckBox15
        '
        Me.CheckBox15.Location = New System.Drawing.Point(96, 138)
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.Size = New System.Drawing.Size(104, 20)
        Me.CheckBox15.TabIndex = 11
        Me.CheckBox15.Text = "Auto angle"
        '
        'CheckBox23
        '
        Me.CheckBox23.Location = New System.Drawing.Point(0, 158)
        Me.CheckBox23.Name = "CheckBox23"
        Me.CheckBox23.Size = New System.Drawing.Size(90, 20)
        Me.CheckBox23.TabIndex = 12
        Me.CheckBox23.Text = "Return"
        Me.CheckBox23.Visible = False
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(0, 160)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(98, 24)
        Me.Button12.TabIndex = 13
        Me.Button12.Text = "List Paths"
        '
        'Button31
        '
        Me.Button31.Location = New System.Drawing.Point(102, 160)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(98, 24)
        Me.Button31.TabIndex = 14
        Me.Button31.Text = "Show Code"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(216, 626)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(200, 24)
        Me.Button11.TabIndex = 19
        Me.Button11.Text = "Edit Text"
        '
        'Button24
        '
        Me.Button24.Location = New System.Drawing.Point(216, 654)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(98, 24)
        Me.Button24.TabIndex = 20
        Me.Button24.Text = "Save"
        '
        'Button19
        '
        Me.Button19.Location = New System.Drawing.Point(318, 654)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(98, 24)
        Me.Button19.TabIndex = 21
        Me.Button19.Text = "Exit Edit"
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.TextBox2)
        Me.Panel11.Controls.Add(Me.Button3)
        Me.Panel11.Controls.Add(Me.Button20)
        Me.Panel11.Controls.Add(Me.CheckBox16)
        Me.Panel11.Controls.Add(Me.Label10)
        Me.Panel11.Controls.Add(Me.Button27)
        Me.Panel11.Controls.Add(Me.ListBox4)
        Me.Panel11.Controls.Add(Me.lv1)
        Me.Panel11.Location = New System.Drawing.Point(6, 28)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(420, 850)
        Me.Panel11.TabIndex = 3
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(4, 6)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(200, 20)
        Me.TextBox2.TabIndex = 0
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(208, 4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(70, 24)
        Me.Button3.TabIndex = 1
        Me.Button3.Text = "Search"
        '
        'Button20
        '
        Me.Button20.Location = New System.Drawing.Point(346, 4)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(70, 24)
        Me.Button20.TabIndex = 2
        Me.Button20.Text = "Close"
        '
        'CheckBox16
        '
        Me.CheckBox16.Location = New System.Drawing.Point(4, 32)
        Me.CheckBox16.Name = "CheckBox16"
        Me.CheckBox16.Size = New System.Drawing.Size(140, 20)
        Me.CheckBox16.TabIndex = 3
        Me.CheckBox16.Text = "Not containing"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(150, 34)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 16)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Total:"
        '
        'Button27
        '
        Me.Button27.Location = New System.Drawing.Point(316, 30)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(100, 24)
        Me.Button27.TabIndex = 5
        Me.Button27.Text = "Copy Results"
        '
        'ListBox4
        '
        Me.ListBox4.Location = New System.Drawing.Point(4, 58)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(412, 200)
        Me.ListBox4.TabIndex = 6
        '
        'lv1
        '
        Me.lv1.Location = New System.Drawing.Point(4, 262)
        Me.lv1.Name = "lv1"
        Me.lv1.Size = New System.Drawing.Size(412, 580)
        Me.lv1.TabIndex = 7
        Me.lv1.View = System.Windows.Forms.View.Details
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(760, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(240, 20)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "Return Paths (click to hide)"
        Me.Label12.Visible = False
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Label24)
        Me.Panel6.Controls.Add(Me.TextBox4)
        Me.Panel6.Controls.Add(Me.Button4)
        Me.Panel6.Controls.Add(Me.Label25)
        Me.Panel6.Controls.Add(Me.TextBox8)
        Me.Panel6.Controls.Add(Me.Button7)
        Me.Panel6.Controls.Add(Me.Button6)
        Me.Panel6.Controls.Add(Me.Label9)
        Me.Panel6.Controls.Add(Me.CheckBox3)
        Me.Panel6.Location = New System.Drawing.Point(706, 598)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(340, 60)
        Me.Panel6.TabIndex = 5
        Me.Panel6.Visible = False
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(4, 7)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(50, 16)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "Position"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(56, 4)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(186, 20)
        Me.TextBox4.TabIndex = 1
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(246, 3)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(90, 24)
        Me.Button4.TabIndex = 2
        Me.Button4.Text = "Apply Rotation"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(4, 35)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(50, 16)
        Me.Label25.TabIndex = 3
        Me.Label25.Text = "Heading"
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(56, 32)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(56, 20)
        Me.TextBox8.TabIndex = 4
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(116, 31)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(26, 24)
        Me.Button7.TabIndex = 5
        Me.Button7.Text = "-"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(144, 31)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(26, 24)
        Me.Button6.TabIndex = 6
        Me.Button6.Text = "+"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(116, 35)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 16)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Height"
        Me.Label9.Visible = False
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(176, 33)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(60, 20)
        Me.CheckBox3.TabIndex = 8
        Me.CheckBox3.Text = "Fast"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.Label17)
        Me.Panel7.Controls.Add(Me.TextBox1)
        Me.Panel7.Controls.Add(Me.TextBox6)
        Me.Panel7.Controls.Add(Me.Button22)
        Me.Panel7.Controls.Add(Me.Button9)
        Me.Panel7.Controls.Add(Me.Button1)
        Me.Panel7.Controls.Add(Me.CheckBox4)
        Me.Panel7.Location = New System.Drawing.Point(726, 598)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(300, 60)
        Me.Panel7.TabIndex = 6
        Me.Panel7.Visible = False
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(4, 7)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(80, 16)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "VDGS"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(86, 4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(56, 20)
        Me.TextBox1.TabIndex = 1
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(146, 4)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(56, 20)
        Me.TextBox6.TabIndex = 2
        '
        'Button22
        '
        Me.Button22.Location = New System.Drawing.Point(206, 3)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(90, 24)
        Me.Button22.TabIndex = 3
        Me.Button22.Text = "Apply"
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(86, 31)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(26, 24)
        Me.Button9.TabIndex = 4
        Me.Button9.Text = "-"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(114, 31)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(26, 24)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "+"
        '
        'CheckBox4
        '
        Me.CheckBox4.Location = New System.Drawing.Point(146, 33)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(70, 20)
        Me.CheckBox4.TabIndex = 6
        Me.CheckBox4.Text = "Step 10"
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(1236, 644)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(60, 24)
        Me.Button15.TabIndex = 7
        Me.Button15.Text = "Apply"
        Me.Button15.Visible = False
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(1146, 644)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(60, 24)
        Me.Button18.TabIndex = 8
        Me.Button18.Text = "Cancel"
        Me.Button18.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = Swatch(System.Drawing.Color.IndianRed)
        Me.PictureBox2.Location = New System.Drawing.Point(1326, 598)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox2.TabIndex = 9
        Me.PictureBox2.Visible = False
        '
        'GMapControl1
        '
        Me.GMapControl1.Location = New System.Drawing.Point(432, 28)
        Me.GMapControl1.Name = "GMapControl1"
        Me.GMapControl1.Size = New System.Drawing.Size(888, 640)
        Me.GMapControl1.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(432, 674)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(260, 16)
        Me.Label4.TabIndex = 11
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(700, 672)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(100, 20)
        Me.CheckBox1.TabIndex = 12
        Me.CheckBox1.Text = "Inner circle"
        '
        'CheckBox18
        '
        Me.CheckBox18.Location = New System.Drawing.Point(806, 672)
        Me.CheckBox18.Name = "CheckBox18"
        Me.CheckBox18.Size = New System.Drawing.Size(180, 20)
        Me.CheckBox18.TabIndex = 13
        Me.CheckBox18.Text = "Hide added pushback"
        '
        'marker_
        '
        Me.marker_.Location = New System.Drawing.Point(992, 674)
        Me.marker_.Name = "marker_"
        Me.marker_.Size = New System.Drawing.Size(300, 16)
        Me.marker_.TabIndex = 14
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label27)
        Me.Panel1.Controls.Add(Me.Label28)
        Me.Panel1.Controls.Add(Me.TextBox9)
        Me.Panel1.Controls.Add(Me.ListBox17)
        Me.Panel1.Controls.Add(Me.PictureBox8)
        Me.Panel1.Location = New System.Drawing.Point(432, 696)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(290, 170)
        Me.Panel1.TabIndex = 15
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(2, 4)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(90, 16)
        Me.Label27.TabIndex = 0
        Me.Label27.Text = "Route points"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(170, 4)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(44, 16)
        Me.Label28.TabIndex = 1
        Me.Label28.Text = "Height"
        '
        'TextBox9
        '
        Me.TextBox9.Enabled = False
        Me.TextBox9.Location = New System.Drawing.Point(216, 1)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(44, 20)
        Me.TextBox9.TabIndex = 2
        Me.TextBox9.Text = "0"
        '
        'ListBox17
        '
        Me.ListBox17.Location = New System.Drawing.Point(2, 24)
        Me.ListBox17.Name = "ListBox17"
        Me.ListBox17.Size = New System.Drawing.Size(256, 140)
        Me.ListBox17.TabIndex = 3
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = Swatch(System.Drawing.Color.IndianRed)
        Me.PictureBox8.Location = New System.Drawing.Point(264, 24)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox8.TabIndex = 4
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.RadioButton1)
        Me.Panel2.Controls.Add(Me.RadioButton2)
        Me.Panel2.Controls.Add(Me.RadioButton3)
        Me.Panel2.Controls.Add(Me.TextBox10)
        Me.Panel2.Controls.Add(Me.Button25)
        Me.Panel2.Controls.Add(Me.Button10)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.TextBox15)
        Me.Panel2.Controls.Add(Me.PictureBox7)
        Me.Panel2.Location = New System.Drawing.Point(728, 696)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(592, 170)
        Me.Panel2.TabIndex = 16
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(4, 4)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(120, 20)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.Text = "Walkers"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(4, 24)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(120, 20)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.Text = "Boarding"
        '
        'RadioButton3
        '
        Me.RadioButton3.Location = New System.Drawing.Point(4, 44)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(120, 20)
        Me.RadioButton3.TabIndex = 2
        Me.RadioButton3.Text = "Deboarding"
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(4, 72)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(48, 20)
        Me.TextBox10.TabIndex = 3
        '
        'Button25
        '
        Me.Button25.Location = New System.Drawing.Point(56, 70)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(50, 24)
        Me.Button25.TabIndex = 4
        Me.Button25.Text = "Set"
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(110, 70)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(60, 24)
        Me.Button10.TabIndex = 5
        Me.Button10.Text = "Set All"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(4, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Path width (m)"
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(106, 101)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(40, 20)
        Me.TextBox15.TabIndex = 7
        '
        'PictureBox7
        '
        Me.PictureBox7.Location = New System.Drawing.Point(174, 4)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(378, 160)
        Me.PictureBox7.TabIndex = 8
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(6, 880)
        Me.TextBox11.Multiline = True
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(100, 20)
        Me.TextBox11.TabIndex = 17
        Me.TextBox11.Visible = False
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(110, 880)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(100, 20)
        Me.TextBox14.TabIndex = 18
        Me.TextBox14.Visible = False
        '
        'Button28
        '
        Me.Button28.Location = New System.Drawing.Point(214, 880)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(75, 24)
        Me.Button28.TabIndex = 19
        Me.Button28.Visible = False
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(1360, 900)
        Me.Controls.Add(Me.Panel9)
        Me.Controls.Add(Me.Panel10)
        Me.Controls.Add(Me.Panel11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Button18)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.GMapControl1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.CheckBox18)
        Me.Controls.Add(Me.marker_)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.TextBox11)
        Me.Controls.Add(Me.TextBox14)
        Me.Controls.Add(Me.Button28)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ' A small plain image for the picture boxes that act as buttons.
    Private Shared Function Swatch(c As Color) As Bitmap
        Dim b As New Bitmap(20, 20)
        Using g As Graphics = Graphics.FromImage(b)
            g.Clear(c)
        End Using
        Return b
    End Function
End Class
