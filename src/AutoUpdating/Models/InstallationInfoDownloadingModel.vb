' Fetches the list of application instances a seat may use and publishes it.
' StartDownloadingInstallationInfo sends an ApplicationListRequest for the stored association and
' application type through the server asynchronously. FinishDownloadingInstallationInfo then
' either stores the returned InstallationInfo in DataSet_Installation and raises
' OnInstallationInfoDownloaded with no exception, or logs the failure and raises it with the
' exception. Subscribe to the event before starting. ResourceDownloadModel later reads the
' dataset, the seat and the discovery strategy from this instance.
Option Strict On
Option Explicit On
Option Infer Off

Imports MVP.Core
Imports TIMSS.Diagnostics
Imports TIMSS.Messaging
Imports TIMSS.Messaging.Asynchronous
Imports TIMSS.Security.Network
Imports TIMSS.Server.ResourceStorage.ResourceDefinition
Imports TIMSS.Server.ResourceStorage.AutoUpdaterMessages

Namespace AutoUpdating.Models

  Public Class InstallationInfoDownloadingModel
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The seat already exists when this body runs, because the chained constructor call has run
    ''' the field initializers.
    ''' </summary>
    Public Sub New(associationName As String, appTypeName As String, server As IMessageProcessor, resourceDiscoveryStrategy As IResourceDiscoveryStrategy)
      Me.New()
      Me.SelectedSeat.AssociationName = associationName
      Me.SelectedSeat.AppTypeName = appTypeName
      Me._Server = server
      Me._ResourceDiscoveryStrategy = resourceDiscoveryStrategy
    End Sub

    Private _Server As IMessageProcessor
    Public ReadOnly Property Server As IMessageProcessor
      Get
        Return Me._Server
      End Get
    End Property

    ''' <summary>
    ''' Only AssociationName and AppTypeName are set here; the other seat fields stay unset.
    ''' </summary>
    Private _SelectedSeat As SeatInformation = New SeatInformation
    Public ReadOnly Property SelectedSeat As SeatInformation
      Get
        Return Me._SelectedSeat
      End Get
    End Property

    ''' <summary>
    ''' Stays unassigned until a successful response arrives and is left untouched on failure.
    ''' </summary>
    Private _DataSet_Installation As IValueModel = New MVP.Core.ValueModel
    Public ReadOnly Property DataSet_Installation As IValueModel
      Get
        Return Me._DataSet_Installation
      End Get
    End Property

    ''' <summary>
    ''' Not used in this class; ResourceDownloadModel reads it to compare and unpack local
    ''' resources.
    ''' </summary>
    Private _ResourceDiscoveryStrategy As IResourceDiscoveryStrategy
    Public ReadOnly Property ResourceDiscoveryStrategy As IResourceDiscoveryStrategy
      Get
        Return Me._ResourceDiscoveryStrategy
      End Get
    End Property

    Private _OnInstallationInfoDownloaded As New MVPEvent
    Public ReadOnly Property OnInstallationInfoDownloaded As MVPEvent
      Get
        Return Me._OnInstallationInfoDownloaded
      End Get
    End Property

    Public Sub StartDownloadingInstallationInfo()
      Dim msg As New ApplicationListRequest
      msg.AssociationName = Me.SelectedSeat.AssociationName
      msg.AppTypeName = Me.SelectedSeat.AppTypeName

      Me.Server.ProcessAsync(msg, New TimssAsynchronousResponseHandlerWrapper(AddressOf Me.FinishDownloadingInstallationInfo))
    End Sub
    ''' <summary>
    ''' Both a server-side error, which GetResponseOrRaiseException rethrows, and a response of the
    ''' wrong type, which the DirectCast rejects, land in the Catch.
    ''' </summary>
    Private Sub FinishDownloadingInstallationInfo(message As IMessage, responseProvider As IMessageProvider)
      Dim response As ApplicationListResponse
      Try
        response = DirectCast(responseProvider.GetResponseOrRaiseException, ApplicationListResponse)
        ' OK. Here we have a list of environments we can access
        Me.DataSet_Installation.Value = response.InstallationInfo
        ' Handlers receive this model and Nothing as the exception argument, which tells them
        ' DataSet_Installation is now filled.
        Me.OnInstallationInfoDownloaded.Raise(Me, Nothing)
      Catch ex As Exception
        DiagnosticsServices.DiagnosticsLogging.Fatal(DiagnosticsEventCategory.Configuration, ex, "Cannot download the list of environments available to the user.")
        ' The same event as on success, so a single handler must check the exception argument
        ' before reading DataSet_Installation.
        Me.OnInstallationInfoDownloaded.Raise(Me, ex)
      End Try
    End Sub
  End Class
End Namespace
