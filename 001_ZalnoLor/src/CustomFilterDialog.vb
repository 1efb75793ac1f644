' Dialog form whose check boxes record which item fields the user has picked. Each Boolean
' property reads or writes the Checked state of one check box, so callers can preset the choices
' before the form is shown and read them back later. Its colour comes from the shared style
' property, and the Definition box gets its caption from application settings.
#Region " Imports "

#End Region

''' <summary>
''' Hold the filled in values
''' </summary>
''' <remarks></remarks>
Public Class CustomFilterDialog
#Region " CONSTRUCTION "
    Private m_StyleProperty As Environment.Property.StyleProperty = CType(Environment.RenamerEnv.PropertyManager.getProperty("StyleProperty"), Environment.Property.StyleProperty)

    Sub New()
        InitializeComponent()
        Me.BackColor = m_StyleProperty.CatiaBackgroundColor
        'Load default value
        CB_DEFINITION.Text = My.MySettingsProperty.Settings.SA_DEFINITION
    End Sub
#End Region
#Region " EVENT HANDLERS "
    Private Sub CTRL_BT_FILTER_CANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CTRL_BT_FILTER_CANCEL.Click
        ' Closes the form without setting a DialogResult, so the caller gets the form's default
        ' result.
        Me.Close()
    End Sub
#End Region
#Region " ACCESSORS "
    Public Property PartNumber() As Boolean
        Get
            Return CB_PARTNUMBER.Checked()
        End Get
        Set(ByVal Input As Boolean)
            CB_PARTNUMBER.Checked = Input
        End Set
    End Property
    Public Property Instancename() As Boolean
        Get
            Return CB_IN.Checked()
        End Get
        Set(ByVal Input As Boolean)
            CB_IN.Checked = Input
        End Set
    End Property
    Public Property Filename() As Boolean
        Get
            Return CB_FN.Checked()
        End Get
        Set(ByVal Input As Boolean)
            CB_FN.Checked = Input
        End Set
    End Property
    Public Property Description() As Boolean
        Get
            Return CB_DC.Checked()
        End Get
        Set(ByVal Input As Boolean)
            CB_DC.Checked = Input
        End Set
    End Property
    Public Property Revision() As Boolean
        Get
            Return CB_RV.Checked()
        End Get
        Set(ByVal Input As Boolean)
            CB_RV.Checked = Input
        End Set
    End Property
    Public Property Nomenclature() As Boolean
        Get
            Return CB_NC.Checked()
        End Get
        Set(ByVal Input As Boolean)
            CB_NC.Checked = Input
        End Set
    End Property
    ''' <summary>
    ''' Maps to the CB_E_LENGTH box, which is distinct from CB_PARTNUMBER used by PartNumber.
    ''' </summary>
    Public Property PartNumberLength() As Boolean
        Get
            Return CB_E_LENGTH.Checked()
        End Get
        Set(ByVal Input As Boolean)
            CB_E_LENGTH.Checked = Input
        End Set
    End Property
    Public Property Definition() As Boolean
        Get
            Return Me.CB_DEFINITION.Checked
        End Get
        Set(ByVal value As Boolean)
            CB_DEFINITION.Checked = value
        End Set
    End Property
#End Region


End Class
