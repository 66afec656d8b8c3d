Imports System.Configuration
Imports System.Globalization

Namespace My

    ''' <summary>The add-in's user settings: the interface language and its slot in the dropdown.</summary>
    Partial Friend NotInheritable Class MySettings
        Inherits ApplicationSettingsBase

        ''' <summary>
        ''' Keeps the chosen interface culture and its dropdown slot as user-scoped settings, read
        ''' and written through ApplicationSettingsBase by name; My.Settings returns the single
        ''' synchronized Default instance.
        ''' </summary>
        Public Shared ReadOnly Property [Default] As MySettings = CType(Synchronized(New MySettings()), MySettings)

        ''' <summary>
        ''' The default text en is converted to a CultureInfo by the settings' type conversion.
        ''' </summary>
        <UserScopedSetting(), DefaultSettingValue("en")>
        Public Property Language() As CultureInfo
            Get
                Return CType(Me("Language"), CultureInfo)
            End Get
            Set(ByVal value As CultureInfo)
                Me("Language") = value
            End Set
        End Property

        ''' <summary>
        ''' Slot 0 goes with the default en; the two values are stored separately and agree only
        ''' while both are saved together.
        ''' </summary>
        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property LanguageIndex() As Integer
            Get
                Return CType(Me("LanguageIndex"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("LanguageIndex") = value
            End Set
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
