<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PropertyDialog
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PropertyDialog))
        Me.CTRL_PROPERTY_MENU = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.CTRL_PROPERTY_CONTAINER = New System.Windows.Forms.Panel()
        Me.CTRL_BT_PROPERTY_APPLY = New System.Windows.Forms.Button()
        Me.CTRL_BT_PROPERTY_OK = New System.Windows.Forms.Button()
        Me.CTRL_BT_PROPERTY_CANCEL = New System.Windows.Forms.Button()
        Me.CTRL_PROPERTY_MENU.SuspendLayout()
        Me.SuspendLayout()
        '
        'CTRL_PROPERTY_MENU
        '
        Me.CTRL_PROPERTY_MENU.AutoSize = False
        Me.CTRL_PROPERTY_MENU.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.CTRL_PROPERTY_MENU.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1})
        Me.CTRL_PROPERTY_MENU.Location = New System.Drawing.Point(0, 0)
        Me.CTRL_PROPERTY_MENU.Name = "CTRL_PROPERTY_MENU"
        Me.CTRL_PROPERTY_MENU.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.CTRL_PROPERTY_MENU.Size = New System.Drawing.Size(535, 58)
        Me.CTRL_PROPERTY_MENU.TabIndex = 0
        Me.CTRL_PROPERTY_MENU.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.AutoSize = False
        Me.ToolStripLabel1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(10, 55)
        '
        'CTRL_PROPERTY_CONTAINER
        '
        Me.CTRL_PROPERTY_CONTAINER.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CTRL_PROPERTY_CONTAINER.Location = New System.Drawing.Point(12, 71)
        Me.CTRL_PROPERTY_CONTAINER.Name = "CTRL_PROPERTY_CONTAINER"
        Me.CTRL_PROPERTY_CONTAINER.Size = New System.Drawing.Size(511, 405)
        Me.CTRL_PROPERTY_CONTAINER.TabIndex = 1
        '
        'CTRL_BT_PROPERTY_APPLY
        '
        Me.CTRL_BT_PROPERTY_APPLY.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CTRL_BT_PROPERTY_APPLY.AutoSize = True
        Me.CTRL_BT_PROPERTY_APPLY.Location = New System.Drawing.Point(367, 482)
        Me.CTRL_BT_PROPERTY_APPLY.Name = "CTRL_BT_PROPERTY_APPLY"
        Me.CTRL_BT_PROPERTY_APPLY.Size = New System.Drawing.Size(78, 23)
        Me.CTRL_BT_PROPERTY_APPLY.TabIndex = 2
        Me.CTRL_BT_PROPERTY_APPLY.Text = "Übernehmen"
        Me.CTRL_BT_PROPERTY_APPLY.UseVisualStyleBackColor = True
        '
        'CTRL_BT_PROPERTY_OK
        '
        Me.CTRL_BT_PROPERTY_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CTRL_BT_PROPERTY_OK.Location = New System.Drawing.Point(286, 482)
        Me.CTRL_BT_PROPERTY_OK.Name = "CTRL_BT_PROPERTY_OK"
        Me.CTRL_BT_PROPERTY_OK.Size = New System.Drawing.Size(75, 23)
        Me.CTRL_BT_PROPERTY_OK.TabIndex = 2
        Me.CTRL_BT_PROPERTY_OK.Text = "Ok"
        Me.CTRL_BT_PROPERTY_OK.UseVisualStyleBackColor = True
        '
        'CTRL_BT_PROPERTY_CANCEL
        '
        Me.CTRL_BT_PROPERTY_CANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CTRL_BT_PROPERTY_CANCEL.Location = New System.Drawing.Point(448, 482)
        Me.CTRL_BT_PROPERTY_CANCEL.Name = "CTRL_BT_PROPERTY_CANCEL"
        Me.CTRL_BT_PROPERTY_CANCEL.Size = New System.Drawing.Size(75, 23)
        Me.CTRL_BT_PROPERTY_CANCEL.TabIndex = 2
        Me.CTRL_BT_PROPERTY_CANCEL.Text = "Abbrechen"
        Me.CTRL_BT_PROPERTY_CANCEL.UseVisualStyleBackColor = True
        '
        'PropertyDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.HighlightText
        Me.ClientSize = New System.Drawing.Size(535, 510)
        Me.Controls.Add(Me.CTRL_BT_PROPERTY_OK)
        Me.Controls.Add(Me.CTRL_BT_PROPERTY_CANCEL)
        Me.Controls.Add(Me.CTRL_BT_PROPERTY_APPLY)
        Me.Controls.Add(Me.CTRL_PROPERTY_CONTAINER)
        Me.Controls.Add(Me.CTRL_PROPERTY_MENU)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PropertyDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Einstellungen"
        Me.CTRL_PROPERTY_MENU.ResumeLayout(False)
        Me.CTRL_PROPERTY_MENU.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CTRL_PROPERTY_MENU As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents CTRL_PROPERTY_CONTAINER As System.Windows.Forms.Panel
    Friend WithEvents CTRL_BT_PROPERTY_APPLY As System.Windows.Forms.Button
    Friend WithEvents CTRL_BT_PROPERTY_OK As System.Windows.Forms.Button
    Friend WithEvents CTRL_BT_PROPERTY_CANCEL As System.Windows.Forms.Button

End Class
