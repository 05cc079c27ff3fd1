Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
	'Required by the Windows Form Designer
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart5()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        '
        'SendImage
        '
        Me.SendImage.ImageIndex = CType(resources.GetObject("SendImage.ImageIndex"), Integer)
        Me.SendImage.ImeMode = CType(resources.GetObject("SendImage.ImeMode"), System.Windows.Forms.ImeMode)
        Me.SendImage.Location = CType(resources.GetObject("SendImage.Location"), System.Drawing.Point)
        Me.SendImage.Name = "SendImage"
        Me.SendImage.RightToLeft = CType(resources.GetObject("SendImage.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.SendImage, CType(resources.GetObject("SendImage.ShowHelp"), Boolean))
        Me.SendImage.Size = CType(resources.GetObject("SendImage.Size"), System.Drawing.Size)
        Me.SendImage.TabIndex = CType(resources.GetObject("SendImage.TabIndex"), Integer)
        Me.SendImage.Text = resources.GetString("SendImage.Text")
        Me.SendImage.TextAlign = CType(resources.GetObject("SendImage.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.SendImage, resources.GetString("SendImage.ToolTip"))
        Me.SendImage.Visible = CType(resources.GetObject("SendImage.Visible"), Boolean)
        '
        'Label16
        '
        Me.Label16.AccessibleDescription = resources.GetString("Label16.AccessibleDescription")
        Me.Label16.AccessibleName = resources.GetString("Label16.AccessibleName")
        Me.Label16.Anchor = CType(resources.GetObject("Label16.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Label16.AutoSize = CType(resources.GetObject("Label16.AutoSize"), Boolean)
        Me.Label16.Dock = CType(resources.GetObject("Label16.Dock"), System.Windows.Forms.DockStyle)
        Me.Label16.Enabled = CType(resources.GetObject("Label16.Enabled"), Boolean)
        Me.Label16.Font = CType(resources.GetObject("Label16.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.Label16, resources.GetString("Label16.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label16, CType(resources.GetObject("Label16.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label16, resources.GetString("Label16.HelpString"))
        Me.Label16.Image = CType(resources.GetObject("Label16.Image"), System.Drawing.Image)
        Me.Label16.ImageAlign = CType(resources.GetObject("Label16.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Label16.ImageIndex = CType(resources.GetObject("Label16.ImageIndex"), Integer)
        Me.Label16.ImeMode = CType(resources.GetObject("Label16.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Label16.Location = CType(resources.GetObject("Label16.Location"), System.Drawing.Point)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = CType(resources.GetObject("Label16.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.Label16, CType(resources.GetObject("Label16.ShowHelp"), Boolean))
        Me.Label16.Size = CType(resources.GetObject("Label16.Size"), System.Drawing.Size)
        Me.Label16.TabIndex = CType(resources.GetObject("Label16.TabIndex"), Integer)
        Me.Label16.Text = resources.GetString("Label16.Text")
        Me.Label16.TextAlign = CType(resources.GetObject("Label16.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.Label16, resources.GetString("Label16.ToolTip"))
        Me.Label16.Visible = CType(resources.GetObject("Label16.Visible"), Boolean)
        '
        'Label15
        '
        Me.Label15.AccessibleDescription = resources.GetString("Label15.AccessibleDescription")
        Me.Label15.AccessibleName = resources.GetString("Label15.AccessibleName")
        Me.Label15.Anchor = CType(resources.GetObject("Label15.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Label15.AutoSize = CType(resources.GetObject("Label15.AutoSize"), Boolean)
        Me.Label15.Dock = CType(resources.GetObject("Label15.Dock"), System.Windows.Forms.DockStyle)
        Me.Label15.Enabled = CType(resources.GetObject("Label15.Enabled"), Boolean)
        Me.Label15.Font = CType(resources.GetObject("Label15.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.Label15, resources.GetString("Label15.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label15, CType(resources.GetObject("Label15.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label15, resources.GetString("Label15.HelpString"))
        Me.Label15.Image = CType(resources.GetObject("Label15.Image"), System.Drawing.Image)
        Me.Label15.ImageAlign = CType(resources.GetObject("Label15.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Label15.ImageIndex = CType(resources.GetObject("Label15.ImageIndex"), Integer)
        Me.Label15.ImeMode = CType(resources.GetObject("Label15.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Label15.Location = CType(resources.GetObject("Label15.Location"), System.Drawing.Point)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = CType(resources.GetObject("Label15.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.Label15, CType(resources.GetObject("Label15.ShowHelp"), Boolean))
        Me.Label15.Size = CType(resources.GetObject("Label15.Size"), System.Drawing.Size)
        Me.Label15.TabIndex = CType(resources.GetObject("Label15.TabIndex"), Integer)
        Me.Label15.Text = resources.GetString("Label15.Text")
        Me.Label15.TextAlign = CType(resources.GetObject("Label15.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.Label15, resources.GetString("Label15.ToolTip"))
        Me.Label15.Visible = CType(resources.GetObject("Label15.Visible"), Boolean)
        '
        'Label14
        '
        Me.Label14.AccessibleDescription = resources.GetString("Label14.AccessibleDescription")
        Me.Label14.AccessibleName = resources.GetString("Label14.AccessibleName")
        Me.Label14.Anchor = CType(resources.GetObject("Label14.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = CType(resources.GetObject("Label14.AutoSize"), Boolean)
        Me.Label14.Dock = CType(resources.GetObject("Label14.Dock"), System.Windows.Forms.DockStyle)
        Me.Label14.Enabled = CType(resources.GetObject("Label14.Enabled"), Boolean)
        Me.Label14.Font = CType(resources.GetObject("Label14.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.Label14, resources.GetString("Label14.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label14, CType(resources.GetObject("Label14.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label14, resources.GetString("Label14.HelpString"))
        Me.Label14.Image = CType(resources.GetObject("Label14.Image"), System.Drawing.Image)
        Me.Label14.ImageAlign = CType(resources.GetObject("Label14.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Label14.ImageIndex = CType(resources.GetObject("Label14.ImageIndex"), Integer)
        Me.Label14.ImeMode = CType(resources.GetObject("Label14.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Label14.Location = CType(resources.GetObject("Label14.Location"), System.Drawing.Point)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = CType(resources.GetObject("Label14.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.Label14, CType(resources.GetObject("Label14.ShowHelp"), Boolean))
        Me.Label14.Size = CType(resources.GetObject("Label14.Size"), System.Drawing.Size)
        Me.Label14.TabIndex = CType(resources.GetObject("Label14.TabIndex"), Integer)
        Me.Label14.Text = resources.GetString("Label14.Text")
        Me.Label14.TextAlign = CType(resources.GetObject("Label14.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.Label14, resources.GetString("Label14.ToolTip"))
        Me.Label14.Visible = CType(resources.GetObject("Label14.Visible"), Boolean)
        '
        'PackMod
        '
        Me.PackMod.AccessibleDescription = resources.GetString("PackMod.AccessibleDescription")
        Me.PackMod.AccessibleName = resources.GetString("PackMod.AccessibleName")
        Me.PackMod.Anchor = CType(resources.GetObject("PackMod.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.PackMod.BackgroundImage = CType(resources.GetObject("PackMod.BackgroundImage"), System.Drawing.Image)
        Me.PackMod.Dock = CType(resources.GetObject("PackMod.Dock"), System.Windows.Forms.DockStyle)
        Me.PackMod.Enabled = CType(resources.GetObject("PackMod.Enabled"), Boolean)
        Me.PackMod.FlatStyle = CType(resources.GetObject("PackMod.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.PackMod.Font = CType(resources.GetObject("PackMod.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.PackMod, resources.GetString("PackMod.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.PackMod, CType(resources.GetObject("PackMod.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.PackMod, resources.GetString("PackMod.HelpString"))
        Me.PackMod.Image = CType(resources.GetObject("PackMod.Image"), System.Drawing.Image)
        Me.PackMod.ImageAlign = CType(resources.GetObject("PackMod.ImageAlign"), System.Drawing.ContentAlignment)
        Me.PackMod.ImageIndex = CType(resources.GetObject("PackMod.ImageIndex"), Integer)
        Me.PackMod.ImeMode = CType(resources.GetObject("PackMod.ImeMode"), System.Windows.Forms.ImeMode)
        Me.PackMod.Location = CType(resources.GetObject("PackMod.Location"), System.Drawing.Point)
        Me.PackMod.Name = "PackMod"
        Me.PackMod.RightToLeft = CType(resources.GetObject("PackMod.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.PackMod, CType(resources.GetObject("PackMod.ShowHelp"), Boolean))
        Me.PackMod.Size = CType(resources.GetObject("PackMod.Size"), System.Drawing.Size)
        Me.PackMod.TabIndex = CType(resources.GetObject("PackMod.TabIndex"), Integer)
        Me.PackMod.Text = resources.GetString("PackMod.Text")
        Me.PackMod.TextAlign = CType(resources.GetObject("PackMod.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.PackMod, resources.GetString("PackMod.ToolTip"))
        Me.PackMod.Visible = CType(resources.GetObject("PackMod.Visible"), Boolean)
        '
        'DeleteFile
        '
        Me.DeleteFile.AccessibleDescription = resources.GetString("DeleteFile.AccessibleDescription")
        Me.DeleteFile.AccessibleName = resources.GetString("DeleteFile.AccessibleName")
        Me.DeleteFile.Anchor = CType(resources.GetObject("DeleteFile.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.DeleteFile.BackgroundImage = CType(resources.GetObject("DeleteFile.BackgroundImage"), System.Drawing.Image)
        Me.DeleteFile.Dock = CType(resources.GetObject("DeleteFile.Dock"), System.Windows.Forms.DockStyle)
        Me.DeleteFile.Enabled = CType(resources.GetObject("DeleteFile.Enabled"), Boolean)
        Me.DeleteFile.FlatStyle = CType(resources.GetObject("DeleteFile.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.DeleteFile.Font = CType(resources.GetObject("DeleteFile.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.DeleteFile, resources.GetString("DeleteFile.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.DeleteFile, CType(resources.GetObject("DeleteFile.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.DeleteFile, resources.GetString("DeleteFile.HelpString"))
        Me.DeleteFile.Image = CType(resources.GetObject("DeleteFile.Image"), System.Drawing.Image)
        Me.DeleteFile.ImageAlign = CType(resources.GetObject("DeleteFile.ImageAlign"), System.Drawing.ContentAlignment)
        Me.DeleteFile.ImageIndex = CType(resources.GetObject("DeleteFile.ImageIndex"), Integer)
        Me.DeleteFile.ImeMode = CType(resources.GetObject("DeleteFile.ImeMode"), System.Windows.Forms.ImeMode)
        Me.DeleteFile.Location = CType(resources.GetObject("DeleteFile.Location"), System.Drawing.Point)
        Me.DeleteFile.Name = "DeleteFile"
        Me.DeleteFile.RightToLeft = CType(resources.GetObject("DeleteFile.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.DeleteFile, CType(resources.GetObject("DeleteFile.ShowHelp"), Boolean))
        Me.DeleteFile.Size = CType(resources.GetObject("DeleteFile.Size"), System.Drawing.Size)
        Me.DeleteFile.TabIndex = CType(resources.GetObject("DeleteFile.TabIndex"), Integer)
        Me.DeleteFile.Text = resources.GetString("DeleteFile.Text")
        Me.DeleteFile.TextAlign = CType(resources.GetObject("DeleteFile.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.DeleteFile, resources.GetString("DeleteFile.ToolTip"))
        Me.DeleteFile.Visible = CType(resources.GetObject("DeleteFile.Visible"), Boolean)
        '
        'PrintLabel
        '
        Me.PrintLabel.AccessibleDescription = resources.GetString("PrintLabel.AccessibleDescription")
        Me.PrintLabel.AccessibleName = resources.GetString("PrintLabel.AccessibleName")
        Me.PrintLabel.Anchor = CType(resources.GetObject("PrintLabel.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.PrintLabel.BackgroundImage = CType(resources.GetObject("PrintLabel.BackgroundImage"), System.Drawing.Image)
        Me.PrintLabel.Dock = CType(resources.GetObject("PrintLabel.Dock"), System.Windows.Forms.DockStyle)
        Me.PrintLabel.Enabled = CType(resources.GetObject("PrintLabel.Enabled"), Boolean)
        Me.PrintLabel.FlatStyle = CType(resources.GetObject("PrintLabel.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.PrintLabel.Font = CType(resources.GetObject("PrintLabel.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.PrintLabel, resources.GetString("PrintLabel.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.PrintLabel, CType(resources.GetObject("PrintLabel.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.PrintLabel, resources.GetString("PrintLabel.HelpString"))
        Me.PrintLabel.Image = CType(resources.GetObject("PrintLabel.Image"), System.Drawing.Image)
        Me.PrintLabel.ImageAlign = CType(resources.GetObject("PrintLabel.ImageAlign"), System.Drawing.ContentAlignment)
        Me.PrintLabel.ImageIndex = CType(resources.GetObject("PrintLabel.ImageIndex"), Integer)
        Me.PrintLabel.ImeMode = CType(resources.GetObject("PrintLabel.ImeMode"), System.Windows.Forms.ImeMode)
        Me.PrintLabel.Location = CType(resources.GetObject("PrintLabel.Location"), System.Drawing.Point)
        Me.PrintLabel.Name = "PrintLabel"
        Me.PrintLabel.RightToLeft = CType(resources.GetObject("PrintLabel.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.PrintLabel, CType(resources.GetObject("PrintLabel.ShowHelp"), Boolean))
        Me.PrintLabel.Size = CType(resources.GetObject("PrintLabel.Size"), System.Drawing.Size)
        Me.PrintLabel.TabIndex = CType(resources.GetObject("PrintLabel.TabIndex"), Integer)
        Me.PrintLabel.Text = resources.GetString("PrintLabel.Text")
        Me.PrintLabel.TextAlign = CType(resources.GetObject("PrintLabel.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.PrintLabel, resources.GetString("PrintLabel.ToolTip"))
        Me.PrintLabel.Visible = CType(resources.GetObject("PrintLabel.Visible"), Boolean)
        '
        'Label9
        '
        Me.Label9.AccessibleDescription = resources.GetString("Label9.AccessibleDescription")
        Me.Label9.AccessibleName = resources.GetString("Label9.AccessibleName")
        Me.Label9.Anchor = CType(resources.GetObject("Label9.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = CType(resources.GetObject("Label9.AutoSize"), Boolean)
        Me.Label9.Dock = CType(resources.GetObject("Label9.Dock"), System.Windows.Forms.DockStyle)
        Me.Label9.Enabled = CType(resources.GetObject("Label9.Enabled"), Boolean)
        Me.Label9.Font = CType(resources.GetObject("Label9.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.Label9, resources.GetString("Label9.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label9, CType(resources.GetObject("Label9.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label9, resources.GetString("Label9.HelpString"))
        Me.Label9.Image = CType(resources.GetObject("Label9.Image"), System.Drawing.Image)
        Me.Label9.ImageAlign = CType(resources.GetObject("Label9.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Label9.ImageIndex = CType(resources.GetObject("Label9.ImageIndex"), Integer)
        Me.Label9.ImeMode = CType(resources.GetObject("Label9.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Label9.Location = CType(resources.GetObject("Label9.Location"), System.Drawing.Point)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = CType(resources.GetObject("Label9.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.Label9, CType(resources.GetObject("Label9.ShowHelp"), Boolean))
        Me.Label9.Size = CType(resources.GetObject("Label9.Size"), System.Drawing.Size)
        Me.Label9.TabIndex = CType(resources.GetObject("Label9.TabIndex"), Integer)
        Me.Label9.Text = resources.GetString("Label9.Text")
        Me.Label9.TextAlign = CType(resources.GetObject("Label9.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.Label9, resources.GetString("Label9.ToolTip"))
        Me.Label9.Visible = CType(resources.GetObject("Label9.Visible"), Boolean)
        '
        'Label8
        '
        Me.Label8.AccessibleDescription = resources.GetString("Label8.AccessibleDescription")
        Me.Label8.AccessibleName = resources.GetString("Label8.AccessibleName")
        Me.Label8.Anchor = CType(resources.GetObject("Label8.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = CType(resources.GetObject("Label8.AutoSize"), Boolean)
        Me.Label8.Dock = CType(resources.GetObject("Label8.Dock"), System.Windows.Forms.DockStyle)
        Me.Label8.Enabled = CType(resources.GetObject("Label8.Enabled"), Boolean)
        Me.Label8.Font = CType(resources.GetObject("Label8.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.Label8, resources.GetString("Label8.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label8, CType(resources.GetObject("Label8.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label8, resources.GetString("Label8.HelpString"))
        Me.Label8.Image = CType(resources.GetObject("Label8.Image"), System.Drawing.Image)
        Me.Label8.ImageAlign = CType(resources.GetObject("Label8.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Label8.ImageIndex = CType(resources.GetObject("Label8.ImageIndex"), Integer)
        Me.Label8.ImeMode = CType(resources.GetObject("Label8.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Label8.Location = CType(resources.GetObject("Label8.Location"), System.Drawing.Point)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = CType(resources.GetObject("Label8.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.Label8, CType(resources.GetObject("Label8.ShowHelp"), Boolean))
        Me.Label8.Size = CType(resources.GetObject("Label8.Size"), System.Drawing.Size)
        Me.Label8.TabIndex = CType(resources.GetObject("Label8.TabIndex"), Integer)
        Me.Label8.Text = resources.GetString("Label8.Text")
        Me.Label8.TextAlign = CType(resources.GetObject("Label8.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.Label8, resources.GetString("Label8.ToolTip"))
        Me.Label8.Visible = CType(resources.GetObject("Label8.Visible"), Boolean)
        '
        'RefreshMod
        '
        Me.RefreshMod.AccessibleDescription = resources.GetString("RefreshMod.AccessibleDescription")
        Me.RefreshMod.AccessibleName = resources.GetString("RefreshMod.AccessibleName")
        Me.RefreshMod.Anchor = CType(resources.GetObject("RefreshMod.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RefreshMod.BackgroundImage = CType(resources.GetObject("RefreshMod.BackgroundImage"), System.Drawing.Image)
        Me.RefreshMod.Dock = CType(resources.GetObject("RefreshMod.Dock"), System.Windows.Forms.DockStyle)
        Me.RefreshMod.Enabled = CType(resources.GetObject("RefreshMod.Enabled"), Boolean)
        Me.RefreshMod.FlatStyle = CType(resources.GetObject("RefreshMod.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RefreshMod.Font = CType(resources.GetObject("RefreshMod.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.RefreshMod, resources.GetString("RefreshMod.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.RefreshMod, CType(resources.GetObject("RefreshMod.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.RefreshMod, resources.GetString("RefreshMod.HelpString"))
        Me.RefreshMod.Image = CType(resources.GetObject("RefreshMod.Image"), System.Drawing.Image)
        Me.RefreshMod.ImageAlign = CType(resources.GetObject("RefreshMod.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RefreshMod.ImageIndex = CType(resources.GetObject("RefreshMod.ImageIndex"), Integer)
        Me.RefreshMod.ImeMode = CType(resources.GetObject("RefreshMod.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RefreshMod.Location = CType(resources.GetObject("RefreshMod.Location"), System.Drawing.Point)
        Me.RefreshMod.Name = "RefreshMod"
        Me.RefreshMod.RightToLeft = CType(resources.GetObject("RefreshMod.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.RefreshMod, CType(resources.GetObject("RefreshMod.ShowHelp"), Boolean))
        Me.RefreshMod.Size = CType(resources.GetObject("RefreshMod.Size"), System.Drawing.Size)
        Me.RefreshMod.TabIndex = CType(resources.GetObject("RefreshMod.TabIndex"), Integer)
        Me.RefreshMod.Text = resources.GetString("RefreshMod.Text")
        Me.RefreshMod.TextAlign = CType(resources.GetObject("RefreshMod.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.RefreshMod, resources.GetString("RefreshMod.ToolTip"))
        Me.RefreshMod.Visible = CType(resources.GetObject("RefreshMod.Visible"), Boolean)
        '
        'ListBox1
        '
        Me.ListBox1.AccessibleDescription = resources.GetString("ListBox1.AccessibleDescription")
        Me.ListBox1.AccessibleName = resources.GetString("ListBox1.AccessibleName")
        Me.ListBox1.Anchor = CType(resources.GetObject("ListBox1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.BackgroundImage = CType(resources.GetObject("ListBox1.BackgroundImage"), System.Drawing.Image)
        Me.ListBox1.ColumnWidth = CType(resources.GetObject("ListBox1.ColumnWidth"), Integer)
        Me.ListBox1.Dock = CType(resources.GetObject("ListBox1.Dock"), System.Windows.Forms.DockStyle)
        Me.ListBox1.Enabled = CType(resources.GetObject("ListBox1.Enabled"), Boolean)
        Me.ListBox1.Font = CType(resources.GetObject("ListBox1.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.ListBox1, resources.GetString("ListBox1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ListBox1, CType(resources.GetObject("ListBox1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ListBox1, resources.GetString("ListBox1.HelpString"))
        Me.ListBox1.HorizontalExtent = CType(resources.GetObject("ListBox1.HorizontalExtent"), Integer)
        Me.ListBox1.HorizontalScrollbar = CType(resources.GetObject("ListBox1.HorizontalScrollbar"), Boolean)
        Me.ListBox1.ImeMode = CType(resources.GetObject("ListBox1.ImeMode"), System.Windows.Forms.ImeMode)
        Me.ListBox1.IntegralHeight = CType(resources.GetObject("ListBox1.IntegralHeight"), Boolean)
        Me.ListBox1.ItemHeight = CType(resources.GetObject("ListBox1.ItemHeight"), Integer)
        Me.ListBox1.Location = CType(resources.GetObject("ListBox1.Location"), System.Drawing.Point)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.RightToLeft = CType(resources.GetObject("ListBox1.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.ListBox1.ScrollAlwaysVisible = CType(resources.GetObject("ListBox1.ScrollAlwaysVisible"), Boolean)
        Me.HelpProvider1.SetShowHelp(Me.ListBox1, CType(resources.GetObject("ListBox1.ShowHelp"), Boolean))
        Me.ListBox1.Size = CType(resources.GetObject("ListBox1.Size"), System.Drawing.Size)
        Me.ListBox1.TabIndex = CType(resources.GetObject("ListBox1.TabIndex"), Integer)
        Me.ToolTip1.SetToolTip(Me.ListBox1, resources.GetString("ListBox1.ToolTip"))
        Me.ListBox1.Visible = CType(resources.GetObject("ListBox1.Visible"), Boolean)
        '
        'Label6
        '
        Me.Label6.AccessibleDescription = resources.GetString("Label6.AccessibleDescription")
        Me.Label6.AccessibleName = resources.GetString("Label6.AccessibleName")
        Me.Label6.Anchor = CType(resources.GetObject("Label6.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = CType(resources.GetObject("Label6.AutoSize"), Boolean)
        Me.Label6.Dock = CType(resources.GetObject("Label6.Dock"), System.Windows.Forms.DockStyle)
        Me.Label6.Enabled = CType(resources.GetObject("Label6.Enabled"), Boolean)
        Me.Label6.Font = CType(resources.GetObject("Label6.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.Label6, resources.GetString("Label6.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label6, CType(resources.GetObject("Label6.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label6, resources.GetString("Label6.HelpString"))
        Me.Label6.Image = CType(resources.GetObject("Label6.Image"), System.Drawing.Image)
        Me.Label6.ImageAlign = CType(resources.GetObject("Label6.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Label6.ImageIndex = CType(resources.GetObject("Label6.ImageIndex"), Integer)
        Me.Label6.ImeMode = CType(resources.GetObject("Label6.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Label6.Location = CType(resources.GetObject("Label6.Location"), System.Drawing.Point)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = CType(resources.GetObject("Label6.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.Label6, CType(resources.GetObject("Label6.ShowHelp"), Boolean))
        Me.Label6.Size = CType(resources.GetObject("Label6.Size"), System.Drawing.Size)
        Me.Label6.TabIndex = CType(resources.GetObject("Label6.TabIndex"), Integer)
        Me.Label6.Text = resources.GetString("Label6.Text")
        Me.Label6.TextAlign = CType(resources.GetObject("Label6.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.Label6, resources.GetString("Label6.ToolTip"))
        Me.Label6.Visible = CType(resources.GetObject("Label6.Visible"), Boolean)
        '
        'TextBox3
        '
        Me.TextBox3.AccessibleDescription = resources.GetString("TextBox3.AccessibleDescription")
        Me.TextBox3.AccessibleName = resources.GetString("TextBox3.AccessibleName")
        Me.TextBox3.Anchor = CType(resources.GetObject("TextBox3.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TextBox3.AutoSize = CType(resources.GetObject("TextBox3.AutoSize"), Boolean)
        Me.TextBox3.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox3.BackgroundImage = CType(resources.GetObject("TextBox3.BackgroundImage"), System.Drawing.Image)
        Me.TextBox3.Dock = CType(resources.GetObject("TextBox3.Dock"), System.Windows.Forms.DockStyle)
        Me.TextBox3.Enabled = CType(resources.GetObject("TextBox3.Enabled"), Boolean)
        Me.TextBox3.Font = CType(resources.GetObject("TextBox3.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.TextBox3, resources.GetString("TextBox3.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TextBox3, CType(resources.GetObject("TextBox3.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TextBox3, resources.GetString("TextBox3.HelpString"))
        Me.TextBox3.ImeMode = CType(resources.GetObject("TextBox3.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TextBox3.Location = CType(resources.GetObject("TextBox3.Location"), System.Drawing.Point)
        Me.TextBox3.MaxLength = CType(resources.GetObject("TextBox3.MaxLength"), Integer)
        Me.TextBox3.Multiline = CType(resources.GetObject("TextBox3.Multiline"), Boolean)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.PasswordChar = CType(resources.GetObject("TextBox3.PasswordChar"), Char)
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.RightToLeft = CType(resources.GetObject("TextBox3.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TextBox3.ScrollBars = CType(resources.GetObject("TextBox3.ScrollBars"), System.Windows.Forms.ScrollBars)
        Me.HelpProvider1.SetShowHelp(Me.TextBox3, CType(resources.GetObject("TextBox3.ShowHelp"), Boolean))
        Me.TextBox3.Size = CType(resources.GetObject("TextBox3.Size"), System.Drawing.Size)
        Me.TextBox3.TabIndex = CType(resources.GetObject("TextBox3.TabIndex"), Integer)
        Me.TextBox3.TabStop = False
        Me.TextBox3.Text = resources.GetString("TextBox3.Text")
        Me.TextBox3.TextAlign = CType(resources.GetObject("TextBox3.TextAlign"), System.Windows.Forms.HorizontalAlignment)
        Me.ToolTip1.SetToolTip(Me.TextBox3, resources.GetString("TextBox3.ToolTip"))
        Me.TextBox3.Visible = CType(resources.GetObject("TextBox3.Visible"), Boolean)
        Me.TextBox3.WordWrap = CType(resources.GetObject("TextBox3.WordWrap"), Boolean)
        '
        'TextBox2
        '
        Me.TextBox2.AccessibleDescription = resources.GetString("TextBox2.AccessibleDescription")
        Me.TextBox2.AccessibleName = resources.GetString("TextBox2.AccessibleName")
        Me.TextBox2.Anchor = CType(resources.GetObject("TextBox2.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.AutoSize = CType(resources.GetObject("TextBox2.AutoSize"), Boolean)
        Me.TextBox2.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox2.BackgroundImage = CType(resources.GetObject("TextBox2.BackgroundImage"), System.Drawing.Image)
        Me.TextBox2.Dock = CType(resources.GetObject("TextBox2.Dock"), System.Windows.Forms.DockStyle)
        Me.TextBox2.Enabled = CType(resources.GetObject("TextBox2.Enabled"), Boolean)
        Me.TextBox2.Font = CType(resources.GetObject("TextBox2.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.TextBox2, resources.GetString("TextBox2.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TextBox2, CType(resources.GetObject("TextBox2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TextBox2, resources.GetString("TextBox2.HelpString"))
        Me.TextBox2.ImeMode = CType(resources.GetObject("TextBox2.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TextBox2.Location = CType(resources.GetObject("TextBox2.Location"), System.Drawing.Point)
        Me.TextBox2.MaxLength = CType(resources.GetObject("TextBox2.MaxLength"), Integer)
        Me.TextBox2.Multiline = CType(resources.GetObject("TextBox2.Multiline"), Boolean)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.PasswordChar = CType(resources.GetObject("TextBox2.PasswordChar"), Char)
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.RightToLeft = CType(resources.GetObject("TextBox2.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TextBox2.ScrollBars = CType(resources.GetObject("TextBox2.ScrollBars"), System.Windows.Forms.ScrollBars)
        Me.HelpProvider1.SetShowHelp(Me.TextBox2, CType(resources.GetObject("TextBox2.ShowHelp"), Boolean))
        Me.TextBox2.Size = CType(resources.GetObject("TextBox2.Size"), System.Drawing.Size)
        Me.TextBox2.TabIndex = CType(resources.GetObject("TextBox2.TabIndex"), Integer)
        Me.TextBox2.Text = resources.GetString("TextBox2.Text")
        Me.TextBox2.TextAlign = CType(resources.GetObject("TextBox2.TextAlign"), System.Windows.Forms.HorizontalAlignment)
        Me.ToolTip1.SetToolTip(Me.TextBox2, resources.GetString("TextBox2.ToolTip"))
        Me.TextBox2.Visible = CType(resources.GetObject("TextBox2.Visible"), Boolean)
        Me.TextBox2.WordWrap = CType(resources.GetObject("TextBox2.WordWrap"), Boolean)
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = resources.GetString("Label5.AccessibleDescription")
        Me.Label5.AccessibleName = resources.GetString("Label5.AccessibleName")
        Me.Label5.Anchor = CType(resources.GetObject("Label5.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = CType(resources.GetObject("Label5.AutoSize"), Boolean)
        Me.Label5.Dock = CType(resources.GetObject("Label5.Dock"), System.Windows.Forms.DockStyle)
        Me.Label5.Enabled = CType(resources.GetObject("Label5.Enabled"), Boolean)
        Me.Label5.Font = CType(resources.GetObject("Label5.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.Label5, resources.GetString("Label5.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label5, CType(resources.GetObject("Label5.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label5, resources.GetString("Label5.HelpString"))
        Me.Label5.Image = CType(resources.GetObject("Label5.Image"), System.Drawing.Image)
        Me.Label5.ImageAlign = CType(resources.GetObject("Label5.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Label5.ImageIndex = CType(resources.GetObject("Label5.ImageIndex"), Integer)
        Me.Label5.ImeMode = CType(resources.GetObject("Label5.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Label5.Location = CType(resources.GetObject("Label5.Location"), System.Drawing.Point)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = CType(resources.GetObject("Label5.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.Label5, CType(resources.GetObject("Label5.ShowHelp"), Boolean))
        Me.Label5.Size = CType(resources.GetObject("Label5.Size"), System.Drawing.Size)
        Me.Label5.TabIndex = CType(resources.GetObject("Label5.TabIndex"), Integer)
        Me.Label5.Text = resources.GetString("Label5.Text")
        Me.Label5.TextAlign = CType(resources.GetObject("Label5.TextAlign"), System.Drawing.ContentAlignment)
        Me.ToolTip1.SetToolTip(Me.Label5, resources.GetString("Label5.ToolTip"))
        Me.Label5.Visible = CType(resources.GetObject("Label5.Visible"), Boolean)
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem6})
        Me.MainMenu1.RightToLeft = CType(resources.GetObject("MainMenu1.RightToLeft"), System.Windows.Forms.RightToLeft)
        '
        'MenuItem1
        '
        Me.MenuItem1.Enabled = CType(resources.GetObject("MenuItem1.Enabled"), Boolean)
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem3, Me.MenuItem12, Me.MenuItem11, Me.MenuItem10, Me.MenuItem13, Me.MenuItem5})
        Me.MenuItem1.Shortcut = CType(resources.GetObject("MenuItem1.Shortcut"), System.Windows.Forms.Shortcut)
        Me.MenuItem1.ShowShortcut = CType(resources.GetObject("MenuItem1.ShowShortcut"), Boolean)
        Me.MenuItem1.Text = resources.GetString("MenuItem1.Text")
        Me.MenuItem1.Visible = CType(resources.GetObject("MenuItem1.Visible"), Boolean)
        '
        'MenuItem2
        '
        Me.MenuItem2.Enabled = CType(resources.GetObject("MenuItem2.Enabled"), Boolean)
        Me.MenuItem2.Index = 0
        Me.MenuItem2.Shortcut = CType(resources.GetObject("MenuItem2.Shortcut"), System.Windows.Forms.Shortcut)
        Me.MenuItem2.ShowShortcut = CType(resources.GetObject("MenuItem2.ShowShortcut"), Boolean)
        Me.MenuItem2.Text = resources.GetString("MenuItem2.Text")
        Me.MenuItem2.Visible = CType(resources.GetObject("MenuItem2.Visible"), Boolean)
        '
        'MenuItem3
        '
        Me.MenuItem3.Enabled = CType(resources.GetObject("MenuItem3.Enabled"), Boolean)
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Shortcut = CType(resources.GetObject("MenuItem3.Shortcut"), System.Windows.Forms.Shortcut)
        Me.MenuItem3.ShowShortcut = CType(resources.GetObject("MenuItem3.ShowShortcut"), Boolean)
        Me.MenuItem3.Text = resources.GetString("MenuItem3.Text")
        Me.MenuItem3.Visible = CType(resources.GetObject("MenuItem3.Visible"), Boolean)
        '
        'MenuItem12
        '
        Me.MenuItem12.Enabled = CType(resources.GetObject("MenuItem12.Enabled"), Boolean)
        Me.MenuItem12.Index = 2
        Me.MenuItem12.Shortcut = CType(resources.GetObject("MenuItem12.Shortcut"), System.Windows.Forms.Shortcut)
        Me.MenuItem12.ShowShortcut = CType(resources.GetObject("MenuItem12.ShowShortcut"), Boolean)
        Me.MenuItem12.Text = resources.GetString("MenuItem12.Text")
        Me.MenuItem12.Visible = CType(resources.GetObject("MenuItem12.Visible"), Boolean)
        '
        'MenuItem11
        '
        Me.MenuItem11.Enabled = CType(resources.GetObject("MenuItem11.Enabled"), Boolean)
        Me.MenuItem11.Index = 3
        Me.MenuItem11.Shortcut = CType(resources.GetObject("MenuItem11.Shortcut"), System.Windows.Forms.Shortcut)
        Me.MenuItem11.ShowShortcut = CType(resources.GetObject("MenuItem11.ShowShortcut"), Boolean)
        Me.MenuItem11.Text = resources.GetString("MenuItem11.Text")
        Me.MenuItem11.Visible = CType(resources.GetObject("MenuItem11.Visible"), Boolean)
        '
        'MenuItem10
        '
        Me.MenuItem10.Enabled = CType(resources.GetObject("MenuItem10.Enabled"), Boolean)
        Me.MenuItem10.Index = 4
        Me.MenuItem10.Shortcut = CType(resources.GetObject("MenuItem10.Shortcut"), System.Windows.Forms.Shortcut)
        Me.MenuItem10.ShowShortcut = CType(resources.GetObject("MenuItem10.ShowShortcut"), Boolean)
        Me.MenuItem10.Text = resources.GetString("MenuItem10.Text")
        Me.MenuItem10.Visible = CType(resources.GetObject("MenuItem10.Visible"), Boolean)
        '
        'MenuItem13
        '
        Me.MenuItem13.Enabled = CType(resources.GetObject("MenuItem13.Enabled"), Boolean)
    End Sub

#End Region

End Class
