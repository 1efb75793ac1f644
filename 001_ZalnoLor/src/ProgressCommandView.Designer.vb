<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProgressCommandView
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.CTRL_TB_LABEL = New System.Windows.Forms.Label()
        Me.CTRL_PB_PROGRESS = New ZalnoLor.ProgressBarControl()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.CTRL_TB_LABEL, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CTRL_PB_PROGRESS, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(480, 27)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'CTRL_TB_LABEL
        '
        Me.CTRL_TB_LABEL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CTRL_TB_LABEL.AutoSize = True
        Me.CTRL_TB_LABEL.Location = New System.Drawing.Point(3, 0)
        Me.CTRL_TB_LABEL.Name = "CTRL_TB_LABEL"
        Me.CTRL_TB_LABEL.Size = New System.Drawing.Size(138, 13)
        Me.CTRL_TB_LABEL.TabIndex = 2
        Me.CTRL_TB_LABEL.Text = "Label1"
        '
        'CTRL_PB_PROGRESS
        '
        Me.CTRL_PB_PROGRESS.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CTRL_PB_PROGRESS.Location = New System.Drawing.Point(147, 3)
        Me.CTRL_PB_PROGRESS.Name = "CTRL_PB_PROGRESS"
        Me.CTRL_PB_PROGRESS.Size = New System.Drawing.Size(330, 21)
        Me.CTRL_PB_PROGRESS.StatusFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTRL_PB_PROGRESS.Step = 1
        Me.CTRL_PB_PROGRESS.TabIndex = 3
        Me.CTRL_PB_PROGRESS.Text = "ProgressBarControl1"
        '
        'ProgressCommandView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ProgressCommandView"
        Me.Size = New System.Drawing.Size(483, 30)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CTRL_TB_LABEL As System.Windows.Forms.Label
    Friend WithEvents CTRL_PB_PROGRESS As ZalnoLor.ProgressBarControl

End Class
