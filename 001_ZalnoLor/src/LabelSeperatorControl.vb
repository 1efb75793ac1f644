''' <summary>
''' Exposes the text and font of the inner label as properties of the control itself. Both read and
''' write the label directly and hold no state of their own.
''' </summary>
Public Class LabelSeperatorControl

#Region "Properties"

    Public Property SeperatorText() As String
        Get
            Return CTRL_LB_LABEL.Text
        End Get
        Set(ByVal value As String)
            CTRL_LB_LABEL.Text = value
        End Set
    End Property

    Public Property SeperatorFont() As Font
        Get
            Return CTRL_LB_LABEL.Font
        End Get
        Set(ByVal value As Font)
            CTRL_LB_LABEL.Font = value
        End Set
    End Property

#End Region

End Class
