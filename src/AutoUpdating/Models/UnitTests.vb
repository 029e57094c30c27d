' A manual end-to-end run of the two download models. RunMe sets up the environment, waits ten
' seconds, and starts fetching installation info for a fixed association and application type. On
' success, OnInstallationInfoDownloaded fills a selection model with fixed environment, version,
' database and directory values, then starts the always-delivered resource download on the shared
' ResourceDownloadModel. Handlers are subscribed by method name, so they must stay public and keep
' these exact names.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Threading
Imports TIMSS
Imports TIMSS.AlwaysDeliveredResources.Client
Imports TIMSS.ExecutionEnvironment
Imports TIMSS.ExecutionEnvironment.Security
Imports TIMSS.Messaging
Imports TIMSS.Messaging.Delivery
Imports TIMSS.Messaging.Asynchronous
Imports TIMSS.Server.ResourceStorage
Imports TIMSS.Server.ResourceStorage.FileSystemStorage
Imports TIMSS.Server.ResourceStorage.ResourceDefinition

Namespace AutoUpdating.Models

  Public Class UnitTests
    ''' <summary>
    ''' One shared instance, built when the class is first used.
    ''' </summary>
    Public Shared ReadOnly Property Instance As UnitTests = New UnitTests

    Public Sub New()
    End Sub

    Private _InstallationInfoDownloadingModel As InstallationInfoDownloadingModel
    Public ReadOnly Property InstallationInfoDownloadingModel As InstallationInfoDownloadingModel
      Get
        Return Me._InstallationInfoDownloadingModel
      End Get
    End Property
    ''' <summary>
    ''' The same ResourceDownloadModel serves every run of this instance.
    ''' </summary>
    Private _ResourceDownloadModel As New ResourceDownloadModel
    Public ReadOnly Property ResourceDownloadModel As ResourceDownloadModel
      Get
        Return Me._ResourceDownloadModel
      End Get
    End Property

    Public Sub CheckLayeredSettings()
    End Sub

    Public Sub RunMe()
      SecureAssemblyLoadingUtility.SecureAssemblyLoadingStrategy = New DummyAssemblyLoadingStrategy
      SetUpEnvironmentUtility.SetUp()

      Dim waitingLimit As Integer = 10000
      ' A fixed ten-second pause before the first request is sent.
      Thread.Sleep(waitingLimit)

      Me._InstallationInfoDownloadingModel = New InstallationInfoDownloadingModel("Association1", "PLATFORM", Delivery.GlobalMessageDeliveryStrategyContainer.MessageProcessor, New BasicMilerelResourceDiscoveryStrategy("C:\AutoUpdater\ClientRoot"))
      ' The string must match the handler's method name below; renaming either side breaks the
      ' subscription.
      Me.InstallationInfoDownloadingModel.OnInstallationInfoDownloaded.Add(Me, "OnInstallationInfoDownloaded")
      Me.InstallationInfoDownloadingModel.StartDownloadingInstallationInfo()
    End Sub

    ''' <summary>
    ''' Runs on failure too. Exception is then set, DataSet_Installation.Value was never
    ''' assigned, and nothing is downloaded.
    ''' </summary>
    Public Sub OnInstallationInfoDownloaded(installationInfoDownloadingModel As InstallationInfoDownloadingModel, Exception As Exception)
      If Exception IsNot Nothing Then Exit Sub
      ' Reached only on success, so the dataset value has been assigned.
      Dim appSelectionModel As New ApplicationInstanceSelectionModel(DirectCast(installationInfoDownloadingModel.DataSet_Installation.Value, DataSet_Installation))
      appSelectionModel.CleanGet.Value = False
      appSelectionModel.EnableEncryption.Value = False
      appSelectionModel.DatabaseName.Value = "Base Development"
      appSelectionModel.EnvironmentName.Value = "Environment1"
      appSelectionModel.InstallDirectory.Value = "C:\AutoUpdater\ClientRoot\7.0.0.0\Platform"
      appSelectionModel.VersionName.Value = "7.0.0.0"
      ' Subscribed on each successful info download, so a repeated run adds the handler again.
      Me.ResourceDownloadModel.OnDownloadCompleted.Add(Me, "OnAlwaysDeliveredResourceListDownloaded")

      ' Me.InstallationInfoDownloadingModel is the same instance that raised this event.
      Me.ResourceDownloadModel.DownloadTheListOfAlwaysDeliveredResources(Me.InstallationInfoDownloadingModel, appSelectionModel, Delivery.GlobalMessageDeliveryStrategyContainer.MessageProcessor)

    End Sub
    ''' <summary>
    ''' Receives Nothing on success or the download exception; it does nothing with either.
    ''' </summary>
    Public Sub OnAlwaysDeliveredResourceListDownloaded(Exception As Exception)

    End Sub

  End Class
End Namespace
