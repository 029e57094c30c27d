' Stand-in for TIMSS.ApplicationSettings and TIMSS.LayeredConfiguration, the settings of the
' TIMSS framework that can't be had: values come from the program's appSettings.
Imports System.Collections.Specialized

Namespace ApplicationSettings
    ''' <summary>
    ''' Settings read from a collection of values, the program's appSettings where SetUp makes it.
    ''' </summary>
    Public Class ConfigurationFileSettings
        Private ReadOnly _Values As NameValueCollection

        Public Sub New(values As NameValueCollection)
            Me._Values = values
        End Sub

        ''' <summary>
        ''' The value of the key, or Nothing where it is missing.
        ''' </summary>
        Public Function GetValue(key As String) As String
            Return Me._Values(key)
        End Function
    End Class

    Public NotInheritable Class GlobalConfigurationSettingsContainer
        Public Shared Property ConfigurationSettings As ConfigurationFileSettings
    End Class
End Namespace

Namespace LayeredConfiguration
    Public NotInheritable Class GlobalSettingStorageContainer
        Public Shared Property LinkedSettingStorage As ApplicationSettings.ConfigurationFileSettings
    End Class
End Namespace
