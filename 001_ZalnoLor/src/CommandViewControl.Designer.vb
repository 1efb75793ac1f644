<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CommandViewControl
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
        Me.CTRL_TBL_JOBS = New System.Windows.Forms.TableLayoutPanel()
        Me.SuspendLayout()
        '
        'CTRL_TBL_JOBS
        '
        Me.CTRL_TBL_JOBS.AutoSize = True
        Me.CTRL_TBL_JOBS.ColumnCount = 1
        Me.CTRL_TBL_JOBS.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.CTRL_TBL_JOBS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CTRL_TBL_JOBS.Location = New System.Drawing.Point(0, 0)
        Me.CTRL_TBL_JOBS.Name = "CTRL_TBL_JOBS"
        Me.CTRL_TBL_JOBS.RowCount = 1
        Me.CTRL_TBL_JOBS.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.CTRL_TBL_JOBS.Size = New System.Drawing.Size(449, 150)
        Me.CTRL_TBL_JOBS.TabIndex = 0
        '
        'CommandViewControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.CTRL_TBL_JOBS)
        Me.Name = "CommandViewControl"
        Me.Size = New System.Drawing.Size(449, 150)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CTRL_TBL_JOBS As System.Windows.Forms.TableLayoutPanel

End Class
