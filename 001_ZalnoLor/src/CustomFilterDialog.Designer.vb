<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomFilterDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.CB_PARTNUMBER = New System.Windows.Forms.CheckBox()
        Me.CB_IN = New System.Windows.Forms.CheckBox()
        Me.CB_FN = New System.Windows.Forms.CheckBox()
        Me.CB_NC = New System.Windows.Forms.CheckBox()
        Me.CB_DC = New System.Windows.Forms.CheckBox()
        Me.CB_RV = New System.Windows.Forms.CheckBox()
        Me.CB_E_LENGTH = New System.Windows.Forms.CheckBox()
        Me.CTRL_BT_FILTER_CANCEL = New System.Windows.Forms.Button()
        Me.CTRL_BT_FILTER_ACCEPT = New System.Windows.Forms.Button()
        Me.CB_DEFINITION = New System.Windows.Forms.CheckBox()
        Me.LabelSeperatorControl3 = New ZalnoLor.LabelSeperatorControl()
        Me.LabelSeperatorControl2 = New ZalnoLor.LabelSeperatorControl()
        Me.LabelSeperatorControl1 = New ZalnoLor.LabelSeperatorControl()
        Me.SuspendLayout()
        '
        'CB_PARTNUMBER
        '
        Me.CB_PARTNUMBER.AutoSize = True
        Me.CB_PARTNUMBER.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "SA_PN", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CB_PARTNUMBER.Location = New System.Drawing.Point(32, 48)
        Me.CB_PARTNUMBER.Margin = New System.Windows.Forms.Padding(10)
        Me.CB_PARTNUMBER.Name = "CB_PARTNUMBER"
        Me.CB_PARTNUMBER.Size = New System.Drawing.Size(57, 17)
        Me.CB_PARTNUMBER.TabIndex = 0
        Me.CB_PARTNUMBER.Text = My.MySettings.Default.SA_PN
        Me.CB_PARTNUMBER.UseVisualStyleBackColor = True
        '
        'CB_IN
        '
        Me.CB_IN.AutoSize = True
        Me.CB_IN.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "SA_IN", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CB_IN.Location = New System.Drawing.Point(32, 85)
        Me.CB_IN.Margin = New System.Windows.Forms.Padding(10)
        Me.CB_IN.Name = "CB_IN"
        Me.CB_IN.Size = New System.Drawing.Size(53, 17)
        Me.CB_IN.TabIndex = 0
        Me.CB_IN.Text = My.MySettings.Default.SA_IN
        Me.CB_IN.UseVisualStyleBackColor = True
        '
        'CB_FN
        '
        Me.CB_FN.AutoSize = True
        Me.CB_FN.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "SA_FN", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CB_FN.Location = New System.Drawing.Point(32, 122)
        Me.CB_FN.Margin = New System.Windows.Forms.Padding(10)
        Me.CB_FN.Name = "CB_FN"
        Me.CB_FN.Size = New System.Drawing.Size(56, 17)
        Me.CB_FN.TabIndex = 0
        Me.CB_FN.Text = My.MySettings.Default.SA_FN
        Me.CB_FN.UseVisualStyleBackColor = True
        '
        'CB_NC
        '
        Me.CB_NC.AutoSize = True
        Me.CB_NC.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "SA_NOM", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CB_NC.Location = New System.Drawing.Point(174, 48)
        Me.CB_NC.Margin = New System.Windows.Forms.Padding(10)
        Me.CB_NC.Name = "CB_NC"
        Me.CB_NC.Size = New System.Drawing.Size(67, 17)
        Me.CB_NC.TabIndex = 0
        Me.CB_NC.Text = My.MySettings.Default.SA_NOM
        Me.CB_NC.UseVisualStyleBackColor = True
        '
        'CB_DC
        '
        Me.CB_DC.AutoSize = True
        Me.CB_DC.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "SA_DESC", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CB_DC.Location = New System.Drawing.Point(174, 85)
        Me.CB_DC.Margin = New System.Windows.Forms.Padding(10)
        Me.CB_DC.Name = "CB_DC"
        Me.CB_DC.Size = New System.Drawing.Size(71, 17)
        Me.CB_DC.TabIndex = 0
        Me.CB_DC.Text = My.MySettings.Default.SA_DESC
        Me.CB_DC.UseVisualStyleBackColor = True
        '
        'CB_RV
        '
        Me.CB_RV.AutoSize = True
        Me.CB_RV.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "SA_RV", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CB_RV.Location = New System.Drawing.Point(174, 122)
        Me.CB_RV.Margin = New System.Windows.Forms.Padding(10)
        Me.CB_RV.Name = "CB_RV"
        Me.CB_RV.Size = New System.Drawing.Size(57, 17)
        Me.CB_RV.TabIndex = 0
        Me.CB_RV.Text = My.MySettings.Default.SA_RV
        Me.CB_RV.UseVisualStyleBackColor = True
        '
        'CB_E_LENGTH
        '
        Me.CB_E_LENGTH.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CB_E_LENGTH.AutoSize = True
        Me.CB_E_LENGTH.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "SA_LN_PN", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CB_E_LENGTH.Location = New System.Drawing.Point(32, 232)
        Me.CB_E_LENGTH.Margin = New System.Windows.Forms.Padding(10)
        Me.CB_E_LENGTH.Name = "CB_E_LENGTH"
        Me.CB_E_LENGTH.Size = New System.Drawing.Size(81, 17)
        Me.CB_E_LENGTH.TabIndex = 0
        Me.CB_E_LENGTH.Text = My.MySettings.Default.SA_LN_PN
        Me.CB_E_LENGTH.UseVisualStyleBackColor = True
        '
        'CTRL_BT_FILTER_CANCEL
        '
        Me.CTRL_BT_FILTER_CANCEL.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CTRL_BT_FILTER_CANCEL.AutoSize = True
        Me.CTRL_BT_FILTER_CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CTRL_BT_FILTER_CANCEL.Image = My.Resources.Resources.remove
        Me.CTRL_BT_FILTER_CANCEL.Location = New System.Drawing.Point(149, 279)
        Me.CTRL_BT_FILTER_CANCEL.Name = "CTRL_BT_FILTER_CANCEL"
        Me.CTRL_BT_FILTER_CANCEL.Size = New System.Drawing.Size(38, 38)
        Me.CTRL_BT_FILTER_CANCEL.TabIndex = 3
        Me.CTRL_BT_FILTER_CANCEL.UseVisualStyleBackColor = True
        '
        'CTRL_BT_FILTER_ACCEPT
        '
        Me.CTRL_BT_FILTER_ACCEPT.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CTRL_BT_FILTER_ACCEPT.AutoSize = True
        Me.CTRL_BT_FILTER_ACCEPT.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.CTRL_BT_FILTER_ACCEPT.Image = My.Resources.Resources.accept
        Me.CTRL_BT_FILTER_ACCEPT.Location = New System.Drawing.Point(105, 279)
        Me.CTRL_BT_FILTER_ACCEPT.Name = "CTRL_BT_FILTER_ACCEPT"
        Me.CTRL_BT_FILTER_ACCEPT.Size = New System.Drawing.Size(38, 38)
        Me.CTRL_BT_FILTER_ACCEPT.TabIndex = 2
        Me.CTRL_BT_FILTER_ACCEPT.UseVisualStyleBackColor = True
        '
        'CB_DEFINITION
        '
        Me.CB_DEFINITION.AutoSize = True
        Me.CB_DEFINITION.Location = New System.Drawing.Point(32, 159)
        Me.CB_DEFINITION.Margin = New System.Windows.Forms.Padding(10)
        Me.CB_DEFINITION.Name = "CB_DEFINITION"
        Me.CB_DEFINITION.Size = New System.Drawing.Size(63, 17)
        Me.CB_DEFINITION.TabIndex = 4
        Me.CB_DEFINITION.Text = "%DEF%"
        Me.CB_DEFINITION.UseVisualStyleBackColor = True
        '
        'LabelSeperatorControl3
        '
        Me.LabelSeperatorControl3.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LabelSeperatorControl3.Location = New System.Drawing.Point(12, 250)
        Me.LabelSeperatorControl3.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelSeperatorControl3.Name = "LabelSeperatorControl3"
        Me.LabelSeperatorControl3.SeperatorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSeperatorControl3.SeperatorText = ""
        Me.LabelSeperatorControl3.Size = New System.Drawing.Size(268, 23)
        Me.LabelSeperatorControl3.TabIndex = 1
        '
        'LabelSeperatorControl2
        '
        Me.LabelSeperatorControl2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LabelSeperatorControl2.DataBindings.Add(New System.Windows.Forms.Binding("SeperatorText", My.MySettings.Default, "SA_EXT", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.LabelSeperatorControl2.Location = New System.Drawing.Point(12, 196)
        Me.LabelSeperatorControl2.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelSeperatorControl2.Name = "LabelSeperatorControl2"
        Me.LabelSeperatorControl2.SeperatorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSeperatorControl2.SeperatorText = My.MySettings.Default.SA_EXT
        Me.LabelSeperatorControl2.Size = New System.Drawing.Size(268, 23)
        Me.LabelSeperatorControl2.TabIndex = 1
        '
        'LabelSeperatorControl1
        '
        Me.LabelSeperatorControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSeperatorControl1.DataBindings.Add(New System.Windows.Forms.Binding("SeperatorText", My.MySettings.Default, "SA_DEF", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.LabelSeperatorControl1.Location = New System.Drawing.Point(12, 12)
        Me.LabelSeperatorControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelSeperatorControl1.Name = "LabelSeperatorControl1"
        Me.LabelSeperatorControl1.SeperatorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSeperatorControl1.SeperatorText = My.MySettings.Default.SA_DEF
        Me.LabelSeperatorControl1.Size = New System.Drawing.Size(268, 23)
        Me.LabelSeperatorControl1.TabIndex = 1
        '
        'CustomFilterDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 329)
        Me.Controls.Add(Me.CB_DEFINITION)
        Me.Controls.Add(Me.CTRL_BT_FILTER_CANCEL)
        Me.Controls.Add(Me.CTRL_BT_FILTER_ACCEPT)
        Me.Controls.Add(Me.LabelSeperatorControl3)
        Me.Controls.Add(Me.LabelSeperatorControl2)
        Me.Controls.Add(Me.LabelSeperatorControl1)
        Me.Controls.Add(Me.CB_RV)
        Me.Controls.Add(Me.CB_DC)
        Me.Controls.Add(Me.CB_NC)
        Me.Controls.Add(Me.CB_FN)
        Me.Controls.Add(Me.CB_IN)
        Me.Controls.Add(Me.CB_E_LENGTH)
        Me.Controls.Add(Me.CB_PARTNUMBER)
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "CT_FILTER_TITLE", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CustomFilterDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = My.MySettings.Default.CT_FILTER_TITLE
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CB_PARTNUMBER As System.Windows.Forms.CheckBox
    Friend WithEvents CB_IN As System.Windows.Forms.CheckBox
    Friend WithEvents CB_FN As System.Windows.Forms.CheckBox
    Friend WithEvents CB_NC As System.Windows.Forms.CheckBox
    Friend WithEvents CB_DC As System.Windows.Forms.CheckBox
    Friend WithEvents CB_RV As System.Windows.Forms.CheckBox
    Friend WithEvents LabelSeperatorControl1 As ZalnoLor.LabelSeperatorControl
    Friend WithEvents LabelSeperatorControl2 As ZalnoLor.LabelSeperatorControl
    Friend WithEvents CB_E_LENGTH As System.Windows.Forms.CheckBox
    Friend WithEvents LabelSeperatorControl3 As ZalnoLor.LabelSeperatorControl
    Friend WithEvents CTRL_BT_FILTER_ACCEPT As System.Windows.Forms.Button
    Friend WithEvents CTRL_BT_FILTER_CANCEL As System.Windows.Forms.Button
    Friend WithEvents CB_DEFINITION As System.Windows.Forms.CheckBox
End Class
