Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.MediaTab = New System.Windows.Forms.TabPage
        Me.Label17 = New System.Windows.Forms.Label
        Me.UserFunctions = New System.Windows.Forms.TabPage
        Me.saveText = New System.Windows.Forms.Button
        Me.clearText = New System.Windows.Forms.Button
        Me.SendText = New System.Windows.Forms.Button
        Me.PrintTest = New System.Windows.Forms.Button
        Me.FactoryReset = New System.Windows.Forms.Button
        Me.PrintConfigLabel = New System.Windows.Forms.Button
        Me.TimeDate = New System.Windows.Forms.Button
        Me.PtrReset = New System.Windows.Forms.Button
        Me.SendFile = New System.Windows.Forms.Button
        Me.SendCommand = New System.Windows.Forms.Button
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.CommTab = New System.Windows.Forms.TabPage
        Me.LANConfigList = New System.Windows.Forms.ListBox
        Me.LANConfig = New System.Windows.Forms.Button
        Me.Label19 = New System.Windows.Forms.Label
        Me.LabelSenseTab = New System.Windows.Forms.TabPage
        Me.QuickCal = New System.Windows.Forms.Button
        Me.CalWizard = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label21 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.HostConfig = New System.Windows.Forms.TabPage
        Me.ConWizard = New System.Windows.Forms.Button
        Me.HostControlCodes = New System.Windows.Forms.ComboBox
        Me.PrinterListview = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.Button6 = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.PrinterList = New System.Windows.Forms.ListBox
        Me.RefreshLPT = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.HostSerialPortDataBits = New System.Windows.Forms.ComboBox
        Me.HostSerialPortBaudRate = New System.Windows.Forms.ComboBox
        Me.HostSelectedPort = New System.Windows.Forms.ComboBox
        Me.Configuration = New System.Windows.Forms.TabPage
        Me.Label22 = New System.Windows.Forms.Label
        Me.PrintTab = New System.Windows.Forms.TabPage
        Me.Label18 = New System.Windows.Forms.Label
        Me.OptionsTab = New System.Windows.Forms.TabPage
        Me.Label20 = New System.Windows.Forms.Label
        Me.ModulesTab = New System.Windows.Forms.TabPage
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.FormatJ = New System.Windows.Forms.Button
        Me.FormatFlash = New System.Windows.Forms.Button
        Me.SendFont = New System.Windows.Forms.Button
        Me.SendImage = New System.Windows.Forms.Button
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.PackMod = New System.Windows.Forms.Button
        Me.DeleteFile = New System.Windows.Forms.Button
        Me.PrintLabel = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.RefreshMod = New System.Windows.Forms.Button
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.tmrReadCommPort = New System.Windows.Forms.Timer(Me.components)
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.ProgressInfo = New System.Windows.Forms.StatusBarPanel
        Me.DeviceSelected = New System.Windows.Forms.StatusBarPanel
        Me.ToolBar2 = New System.Windows.Forms.ToolBar
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton4 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton5 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton6 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton7 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton8 = New System.Windows.Forms.ToolBarButton
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SelectedConn = New System.Windows.Forms.Label
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.Port = New System.Windows.Forms.ColumnHeader
        Me.PrinterName = New System.Windows.Forms.ColumnHeader
        Me.TabControl1.SuspendLayout()
        Me.MediaTab.SuspendLayout()
        Me.UserFunctions.SuspendLayout()
        Me.CommTab.SuspendLayout()
        Me.LabelSenseTab.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.HostConfig.SuspendLayout()
        Me.Configuration.SuspendLayout()
        Me.PrintTab.SuspendLayout()
        Me.OptionsTab.SuspendLayout()
        Me.ModulesTab.SuspendLayout()
        CType(Me.ProgressInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DeviceSelected, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.AccessibleDescription = resources.GetString("TabControl1.AccessibleDescription")
        Me.TabControl1.AccessibleName = resources.GetString("TabControl1.AccessibleName")
        Me.TabControl1.Alignment = CType(resources.GetObject("TabControl1.Alignment"), System.Windows.Forms.TabAlignment)
        Me.TabControl1.Anchor = CType(resources.GetObject("TabControl1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Appearance = CType(resources.GetObject("TabControl1.Appearance"), System.Windows.Forms.TabAppearance)
        Me.TabControl1.BackgroundImage = CType(resources.GetObject("TabControl1.BackgroundImage"), System.Drawing.Image)
        Me.TabControl1.Controls.Add(Me.MediaTab)
        Me.TabControl1.Controls.Add(Me.UserFunctions)
        Me.TabControl1.Controls.Add(Me.CommTab)
        Me.TabControl1.Controls.Add(Me.LabelSenseTab)
        Me.TabControl1.Controls.Add(Me.HostConfig)
        Me.TabControl1.Controls.Add(Me.Configuration)
        Me.TabControl1.Controls.Add(Me.PrintTab)
        Me.TabControl1.Controls.Add(Me.OptionsTab)
        Me.TabControl1.Controls.Add(Me.ModulesTab)
        Me.TabControl1.Dock = CType(resources.GetObject("TabControl1.Dock"), System.Windows.Forms.DockStyle)
        Me.TabControl1.Enabled = CType(resources.GetObject("TabControl1.Enabled"), Boolean)
        Me.TabControl1.Font = CType(resources.GetObject("TabControl1.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.TabControl1, resources.GetString("TabControl1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TabControl1, CType(resources.GetObject("TabControl1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TabControl1, resources.GetString("TabControl1.HelpString"))
        Me.TabControl1.HotTrack = True
        Me.TabControl1.ImeMode = CType(resources.GetObject("TabControl1.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TabControl1.ItemSize = CType(resources.GetObject("TabControl1.ItemSize"), System.Drawing.Size)
        Me.TabControl1.Location = CType(resources.GetObject("TabControl1.Location"), System.Drawing.Point)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = CType(resources.GetObject("TabControl1.Padding"), System.Drawing.Point)
        Me.TabControl1.RightToLeft = CType(resources.GetObject("TabControl1.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TabControl1.SelectedIndex = 0
        Me.HelpProvider1.SetShowHelp(Me.TabControl1, CType(resources.GetObject("TabControl1.ShowHelp"), Boolean))
        Me.TabControl1.ShowToolTips = CType(resources.GetObject("TabControl1.ShowToolTips"), Boolean)
        Me.TabControl1.Size = CType(resources.GetObject("TabControl1.Size"), System.Drawing.Size)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabControl1.TabIndex = CType(resources.GetObject("TabControl1.TabIndex"), Integer)
        Me.TabControl1.Text = resources.GetString("TabControl1.Text")
        Me.ToolTip1.SetToolTip(Me.TabControl1, resources.GetString("TabControl1.ToolTip"))
        Me.TabControl1.Visible = CType(resources.GetObject("TabControl1.Visible"), Boolean)
        '
        'MediaTab
        '
        Me.MediaTab.AccessibleDescription = resources.GetString("MediaTab.AccessibleDescription")
        Me.MediaTab.AccessibleName = resources.GetString("MediaTab.AccessibleName")
        Me.MediaTab.Anchor = CType(resources.GetObject("MediaTab.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.MediaTab.AutoScroll = CType(resources.GetObject("MediaTab.AutoScroll"), Boolean)
        Me.MediaTab.AutoScrollMargin = CType(resources.GetObject("MediaTab.AutoScrollMargin"), System.Drawing.Size)
        Me.MediaTab.AutoScrollMinSize = CType(resources.GetObject("MediaTab.AutoScrollMinSize"), System.Drawing.Size)
        Me.MediaTab.BackgroundImage = CType(resources.GetObject("MediaTab.BackgroundImage"), System.Drawing.Image)
        Me.MediaTab.Controls.Add(Me.Label17)
        Me.MediaTab.Dock = CType(resources.GetObject("MediaTab.Dock"), System.Windows.Forms.DockStyle)
        Me.MediaTab.Enabled = CType(resources.GetObject("MediaTab.Enabled"), Boolean)
        Me.MediaTab.Font = CType(resources.GetObject("MediaTab.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.MediaTab, resources.GetString("MediaTab.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.MediaTab, CType(resources.GetObject("MediaTab.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.MediaTab, resources.GetString("MediaTab.HelpString"))
        Me.MediaTab.ImageIndex = CType(resources.GetObject("MediaTab.ImageIndex"), Integer)
        Me.MediaTab.ImeMode = CType(resources.GetObject("MediaTab.ImeMode"), System.Windows.Forms.ImeMode)
        Me.MediaTab.Location = CType(resources.GetObject("MediaTab.Location"), System.Drawing.Point)
        Me.MediaTab.Name = "MediaTab"
        Me.MediaTab.RightToLeft = CType(resources.GetObject("MediaTab.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.MediaTab, CType(resources.GetObject("MediaTab.ShowHelp"), Boolean))
        Me.MediaTab.Size = CType(resources.GetObject("MediaTab.Size"), System.Drawing.Size)
        Me.MediaTab.TabIndex = CType(resources.GetObject("MediaTab.TabIndex"), Integer)
        Me.MediaTab.Text = resources.GetString("MediaTab.Text")
        Me.ToolTip1.SetToolTip(Me.MediaTab, resources.GetString("MediaTab.ToolTip"))
        Me.MediaTab.ToolTipText = resources.GetString("MediaTab.ToolTipText")
        Me.MediaTab.Visible = CType(resources.GetObject("MediaTab.Visible"), Boolean)
        '
        'Label17
        '
        Me.Label17.AccessibleDescription = resources.GetString("Label17.AccessibleDescription")
        Me.Label17.AccessibleName = resources.GetString("Label17.AccessibleName")
        Me.Label17.Anchor = CType(resources.GetObject("Label17.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = CType(resources.GetObject("Label17.AutoSize"), Boolean)
        Me.Label17.Dock = CType(resources.GetObject("Label17.Dock"), System.Windows.Forms.DockStyle)
        Me.Label17.Enabled = CType(resources.GetObject("Label17.Enabled"), Boolean)
        Me.Label17.Font = CType(resources.GetObject("Label17.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.Label17, resources.GetString("Label17.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label17, CType(resources.GetObject("Label17.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label17, resources.GetString("Label17.HelpString"))
        Me.Label17.Image = CType(resources.GetObject("Label17.Image"), System.Drawing.Image)
        Me.Label17.ImageAlign = CType(resources.GetObject("Label17.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Label17.ImageIndex = CType(resources.GetObject("Label17.ImageIndex"), Integer)
        Me.Label17.ImeMode = CType(resources.GetObject("Label17.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Label17.Location = CType(resources.GetObject("Label17.Location"), System.Drawing.Point)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = CType(resources.GetObject("Label17.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.Label17, CType(resources.GetObject("Label17.ShowHelp"), Boolean))
        Me.Label17.Size = CType(resources.GetObject("Label17.Size"), System.Drawing.Size)
        Me.Label17.TabIndex = CType(resources.GetObject("Label17.TabIndex"), Integer)
        Me.Label17.Text = resources.GetString("Label17.Text")
        Me.Label17.TextAlign = CType(resources.GetObject("Label17.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.Label17, resources.GetString("Label17.ToolTip"))
        Me.Label17.Visible = CType(resources.GetObject("Label17.Visible"), Boolean)
        '
        'UserFunctions
        '
        Me.UserFunctions.AccessibleDescription = resources.GetString("UserFunctions.AccessibleDescription")
        Me.UserFunctions.AccessibleName = resources.GetString("UserFunctions.AccessibleName")
        Me.UserFunctions.Anchor = CType(resources.GetObject("UserFunctions.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.UserFunctions.AutoScroll = CType(resources.GetObject("UserFunctions.AutoScroll"), Boolean)
        Me.UserFunctions.AutoScrollMargin = CType(resources.GetObject("UserFunctions.AutoScrollMargin"), System.Drawing.Size)
        Me.UserFunctions.AutoScrollMinSize = CType(resources.GetObject("UserFunctions.AutoScrollMinSize"), System.Drawing.Size)
        Me.UserFunctions.BackgroundImage = CType(resources.GetObject("UserFunctions.BackgroundImage"), System.Drawing.Image)
        Me.UserFunctions.Controls.Add(Me.saveText)
        Me.UserFunctions.Controls.Add(Me.clearText)
        Me.UserFunctions.Controls.Add(Me.SendText)
        Me.UserFunctions.Controls.Add(Me.PrintTest)
        Me.UserFunctions.Controls.Add(Me.FactoryReset)
        Me.UserFunctions.Controls.Add(Me.PrintConfigLabel)
        Me.UserFunctions.Controls.Add(Me.TimeDate)
        Me.UserFunctions.Controls.Add(Me.PtrReset)
        Me.UserFunctions.Controls.Add(Me.SendFile)
        Me.UserFunctions.Controls.Add(Me.SendCommand)
        Me.UserFunctions.Controls.Add(Me.TextBox4)
        Me.UserFunctions.Controls.Add(Me.Label10)
        Me.UserFunctions.Controls.Add(Me.TextBox1)
        Me.UserFunctions.Dock = CType(resources.GetObject("UserFunctions.Dock"), System.Windows.Forms.DockStyle)
        Me.UserFunctions.Enabled = CType(resources.GetObject("UserFunctions.Enabled"), Boolean)
        Me.UserFunctions.Font = CType(resources.GetObject("UserFunctions.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.UserFunctions, resources.GetString("UserFunctions.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.UserFunctions, CType(resources.GetObject("UserFunctions.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.UserFunctions, resources.GetString("UserFunctions.HelpString"))
        Me.UserFunctions.ImageIndex = CType(resources.GetObject("UserFunctions.ImageIndex"), Integer)
        Me.UserFunctions.ImeMode = CType(resources.GetObject("UserFunctions.ImeMode"), System.Windows.Forms.ImeMode)
        Me.UserFunctions.Location = CType(resources.GetObject("UserFunctions.Location"), System.Drawing.Point)
        Me.UserFunctions.Name = "UserFunctions"
        Me.UserFunctions.RightToLeft = CType(resources.GetObject("UserFunctions.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.UserFunctions, CType(resources.GetObject("UserFunctions.ShowHelp"), Boolean))
        Me.UserFunctions.Size = CType(resources.GetObject("UserFunctions.Size"), System.Drawing.Size)
        Me.UserFunctions.TabIndex = CType(resources.GetObject("UserFunctions.TabIndex"), Integer)
        Me.UserFunctions.Text = resources.GetString("UserFunctions.Text")
        Me.ToolTip1.SetToolTip(Me.UserFunctions, resources.GetString("UserFunctions.ToolTip"))
        Me.UserFunctions.ToolTipText = resources.GetString("UserFunctions.ToolTipText")
        Me.UserFunctions.Visible = CType(resources.GetObject("UserFunctions.Visible"), Boolean)
        '
        'saveText
        '
        Me.saveText.AccessibleDescription = resources.GetString("saveText.AccessibleDescription")
        Me.saveText.AccessibleName = resources.GetString("saveText.AccessibleName")
        Me.saveText.Anchor = CType(resources.GetObject("saveText.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.saveText.BackgroundImage = CType(resources.GetObject("saveText.BackgroundImage"), System.Drawing.Image)
        Me.saveText.Dock = CType(resources.GetObject("saveText.Dock"), System.Windows.Forms.DockStyle)
        Me.saveText.Enabled = CType(resources.GetObject("saveText.Enabled"), Boolean)
        Me.saveText.FlatStyle = CType(resources.GetObject("saveText.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.saveText.Font = CType(resources.GetObject("saveText.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.saveText, resources.GetString("saveText.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.saveText, CType(resources.GetObject("saveText.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.saveText, resources.GetString("saveText.HelpString"))
        Me.saveText.Image = CType(resources.GetObject("saveText.Image"), System.Drawing.Image)
        Me.saveText.ImageAlign = CType(resources.GetObject("saveText.ImageAlign"), System.Drawing.ContentAlignment)
        Me.saveText.ImageIndex = CType(resources.GetObject("saveText.ImageIndex"), Integer)
        Me.saveText.ImeMode = CType(resources.GetObject("saveText.ImeMode"), System.Windows.Forms.ImeMode)
        Me.saveText.Location = CType(resources.GetObject("saveText.Location"), System.Drawing.Point)
        Me.saveText.Name = "saveText"
        Me.saveText.RightToLeft = CType(resources.GetObject("saveText.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.saveText, CType(resources.GetObject("saveText.ShowHelp"), Boolean))
        Me.saveText.Size = CType(resources.GetObject("saveText.Size"), System.Drawing.Size)
        Me.saveText.TabIndex = CType(resources.GetObject("saveText.TabIndex"), Integer)
        Me.saveText.Text = resources.GetString("saveText.Text")
        Me.saveText.TextAlign = CType(resources.GetObject("saveText.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.saveText, resources.GetString("saveText.ToolTip"))
        Me.saveText.Visible = CType(resources.GetObject("saveText.Visible"), Boolean)
        '
        'clearText
        '
        Me.clearText.AccessibleDescription = resources.GetString("clearText.AccessibleDescription")
        Me.clearText.AccessibleName = resources.GetString("clearText.AccessibleName")
        Me.clearText.Anchor = CType(resources.GetObject("clearText.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.clearText.BackgroundImage = CType(resources.GetObject("clearText.BackgroundImage"), System.Drawing.Image)
        Me.clearText.Dock = CType(resources.GetObject("clearText.Dock"), System.Windows.Forms.DockStyle)
        Me.clearText.Enabled = CType(resources.GetObject("clearText.Enabled"), Boolean)
        Me.clearText.FlatStyle = CType(resources.GetObject("clearText.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.clearText.Font = CType(resources.GetObject("clearText.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.clearText, resources.GetString("clearText.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.clearText, CType(resources.GetObject("clearText.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.clearText, resources.GetString("clearText.HelpString"))
        Me.clearText.Image = CType(resources.GetObject("clearText.Image"), System.Drawing.Image)
        Me.clearText.ImageAlign = CType(resources.GetObject("clearText.ImageAlign"), System.Drawing.ContentAlignment)
        Me.clearText.ImageIndex = CType(resources.GetObject("clearText.ImageIndex"), Integer)
        Me.clearText.ImeMode = CType(resources.GetObject("clearText.ImeMode"), System.Windows.Forms.ImeMode)
        Me.clearText.Location = CType(resources.GetObject("clearText.Location"), System.Drawing.Point)
        Me.clearText.Name = "clearText"
        Me.clearText.RightToLeft = CType(resources.GetObject("clearText.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.clearText, CType(resources.GetObject("clearText.ShowHelp"), Boolean))
        Me.clearText.Size = CType(resources.GetObject("clearText.Size"), System.Drawing.Size)
        Me.clearText.TabIndex = CType(resources.GetObject("clearText.TabIndex"), Integer)
        Me.clearText.Text = resources.GetString("clearText.Text")
        Me.clearText.TextAlign = CType(resources.GetObject("clearText.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.clearText, resources.GetString("clearText.ToolTip"))
        Me.clearText.Visible = CType(resources.GetObject("clearText.Visible"), Boolean)
        '
        'SendText
        '
        Me.SendText.AccessibleDescription = resources.GetString("SendText.AccessibleDescription")
        Me.SendText.AccessibleName = resources.GetString("SendText.AccessibleName")
        Me.SendText.Anchor = CType(resources.GetObject("SendText.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.SendText.BackgroundImage = CType(resources.GetObject("SendText.BackgroundImage"), System.Drawing.Image)
        Me.SendText.Dock = CType(resources.GetObject("SendText.Dock"), System.Windows.Forms.DockStyle)
        Me.SendText.Enabled = CType(resources.GetObject("SendText.Enabled"), Boolean)
        Me.SendText.FlatStyle = CType(resources.GetObject("SendText.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.SendText.Font = CType(resources.GetObject("SendText.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.SendText, resources.GetString("SendText.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.SendText, CType(resources.GetObject("SendText.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.SendText, resources.GetString("SendText.HelpString"))
        Me.SendText.Image = CType(resources.GetObject("SendText.Image"), System.Drawing.Image)
        Me.SendText.ImageAlign = CType(resources.GetObject("SendText.ImageAlign"), System.Drawing.ContentAlignment)
        Me.SendText.ImageIndex = CType(resources.GetObject("SendText.ImageIndex"), Integer)
        Me.SendText.ImeMode = CType(resources.GetObject("SendText.ImeMode"), System.Windows.Forms.ImeMode)
        Me.SendText.Location = CType(resources.GetObject("SendText.Location"), System.Drawing.Point)
        Me.SendText.Name = "SendText"
        Me.SendText.RightToLeft = CType(resources.GetObject("SendText.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.SendText, CType(resources.GetObject("SendText.ShowHelp"), Boolean))
        Me.SendText.Size = CType(resources.GetObject("SendText.Size"), System.Drawing.Size)
        Me.SendText.TabIndex = CType(resources.GetObject("SendText.TabIndex"), Integer)
        Me.SendText.Text = resources.GetString("SendText.Text")
        Me.SendText.TextAlign = CType(resources.GetObject("SendText.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.SendText, resources.GetString("SendText.ToolTip"))
        Me.SendText.Visible = CType(resources.GetObject("SendText.Visible"), Boolean)
        '
        'PrintTest
        '
        Me.PrintTest.AccessibleDescription = resources.GetString("PrintTest.AccessibleDescription")
        Me.PrintTest.AccessibleName = resources.GetString("PrintTest.AccessibleName")
        Me.PrintTest.Anchor = CType(resources.GetObject("PrintTest.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.PrintTest.BackgroundImage = CType(resources.GetObject("PrintTest.BackgroundImage"), System.Drawing.Image)
        Me.PrintTest.Dock = CType(resources.GetObject("PrintTest.Dock"), System.Windows.Forms.DockStyle)
        Me.PrintTest.Enabled = CType(resources.GetObject("PrintTest.Enabled"), Boolean)
        Me.PrintTest.FlatStyle = CType(resources.GetObject("PrintTest.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.PrintTest.Font = CType(resources.GetObject("PrintTest.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.PrintTest, resources.GetString("PrintTest.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.PrintTest, CType(resources.GetObject("PrintTest.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.PrintTest, resources.GetString("PrintTest.HelpString"))
        Me.PrintTest.Image = CType(resources.GetObject("PrintTest.Image"), System.Drawing.Image)
        Me.PrintTest.ImageAlign = CType(resources.GetObject("PrintTest.ImageAlign"), System.Drawing.ContentAlignment)
        Me.PrintTest.ImageIndex = CType(resources.GetObject("PrintTest.ImageIndex"), Integer)
        Me.PrintTest.ImeMode = CType(resources.GetObject("PrintTest.ImeMode"), System.Windows.Forms.ImeMode)
        Me.PrintTest.Location = CType(resources.GetObject("PrintTest.Location"), System.Drawing.Point)
        Me.PrintTest.Name = "PrintTest"
        Me.PrintTest.RightToLeft = CType(resources.GetObject("PrintTest.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.PrintTest, CType(resources.GetObject("PrintTest.ShowHelp"), Boolean))
        Me.PrintTest.Size = CType(resources.GetObject("PrintTest.Size"), System.Drawing.Size)
        Me.PrintTest.TabIndex = CType(resources.GetObject("PrintTest.TabIndex"), Integer)
        Me.PrintTest.Text = resources.GetString("PrintTest.Text")
        Me.PrintTest.TextAlign = CType(resources.GetObject("PrintTest.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.PrintTest, resources.GetString("PrintTest.ToolTip"))
        Me.PrintTest.Visible = CType(resources.GetObject("PrintTest.Visible"), Boolean)
        '
        'FactoryReset
        '
        Me.FactoryReset.AccessibleDescription = resources.GetString("FactoryReset.AccessibleDescription")
        Me.FactoryReset.AccessibleName = resources.GetString("FactoryReset.AccessibleName")
        Me.FactoryReset.Anchor = CType(resources.GetObject("FactoryReset.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.FactoryReset.BackColor = System.Drawing.SystemColors.Control
        Me.FactoryReset.BackgroundImage = CType(resources.GetObject("FactoryReset.BackgroundImage"), System.Drawing.Image)
        Me.FactoryReset.Dock = CType(resources.GetObject("FactoryReset.Dock"), System.Windows.Forms.DockStyle)
        Me.FactoryReset.Enabled = CType(resources.GetObject("FactoryReset.Enabled"), Boolean)
        Me.FactoryReset.FlatStyle = CType(resources.GetObject("FactoryReset.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.FactoryReset.Font = CType(resources.GetObject("FactoryReset.Font"), System.Drawing.Font)
        Me.FactoryReset.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider1.SetHelpKeyword(Me.FactoryReset, resources.GetString("FactoryReset.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.FactoryReset, CType(resources.GetObject("FactoryReset.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.FactoryReset, resources.GetString("FactoryReset.HelpString"))
        Me.FactoryReset.Image = CType(resources.GetObject("FactoryReset.Image"), System.Drawing.Image)
        Me.FactoryReset.ImageAlign = CType(resources.GetObject("FactoryReset.ImageAlign"), System.Drawing.ContentAlignment)
        Me.FactoryReset.ImageIndex = CType(resources.GetObject("FactoryReset.ImageIndex"), Integer)
        Me.FactoryReset.ImeMode = CType(resources.GetObject("FactoryReset.ImeMode"), System.Windows.Forms.ImeMode)
        Me.FactoryReset.Location = CType(resources.GetObject("FactoryReset.Location"), System.Drawing.Point)
        Me.FactoryReset.Name = "FactoryReset"
        Me.FactoryReset.RightToLeft = CType(resources.GetObject("FactoryReset.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.FactoryReset, CType(resources.GetObject("FactoryReset.ShowHelp"), Boolean))
        Me.FactoryReset.Size = CType(resources.GetObject("FactoryReset.Size"), System.Drawing.Size)
        Me.FactoryReset.TabIndex = CType(resources.GetObject("FactoryReset.TabIndex"), Integer)
        Me.FactoryReset.Text = resources.GetString("FactoryReset.Text")
        Me.FactoryReset.TextAlign = CType(resources.GetObject("FactoryReset.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.FactoryReset, resources.GetString("FactoryReset.ToolTip"))
        Me.FactoryReset.Visible = CType(resources.GetObject("FactoryReset.Visible"), Boolean)
        '
        'PrintConfigLabel
        '
        Me.PrintConfigLabel.AccessibleDescription = resources.GetString("PrintConfigLabel.AccessibleDescription")
        Me.PrintConfigLabel.AccessibleName = resources.GetString("PrintConfigLabel.AccessibleName")
        Me.PrintConfigLabel.Anchor = CType(resources.GetObject("PrintConfigLabel.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.PrintConfigLabel.BackgroundImage = CType(resources.GetObject("PrintConfigLabel.BackgroundImage"), System.Drawing.Image)
        Me.PrintConfigLabel.Dock = CType(resources.GetObject("PrintConfigLabel.Dock"), System.Windows.Forms.DockStyle)
        Me.PrintConfigLabel.Enabled = CType(resources.GetObject("PrintConfigLabel.Enabled"), Boolean)
        Me.PrintConfigLabel.FlatStyle = CType(resources.GetObject("PrintConfigLabel.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.PrintConfigLabel.Font = CType(resources.GetObject("PrintConfigLabel.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.PrintConfigLabel, resources.GetString("PrintConfigLabel.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.PrintConfigLabel, CType(resources.GetObject("PrintConfigLabel.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.PrintConfigLabel, resources.GetString("PrintConfigLabel.HelpString"))
        Me.PrintConfigLabel.Image = CType(resources.GetObject("PrintConfigLabel.Image"), System.Drawing.Image)
        Me.PrintConfigLabel.ImageAlign = CType(resources.GetObject("PrintConfigLabel.ImageAlign"), System.Drawing.ContentAlignment)
        Me.PrintConfigLabel.ImageIndex = CType(resources.GetObject("PrintConfigLabel.ImageIndex"), Integer)
        Me.PrintConfigLabel.ImeMode = CType(resources.GetObject("PrintConfigLabel.ImeMode"), System.Windows.Forms.ImeMode)
        Me.PrintConfigLabel.Location = CType(resources.GetObject("PrintConfigLabel.Location"), System.Drawing.Point)
        Me.PrintConfigLabel.Name = "PrintConfigLabel"
        Me.PrintConfigLabel.RightToLeft = CType(resources.GetObject("PrintConfigLabel.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.PrintConfigLabel, CType(resources.GetObject("PrintConfigLabel.ShowHelp"), Boolean))
        Me.PrintConfigLabel.Size = CType(resources.GetObject("PrintConfigLabel.Size"), System.Drawing.Size)
        Me.PrintConfigLabel.TabIndex = CType(resources.GetObject("PrintConfigLabel.TabIndex"), Integer)
        Me.PrintConfigLabel.Text = resources.GetString("PrintConfigLabel.Text")
        Me.PrintConfigLabel.TextAlign = CType(resources.GetObject("PrintConfigLabel.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.PrintConfigLabel, resources.GetString("PrintConfigLabel.ToolTip"))
        Me.PrintConfigLabel.Visible = CType(resources.GetObject("PrintConfigLabel.Visible"), Boolean)
        '
        'TimeDate
        '
        Me.TimeDate.AccessibleDescription = resources.GetString("TimeDate.AccessibleDescription")
        Me.TimeDate.AccessibleName = resources.GetString("TimeDate.AccessibleName")
        Me.TimeDate.Anchor = CType(resources.GetObject("TimeDate.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TimeDate.BackgroundImage = CType(resources.GetObject("TimeDate.BackgroundImage"), System.Drawing.Image)
        Me.TimeDate.Dock = CType(resources.GetObject("TimeDate.Dock"), System.Windows.Forms.DockStyle)
        Me.TimeDate.Enabled = CType(resources.GetObject("TimeDate.Enabled"), Boolean)
        Me.TimeDate.FlatStyle = CType(resources.GetObject("TimeDate.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.TimeDate.Font = CType(resources.GetObject("TimeDate.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.TimeDate, resources.GetString("TimeDate.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TimeDate, CType(resources.GetObject("TimeDate.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TimeDate, resources.GetString("TimeDate.HelpString"))
        Me.TimeDate.Image = CType(resources.GetObject("TimeDate.Image"), System.Drawing.Image)
        Me.TimeDate.ImageAlign = CType(resources.GetObject("TimeDate.ImageAlign"), System.Drawing.ContentAlignment)
        Me.TimeDate.ImageIndex = CType(resources.GetObject("TimeDate.ImageIndex"), Integer)
        Me.TimeDate.ImeMode = CType(resources.GetObject("TimeDate.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TimeDate.Location = CType(resources.GetObject("TimeDate.Location"), System.Drawing.Point)
        Me.TimeDate.Name = "TimeDate"
        Me.TimeDate.RightToLeft = CType(resources.GetObject("TimeDate.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.TimeDate, CType(resources.GetObject("TimeDate.ShowHelp"), Boolean))
        Me.TimeDate.Size = CType(resources.GetObject("TimeDate.Size"), System.Drawing.Size)
        Me.TimeDate.TabIndex = CType(resources.GetObject("TimeDate.TabIndex"), Integer)
        Me.TimeDate.Text = resources.GetString("TimeDate.Text")
        Me.TimeDate.TextAlign = CType(resources.GetObject("TimeDate.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.TimeDate, resources.GetString("TimeDate.ToolTip"))
        Me.TimeDate.Visible = CType(resources.GetObject("TimeDate.Visible"), Boolean)
        '
        'PtrReset
        '
        Me.PtrReset.AccessibleDescription = resources.GetString("PtrReset.AccessibleDescription")
        Me.PtrReset.AccessibleName = resources.GetString("PtrReset.AccessibleName")
        Me.PtrReset.Anchor = CType(resources.GetObject("PtrReset.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.PtrReset.BackgroundImage = CType(resources.GetObject("PtrReset.BackgroundImage"), System.Drawing.Image)
        Me.PtrReset.Dock = CType(resources.GetObject("PtrReset.Dock"), System.Windows.Forms.DockStyle)
        Me.PtrReset.Enabled = CType(resources.GetObject("PtrReset.Enabled"), Boolean)
        Me.PtrReset.FlatStyle = CType(resources.GetObject("PtrReset.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.PtrReset.Font = CType(resources.GetObject("PtrReset.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.PtrReset, resources.GetString("PtrReset.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.PtrReset, CType(resources.GetObject("PtrReset.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.PtrReset, resources.GetString("PtrReset.HelpString"))
        Me.PtrReset.Image = CType(resources.GetObject("PtrReset.Image"), System.Drawing.Image)
        Me.PtrReset.ImageAlign = CType(resources.GetObject("PtrReset.ImageAlign"), System.Drawing.ContentAlignment)
        Me.PtrReset.ImageIndex = CType(resources.GetObject("PtrReset.ImageIndex"), Integer)
        Me.PtrReset.ImeMode = CType(resources.GetObject("PtrReset.ImeMode"), System.Windows.Forms.ImeMode)
        Me.PtrReset.Location = CType(resources.GetObject("PtrReset.Location"), System.Drawing.Point)
        Me.PtrReset.Name = "PtrReset"
        Me.PtrReset.RightToLeft = CType(resources.GetObject("PtrReset.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.PtrReset, CType(resources.GetObject("PtrReset.ShowHelp"), Boolean))
        Me.PtrReset.Size = CType(resources.GetObject("PtrReset.Size"), System.Drawing.Size)
        Me.PtrReset.TabIndex = CType(resources.GetObject("PtrReset.TabIndex"), Integer)
        Me.PtrReset.Text = resources.GetString("PtrReset.Text")
        Me.PtrReset.TextAlign = CType(resources.GetObject("PtrReset.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.PtrReset, resources.GetString("PtrReset.ToolTip"))
        Me.PtrReset.Visible = CType(resources.GetObject("PtrReset.Visible"), Boolean)
        '
        'SendFile
        '
        Me.SendFile.AccessibleDescription = resources.GetString("SendFile.AccessibleDescription")
        Me.SendFile.AccessibleName = resources.GetString("SendFile.AccessibleName")
        Me.SendFile.Anchor = CType(resources.GetObject("SendFile.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.SendFile.BackgroundImage = CType(resources.GetObject("SendFile.BackgroundImage"), System.Drawing.Image)
        Me.SendFile.Dock = CType(resources.GetObject("SendFile.Dock"), System.Windows.Forms.DockStyle)
        Me.SendFile.Enabled = CType(resources.GetObject("SendFile.Enabled"), Boolean)
        Me.SendFile.FlatStyle = CType(resources.GetObject("SendFile.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.SendFile.Font = CType(resources.GetObject("SendFile.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.SendFile, resources.GetString("SendFile.HelpKeyword"))
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()

    End Sub

#End Region

End Class
