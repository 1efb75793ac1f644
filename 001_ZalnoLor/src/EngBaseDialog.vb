''' <summary>
''' Dialog that shows editable information text: InfoText reads and writes RichTextBox1's text
''' directly, the designer edits it with the multiline string editor, and clicking PictureBox1 opens
''' a web address through the shell.
''' </summary>
Public Class EngBaseDialog
    <System.ComponentModel.EditorAttribute(GetType(System.ComponentModel.Design.MultilineStringEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property InfoText() As String
        Get
            Return Me.RichTextBox1.Text
        End Get
        Set(ByVal value As String)
            Me.RichTextBox1.Text = value
        End Set
    End Property

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Process.Start("www.vendor.example")
    End Sub

End Class
