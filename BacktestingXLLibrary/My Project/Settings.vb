Imports System.Configuration

Namespace My

    ''' <summary>The library's settings: the report's capital and commission, and the server's address.</summary>
    Partial Friend NotInheritable Class MySettings
        Inherits ApplicationSettingsBase

        ''' <summary>
        ''' Holds the report's capital and commission per user and the server address per
        ''' application; each typed property reads and writes ApplicationSettingsBase's indexer by
        ''' its own name, and Default is one synchronized instance that My.Settings returns.
        ''' </summary>
        Public Shared ReadOnly Property [Default] As MySettings = CType(Synchronized(New MySettings()), MySettings)

        ''' <summary>
        ''' Used until the user saves a value through RunSettings.
        ''' </summary>
        <UserScopedSetting(), DefaultSettingValue("10000")>
        Public Property InitialCapital() As Double
            Get
                ' The indexer key must match the property name exactly.
                Return CType(Me("InitialCapital"), Double)
            End Get
            Set(ByVal value As Double)
                Me("InitialCapital") = value
            End Set
        End Property

        ''' <summary>
        ''' The report subtracts this once for each closed trade.
        ''' </summary>
        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Commission() As Double
            Get
                Return CType(Me("Commission"), Double)
            End Get
            Set(ByVal value As Double)
                Me("Commission") = value
            End Set
        End Property

        ''' <summary>
        ''' Application-scoped, so it is read-only at run time and Save never writes it; the tests'
        ''' listener uses this same address.
        ''' </summary>
        <ApplicationScopedSetting(), DefaultSettingValue("http://127.0.0.1:8077/")>
        Public ReadOnly Property ServerAddress() As String
            Get
                Return CType(Me("ServerAddress"), String)
            End Get
        End Property
    End Class

    <HideModuleName()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module

End Namespace
