''' <summary>
''' Builds a settings dialog from property controls. Each control passed to addProperty is docked to
''' fill the container and gets a 55 by 55 text button captioned with its PropertyTag. Clicking a
''' button shows every control whose tag equals the caption and hides the rest, so duplicate tags
''' show together. OK and Apply call save on each control in the container, and OK then closes,
''' while Cancel closes without saving. The style property is fetched from the shared property
''' manager by the field initializer, before InitializeComponent runs, and its background color
''' tints the label and menu.
''' </summary>
Public Class PropertyDialog
    Private m_StyleProperty As ZalnoLor.Environment.Property.StyleProperty = ZalnoLor.Environment.RenamerEnv.PropertyManager.getProperty("StyleProperty")

    Public Sub New()
        Me.InitializeComponent()
        Me.ToolStripLabel1.BackColor = Me.m_StyleProperty.CatiaBackgroundColor
        Me.CTRL_PROPERTY_MENU.BackColor = Me.m_StyleProperty.CatiaBackgroundColor
    End Sub
    Public Sub addProperty(ByRef propControl As BasePropertyControl)
        propControl.Dock = System.Windows.Forms.DockStyle.Fill

        Me.CTRL_PROPERTY_MENU.Items.Add(Me.createButton(propControl.PropertyTag))
        Me.CTRL_PROPERTY_CONTAINER.Controls.Add(propControl)
    End Sub
    Private Function createButton(ByRef name As String) As ToolStripButton
        Dim btn As New ToolStripButton
        btn.AutoSize = False
        btn.DisplayStyle = ToolStripItemDisplayStyle.Text
        btn.Text = name
        btn.Width = 55
        btn.Height = 55
        registerPropertyButton(btn)
        Return btn
    End Function
    Private Sub registerPropertyButton(ByRef button As ToolStripButton)
        AddHandler button.Click, AddressOf OnPropertyButtonClick
    End Sub
    Private Sub save()
        For Each propControl As BasePropertyControl In Me.CTRL_PROPERTY_CONTAINER.Controls
            propControl.save()
        Next
    End Sub
    Private Sub OnPropertyButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        For Each propControl As BasePropertyControl In Me.CTRL_PROPERTY_CONTAINER.Controls
            If (propControl.PropertyTag.Equals(sender.Text)) Then
                propControl.Visible = True
            Else
                propControl.Visible = False
            End If
        Next
    End Sub
    Private Sub CTRL_BT_PROPERTY_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CTRL_BT_PROPERTY_OK.Click
        Me.save()
        Me.Close()
    End Sub
    Private Sub CTRL_BT_PROPERTY_APPLY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CTRL_BT_PROPERTY_APPLY.Click
        Me.save()
    End Sub
    Private Sub CTRL_BT_PROPERTY_CANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CTRL_BT_PROPERTY_CANCEL.Click
        Me.Close()
    End Sub
End Class
