' Stand-in for TIMSS.ExecutionEnvironment, the environment set-up of the TIMSS framework that
' can't be had.
Imports System.Configuration
Imports TIMSS.ApplicationSettings
Imports TIMSS.LayeredConfiguration
Imports TIMSS.Server.ResourceStorage.FileSystemStorage

Namespace ExecutionEnvironment
    Public NotInheritable Class SetUpEnvironmentUtility
        ''' <summary>
        ''' Sets the global settings and packing containers where they are not already set.
        ''' </summary>
        Public Shared Sub SetUp()
            If GlobalConfigurationSettingsContainer.ConfigurationSettings Is Nothing Then
                GlobalConfigurationSettingsContainer.ConfigurationSettings = New ConfigurationFileSettings(ConfigurationManager.AppSettings)
            End If
            If GlobalSettingStorageContainer.LinkedSettingStorage Is Nothing Then
                GlobalSettingStorageContainer.LinkedSettingStorage = New ConfigurationFileSettings(ConfigurationManager.AppSettings)
            End If
            If GlobalResourcePackingStrategyContainer.ResourcePackingStrategy Is Nothing Then
                GlobalResourcePackingStrategyContainer.ResourcePackingStrategy = New FileSystemResourcePackingStrategy
            End If
        End Sub
    End Class
End Namespace

Namespace ExecutionEnvironment.Security
    ''' <summary>
    ''' How assemblies are checked before they are loaded.
    ''' </summary>
    Public Interface IAssemblyLoadingStrategy
    End Interface

    ''' <summary>
    ''' Checks nothing.
    ''' </summary>
    Public Class DummyAssemblyLoadingStrategy
        Implements IAssemblyLoadingStrategy
    End Class

    Public NotInheritable Class SecureAssemblyLoadingUtility
        Public Shared Property SecureAssemblyLoadingStrategy As IAssemblyLoadingStrategy
    End Class
End Namespace
