Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProductTree
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProductTree))
        Me.CTRL_TS = New System.Windows.Forms.ToolStrip()
        Me.CTRL_BT_UPDATE = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTRL_EXPAND = New System.Windows.Forms.ToolStripSplitButton()
        Me.CTRL_E1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTRL_E2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTRL_EA = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTRL_COLLAPSE = New System.Windows.Forms.ToolStripSplitButton()
        Me.CTRL_C1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTRL_C2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTRL_CA = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTRL_PNFILTER = New System.Windows.Forms.ToolStripButton()
        Me.CTRL_INFILTER = New System.Windows.Forms.ToolStripButton()
        Me.CTRL_FNFILTER = New System.Windows.Forms.ToolStripButton()
        Me.CTRL_CUSTOM_FILTER = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTRL_TB_SHOW_ALL = New System.Windows.Forms.ToolStripButton()
        Me.CTRL_TB_SHOW_ERRORS = New System.Windows.Forms.ToolStripButton()
        Me.CTRL_TREE = New System.Windows.Forms.TreeView()
        Me.ProductImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CTRL_LB_SELECTED_COUNT = New System.Windows.Forms.Label()
        Me.CTRL_TS.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CTRL_TS
        '
        Me.CTRL_TS.AutoSize = False
        Me.CTRL_TS.Dock = System.Windows.Forms.DockStyle.Left
        Me.CTRL_TS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTRL_BT_UPDATE, Me.ToolStripSeparator2, Me.CTRL_EXPAND, Me.CTRL_COLLAPSE, Me.ToolStripSeparator1, Me.CTRL_PNFILTER, Me.CTRL_INFILTER, Me.CTRL_FNFILTER, Me.CTRL_CUSTOM_FILTER, Me.ToolStripSeparator3, Me.CTRL_TB_SHOW_ALL, Me.CTRL_TB_SHOW_ERRORS})
        Me.CTRL_TS.Location = New System.Drawing.Point(0, 0)
        Me.CTRL_TS.Name = "CTRL_TS"
        Me.CTRL_TS.Size = New System.Drawing.Size(41, 566)
        Me.CTRL_TS.TabIndex = 0
        Me.CTRL_TS.Text = "ToolStrip1"
        '
        'CTRL_BT_UPDATE
        '
        Me.CTRL_BT_UPDATE.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CTRL_BT_UPDATE.Image = My.Resources.Resources.Reload_20x20
        Me.CTRL_BT_UPDATE.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CTRL_BT_UPDATE.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CTRL_BT_UPDATE.Name = "CTRL_BT_UPDATE"
        Me.CTRL_BT_UPDATE.Size = New System.Drawing.Size(39, 24)
        Me.CTRL_BT_UPDATE.Text = "Update"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(39, 6)
        '
        'CTRL_EXPAND
        '
        Me.CTRL_EXPAND.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CTRL_EXPAND.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTRL_E1, Me.CTRL_E2, Me.CTRL_EA})
        Me.CTRL_EXPAND.Image = My.Resources.Resources.Expand_Finish_E1
        Me.CTRL_EXPAND.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CTRL_EXPAND.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CTRL_EXPAND.Name = "CTRL_EXPAND"
        Me.CTRL_EXPAND.Size = New System.Drawing.Size(39, 25)
        Me.CTRL_EXPAND.Text = "E1"
        '
        'CTRL_E1
        '
        Me.CTRL_E1.Image = My.Resources.Resources.Expand_Finish_E1
        Me.CTRL_E1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CTRL_E1.Name = "CTRL_E1"
        Me.CTRL_E1.Size = New System.Drawing.Size(92, 28)
        Me.CTRL_E1.Tag = "0"
        Me.CTRL_E1.Text = "E1"
        '
        'CTRL_E2
        '
        Me.CTRL_E2.Image = My.Resources.Resources.Expand_Finish_E2
        Me.CTRL_E2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CTRL_E2.Name = "CTRL_E2"
        Me.CTRL_E2.Size = New System.Drawing.Size(92, 28)
        Me.CTRL_E2.Tag = "1"
        Me.CTRL_E2.Text = "E2"
        '
        'CTRL_EA
        '
        Me.CTRL_EA.Image = My.Resources.Resources.Expand_Finish_EA
        Me.CTRL_EA.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CTRL_EA.Name = "CTRL_EA"
        Me.CTRL_EA.Size = New System.Drawing.Size(92, 28)
        Me.CTRL_EA.Tag = "2"
        Me.CTRL_EA.Text = "EA"
        '
        'CTRL_COLLAPSE
        '
        Me.CTRL_COLLAPSE.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CTRL_COLLAPSE.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTRL_C1, Me.CTRL_C2, Me.CTRL_CA})
        Me.CTRL_COLLAPSE.Image = My.Resources.Resources.Expand_Finish_C1
        Me.CTRL_COLLAPSE.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CTRL_COLLAPSE.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CTRL_COLLAPSE.Name = "CTRL_COLLAPSE"
        Me.CTRL_COLLAPSE.Size = New System.Drawing.Size(39, 24)
        Me.CTRL_COLLAPSE.Text = "C1"
        '
        'CTRL_C1
        '
        Me.CTRL_C1.Image = My.Resources.Resources.Expand_Finish_C1
        Me.CTRL_C1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CTRL_C1.Name = "CTRL_C1"
        Me.CTRL_C1.Size = New System.Drawing.Size(94, 26)
        Me.CTRL_C1.Tag = "0"
        Me.CTRL_C1.Text = "C1"
        '
        'CTRL_C2
        '
        Me.CTRL_C2.Image = My.Resources.Resources.Expand_Finish_C2
        Me.CTRL_C2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CTRL_C2.Name = "CTRL_C2"
        Me.CTRL_C2.Size = New System.Drawing.Size(94, 26)
        Me.CTRL_C2.Tag = "1"
        Me.CTRL_C2.Text = "C2"
        '
        'CTRL_CA
        '
        Me.CTRL_CA.Image = My.Resources.Resources.Expand_Finish_CA
        Me.CTRL_CA.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CTRL_CA.Name = "CTRL_CA"
        Me.CTRL_CA.Size = New System.Drawing.Size(94, 26)
        Me.CTRL_CA.Tag = "2"
        Me.CTRL_CA.Text = "CA"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(39, 6)
        '
        'CTRL_PNFILTER
        '
        Me.CTRL_PNFILTER.Checked = True
        Me.CTRL_PNFILTER.CheckOnClick = True
        Me.CTRL_PNFILTER.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CTRL_PNFILTER.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CTRL_PNFILTER.Image = My.Resources.Resources.Filter_Partname
        Me.CTRL_PNFILTER.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CTRL_PNFILTER.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CTRL_PNFILTER.Name = "CTRL_PNFILTER"
        Me.CTRL_PNFILTER.Size = New System.Drawing.Size(39, 24)
        Me.CTRL_PNFILTER.Tag = "0"
        Me.CTRL_PNFILTER.Text = "ToolStripButton1"
        Me.CTRL_PNFILTER.ToolTipText = "Show partnumbers"
        '
        'CTRL_INFILTER
        '
        Me.CTRL_INFILTER.CheckOnClick = True
        Me.CTRL_INFILTER.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CTRL_INFILTER.Image = My.Resources.Resources.Filter_Instancename
        Me.CTRL_INFILTER.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CTRL_INFILTER.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CTRL_INFILTER.Name = "CTRL_INFILTER"
        Me.CTRL_INFILTER.Size = New System.Drawing.Size(39, 24)
        Me.CTRL_INFILTER.Tag = "1"
        Me.CTRL_INFILTER.Text = "ToolStripButton2"
        Me.CTRL_INFILTER.ToolTipText = "Show instancenames"
        '
        'CTRL_FNFILTER
        '
        Me.CTRL_FNFILTER.CheckOnClick = True
        Me.CTRL_FNFILTER.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CTRL_FNFILTER.Image = My.Resources.Resources.Filter_FileNamecename
        Me.CTRL_FNFILTER.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CTRL_FNFILTER.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CTRL_FNFILTER.Name = "CTRL_FNFILTER"
        Me.CTRL_FNFILTER.Size = New System.Drawing.Size(39, 24)
        Me.CTRL_FNFILTER.Tag = "2"
        Me.CTRL_FNFILTER.Text = "ToolStripButton3"
        Me.CTRL_FNFILTER.ToolTipText = "Show filenames"
        '
        'CTRL_CUSTOM_FILTER
        '
        Me.CTRL_CUSTOM_FILTER.CheckOnClick = True
        Me.CTRL_CUSTOM_FILTER.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CTRL_CUSTOM_FILTER.Image = My.Resources.Resources.Filter_Userdefined
        Me.CTRL_CUSTOM_FILTER.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CTRL_CUSTOM_FILTER.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CTRL_CUSTOM_FILTER.Name = "CTRL_CUSTOM_FILTER"
        Me.CTRL_CUSTOM_FILTER.Size = New System.Drawing.Size(39, 24)
        Me.CTRL_CUSTOM_FILTER.Tag = "3"
        Me.CTRL_CUSTOM_FILTER.ToolTipText = My.MySettings.Default.CT_FILTER_TITLE
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(39, 6)
        '
        'CTRL_TB_SHOW_ALL
        '
        Me.CTRL_TB_SHOW_ALL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CTRL_TB_SHOW_ALL.Image = My.Resources.Resources.Filter_ALL
        Me.CTRL_TB_SHOW_ALL.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CTRL_TB_SHOW_ALL.Name = "CTRL_TB_SHOW_ALL"
        Me.CTRL_TB_SHOW_ALL.Size = New System.Drawing.Size(39, 20)
        Me.CTRL_TB_SHOW_ALL.Text = "A"
        '
        'CTRL_TB_SHOW_ERRORS
        '
        Me.CTRL_TB_SHOW_ERRORS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CTRL_TB_SHOW_ERRORS.Image = My.Resources.Resources.Filter_nur_Fehler
        Me.CTRL_TB_SHOW_ERRORS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CTRL_TB_SHOW_ERRORS.Name = "CTRL_TB_SHOW_ERRORS"
        Me.CTRL_TB_SHOW_ERRORS.Size = New System.Drawing.Size(39, 20)
        Me.CTRL_TB_SHOW_ERRORS.Text = "X"
        '
        'CTRL_TREE
        '
        Me.CTRL_TREE.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CTRL_TREE.ImageIndex = 0
        Me.CTRL_TREE.ImageList = Me.ProductImageList
        Me.CTRL_TREE.Location = New System.Drawing.Point(41, 0)
        Me.CTRL_TREE.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.CTRL_TREE.Name = "CTRL_TREE"
        Me.CTRL_TREE.SelectedImageIndex = 0
        Me.CTRL_TREE.Size = New System.Drawing.Size(383, 534)
        Me.CTRL_TREE.StateImageList = Me.ImageList1
        Me.CTRL_TREE.TabIndex = 1
        '
        'ProductImageList
        '
        Me.ProductImageList.ImageStream = CType(resources.GetObject("ProductImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ProductImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ProductImageList.Images.SetKeyName(0, "Tree_Product.ico")
        Me.ProductImageList.Images.SetKeyName(1, "Tree_Part.ico")
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "lock.ico")
        Me.ImageList1.Images.SetKeyName(1, "lock_off.ico")
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.CTRL_LB_SELECTED_COUNT)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(41, 534)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(383, 32)
        Me.Panel1.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Selected:"
        '
        'CTRL_LB_SELECTED_COUNT
        '
        Me.CTRL_LB_SELECTED_COUNT.AutoSize = True
        Me.CTRL_LB_SELECTED_COUNT.Location = New System.Drawing.Point(61, 10)
        Me.CTRL_LB_SELECTED_COUNT.Name = "CTRL_LB_SELECTED_COUNT"
        Me.CTRL_LB_SELECTED_COUNT.Size = New System.Drawing.Size(13, 13)
        Me.CTRL_LB_SELECTED_COUNT.TabIndex = 1
        Me.CTRL_LB_SELECTED_COUNT.Text = "0"
        '
        'ProductTree
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CTRL_TREE)
        Me.Controls.Add(Me.CTRL_TS)
        Me.Name = "ProductTree"
        Me.Size = New System.Drawing.Size(424, 566)
        Me.CTRL_TS.ResumeLayout(False)
        Me.CTRL_TS.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CTRL_TS As System.Windows.Forms.ToolStrip
    Friend WithEvents CTRL_TREE As System.Windows.Forms.TreeView
    Friend WithEvents CTRL_EXPAND As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents CTRL_COLLAPSE As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents CTRL_E2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTRL_EA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTRL_C2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTRL_CA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTRL_E1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTRL_C1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CTRL_PNFILTER As System.Windows.Forms.ToolStripButton
    Friend WithEvents CTRL_INFILTER As System.Windows.Forms.ToolStripButton
    Friend WithEvents CTRL_FNFILTER As System.Windows.Forms.ToolStripButton
    Friend WithEvents ProductImageList As System.Windows.Forms.ImageList
    Friend WithEvents CTRL_CUSTOM_FILTER As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents CTRL_BT_UPDATE As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CTRL_TB_SHOW_ALL As System.Windows.Forms.ToolStripButton
    Friend WithEvents CTRL_TB_SHOW_ERRORS As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CTRL_LB_SELECTED_COUNT As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
End Namespace
