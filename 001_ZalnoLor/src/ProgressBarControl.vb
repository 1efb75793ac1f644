' Progress bar that draws a centred caption over itself, in black over the filled part and in the
' fore colour over the rest. The caption is drawn again after every paint message and every Value
' change. Setting the caption triggers a repaint.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices


Public Class ProgressBarControl

    Private min As Integer = 0
    Private max As Integer = 100
    Private val As Integer = 0

    Private m_ProgressText As String

    Private m_StatusFont As Font
    Private m_StrFormat As New StringFormat

    ''' <summary>
    ''' Sets the text to be displayed on the bar.
    ''' </summary>
    Public WriteOnly Property ProgressText() As String
        Set(ByVal value As String)
            m_ProgressText = value
            Invalidate()
        End Set
    End Property

    Public Property StatusFont() As Font
        Get
            Return m_StatusFont
        End Get
        Set(ByVal value As Font)
            m_StatusFont = value
        End Set
    End Property

    Public Overloads Property Value() As Integer
        Get
            Return MyBase.Value
        End Get
        Set(ByVal value As Integer)
            MyBase.Value = value
            ' Redraws the caption at once, since the width of the filled part follows Value.
            paintText()
        End Set
    End Property

    ''' <summary>
    ''' Use to default font for the statusfont
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        m_StatusFont = SystemFonts.MenuFont
        m_StrFormat.Alignment = StringAlignment.Center
        m_StrFormat.LineAlignment = StringAlignment.Center
        MyBase.Step = 1
    End Sub

    ''' <summary>
    ''' Paint the text of the ProgressBarControl
    ''' </summary>
    Private Sub paintText()
        Dim g As Graphics = CreateGraphics
        Dim r As RectangleF = ClientRectangle
        ' Width of the filled part. For example, a 200-pixel bar with Value 30 and Maximum 100
        ' gives 60.
        r.Width = r.Width * Value / Maximum ' percentage of bar
        Dim upper As New Region(r)
        Dim lower As New Region(ClientRectangle)
        ' lower is the whole client area minus the filled rectangle, so the two clip regions never
        ' overlap.
        lower.Exclude(upper)

        ' The same string is drawn twice with opposite clips. Each part gets its own colour while
        ' the text keeps one centred position.
        g.Clip = upper
        g.DrawString(m_ProgressText, m_StatusFont, _
         Brushes.Black, ClientRectangle, m_StrFormat)

        g.Clip = lower
        Using foreBrush As New SolidBrush(ForeColor)
            g.DrawString(m_ProgressText, m_StatusFont, _
             foreBrush, ClientRectangle, m_StrFormat)
        End Using

        upper.Dispose()
        lower.Dispose()
        g.Dispose()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        Select Case m.Msg
            ' The caption is drawn after the base has painted the bar, so the bar does not paint
            ' over it.
            Case &HF ' WM_PAINT
                paintText()
        End Select
    End Sub

End Class
