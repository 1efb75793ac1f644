Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Benutzerdefinierte Ansicht")>  _
        Public Property CT_FILTER_TITLE() As String
            Get
                Return CType(Me("CT_FILTER_TITLE"),String)
            End Get
            Set
                Me("CT_FILTER_TITLE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("%PN%")>  _
        Public Property SA_PN() As String
            Get
                Return CType(Me("SA_PN"),String)
            End Get
            Set
                Me("SA_PN") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("%FN%")>  _
        Public Property SA_FN() As String
            Get
                Return CType(Me("SA_FN"),String)
            End Get
            Set
                Me("SA_FN") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("%IN%")>  _
        Public Property SA_IN() As String
            Get
                Return CType(Me("SA_IN"),String)
            End Get
            Set
                Me("SA_IN") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("%RV%")>  _
        Public Property SA_RV() As String
            Get
                Return CType(Me("SA_RV"),String)
            End Get
            Set
                Me("SA_RV") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("%NOM%")>  _
        Public Property SA_NOM() As String
            Get
                Return CType(Me("SA_NOM"),String)
            End Get
            Set
                Me("SA_NOM") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("%DESC%")>  _
        Public Property SA_DESC() As String
            Get
                Return CType(Me("SA_DESC"),String)
            End Get
            Set
                Me("SA_DESC") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("%DEF%")>  _
        Public Property SA_DEF() As String
            Get
                Return CType(Me("SA_DEF"),String)
            End Get
            Set
                Me("SA_DEF") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("%LEN PN%")>  _
        Public Property SA_LN_PN() As String
            Get
                Return CType(Me("SA_LN_PN"),String)
            End Get
            Set
                Me("SA_LN_PN") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("%EXT%")>  _
        Public Property SA_EXT() As String
            Get
                Return CType(Me("SA_EXT"),String)
            End Get
            Set
                Me("SA_EXT") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Definition")>  _
        Public Property SA_DEFINITION() As String
            Get
                Return CType(Me("SA_DEFINITION"),String)
            End Get
            Set
                Me("SA_DEFINITION") = value
            End Set
        End Property
        
        Public Overrides Default Property Item(ByVal propertyName As String) As Object
            Get
                Dim _value As String = ZalnoLor.Locale.LanguageCollection.getItem(propertyName)
                If String.IsNullOrEmpty(_value) = True Then
                    Return MyBase.Item(propertyName)
                End If
                Return _value
            End Get
            Set
                MyBase.Item(propertyName) = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.ZalnoLor.My.MySettings
            Get
                Return Global.ZalnoLor.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
