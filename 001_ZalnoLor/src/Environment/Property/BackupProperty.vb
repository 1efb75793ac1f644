Namespace Environment.Property
    ''' <summary>
    ''' Serializable, so both enum fields travel with the object through a formatter. A new instance
    ''' starts with ROOTDIR and ROOTNAME.
    ''' </summary>
    <Serializable()> _
    <Reflection.Obfuscation(Exclude:=True, ApplyToMembers:=True)> _
    Public Class BackupProperty
        Inherits ZalnoLor.Environment.Property.BaseProperty

        Private m_BackupDir As EBACKUPDIR = EBACKUPDIR.ROOTDIR
        Private m_BackupMode As EBACKUPMODE = EBACKUPMODE.ROOTNAME

        Public Sub New()
            ' Every instance hands BaseProperty the same fixed key.
            MyBase.New("BackupProperty")
        End Sub

        Property BackupDir() As EBACKUPDIR
            Get
                Return Me.m_BackupDir
            End Get
            Set(ByVal value As EBACKUPDIR)
                Me.m_BackupDir = value
            End Set
        End Property

        Property BackupMode() As EBACKUPMODE
            Get
                Return Me.m_BackupMode
            End Get
            Set(ByVal value As EBACKUPMODE)
                Me.m_BackupMode = value
            End Set
        End Property
    End Class
End Namespace
