''' <summary>
''' Holds the state of one command-line switch: its name, whether it appeared, its text after "=",
''' whether it may be left out, and the configuration field it fills. ProcessCommandLine registers
''' the known switches with IsExist False and empty values. It then marks the switches it finds in
''' the arguments. From IsExist, IsOptional and SwitchValue it decides whether to save directly or
''' open the settings form. Label is fixed by the constructor from the field type.
''' </summary>
Public Class SwitchInfo
    Private mSwitchName As String
    Public Property SwitchName() As String
        Get
            Return mSwitchName
        End Get
        Set(ByVal value As String)
            mSwitchName = value
        End Set
    End Property

    Private mIsExist As Boolean
    Public Property IsExist() As Boolean
        Get
            Return mIsExist
        End Get
        Set(ByVal value As Boolean)
            mIsExist = value
        End Set
    End Property

    Private mSwitchValue As String
    Public Property SwitchValue() As String
        Get
            Return mSwitchValue
        End Get
        Set(ByVal value As String)
            mSwitchValue = value
        End Set
    End Property

    Private mIsOptional As Boolean
    Public Property IsOptional() As Boolean
        Get
            Return mIsOptional
        End Get
        Set(ByVal value As Boolean)
            mIsOptional = value
        End Set
    End Property

    Private mConfigField As ConfigFieldType
    Public Property ConfigField() As ConfigFieldType
        Get
            Return mConfigField
        End Get
        Set(ByVal value As ConfigFieldType)
            mConfigField = value
        End Set
    End Property

    Private mLabel As String
    Public Property Label() As String
        Get
            Return mLabel
        End Get
        Set(ByVal value As String)
            mLabel = value
        End Set
    End Property

    ''' <summary>
    ''' A required switch that feeds no config field (FENRATIX's switches).
    ''' </summary>
    Public Sub New(ByVal SwitchName As String, ByVal isExist As Boolean, ByVal switchValue As String)
        ' Passing 0 as the field type matches no enum member, so Label stays Nothing and
        ' IsOptional is False.
        Me.New(SwitchName, isExist, switchValue, False, 0)
    End Sub

    Public Sub New(ByVal SwitchName As String, ByVal isExist As Boolean, ByVal switchValue As String, ByVal isOptional As Boolean, ByVal cfg As ConfigFieldType)
        mSwitchName = SwitchName
        mIsExist = isExist
        mSwitchValue = switchValue
        mIsOptional = isOptional
        mConfigField = cfg

        ' Config, and any value outside the enum, falls through every case and leaves Label as
        ' Nothing.
        Select Case cfg
            Case ConfigFieldType.SqlServer
                mLabel = "SQL Server"
            Case ConfigFieldType.SqlDb
                mLabel = "SQL Database"
            Case ConfigFieldType.EwsUrl
                mLabel = "Exchange Url (e.g. https://myexchange.org)"
            Case ConfigFieldType.EwsUser
                mLabel = "EWS User"
            Case ConfigFieldType.EwsPwd
                mLabel = "EWS Password"
            Case ConfigFieldType.EwsVersion
                mLabel = "EWS Version"
            Case ConfigFieldType.EwsFolder
                mLabel = "EWS Public folder"
        End Select
    End Sub
End Class

''' <summary>
''' Numbering starts at 1, so 0, which the three-argument constructor passes, stands for no field.
''' </summary>
Public Enum ConfigFieldType
    SqlServer = 1
    SqlDb = 2
    EwsUrl = 3
    EwsUser = 4
    EwsPwd = 5
    EwsFolder = 6
    EwsVersion = 7
    Config = 8
End Enum
