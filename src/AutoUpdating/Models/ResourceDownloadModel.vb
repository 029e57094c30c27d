' Brings an application instance's always-delivered resources up to date through a chain of
' asynchronous server calls. DownloadTheListOfAlwaysDeliveredResources builds a seat and snapshot
' from the two other models and asks for the resource list. Its callback keeps only the resources
' the discovery strategy reports as mismatching and totals their sizes. RequestNextPortion and
' OnNextPortionDownloaded then alternate, each request carrying a batch of descriptors.
' ResourceNames fixes the order of resources, and CurrentlyDownloadedResourceIndex carries the
' position from one request to the next. Every path ends in exactly one OnDownloadCompleted raise,
' with Nothing on success or the exception on failure.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.IO
Imports MVP.Core
Imports TIMSS
Imports TIMSS.Diagnostics
Imports TIMSS.Messaging
Imports TIMSS.Messaging.Asynchronous
Imports TIMSS.Security.Network
Imports TIMSS.Server.ResourceStorage.ResourceDefinition
Imports TIMSS.Server.ResourceStorage.AutoUpdaterMessages
Imports TIMSS.LayeredConfiguration
Imports TIMSS.Server.ResourceStorage.FileSystemStorage

Namespace AutoUpdating.Models

  Public Class ResourceDownloadModel

    ''' <summary>
    ''' Nothing until StartDownloading has found at least one always-delivered resource.
    ''' </summary>
    Private _ResourcesToDownload As IDictionary(Of String, IResourceDescriptor)
    Public ReadOnly Property ResourcesToDownload As IDictionary(Of String, IResourceDescriptor)
      Get
        Return Me._ResourcesToDownload
      End Get
    End Property

    Private _ResourceNames As IValueModel = New MVP.Core.ValueModel
    Public ReadOnly Property ResourceNames As IValueModel
      Get
        Return Me._ResourceNames
      End Get
    End Property

    Private _OnDownloadCompleted As New MVPEvent
    Public ReadOnly Property OnDownloadCompleted As MVPEvent
      Get
        Return Me._OnDownloadCompleted
      End Get
    End Property

    ''' <summary>
    ''' Index of the first resource not yet requested. It is written before each request is sent and
    ''' read when the response arrives.
    ''' </summary>
    Private _CurrentlyDownloadedResourceIndex As IValueModel = New MVP.Core.ValueModel
    Public ReadOnly Property CurrentlyDownloadedResourceIndex As IValueModel
      Get
        Return Me._CurrentlyDownloadedResourceIndex
      End Get
    End Property

    Private _CurrentlyDownloadedResourceName As IValueModel = New MVP.Core.ValueModel
    Public ReadOnly Property CurrentlyDownloadedResourceName As IValueModel
      Get
        Return Me._CurrentlyDownloadedResourceName
      End Get
    End Property

    ''' <summary>
    ''' Progress counter in the same units as ExpectedSize. It is cumulative across portions, reset
    ''' to 0 on failure, and set equal to the total on success.
    ''' </summary>
    Private _CurrentlyDownloaded As IValueModel = New MVP.Core.ValueModel
    Public ReadOnly Property CurrentlyDownloaded As IValueModel
      Get
        Return Me._CurrentlyDownloaded
      End Get
    End Property

    Private _TotalSizeToDownload As IValueModel = New MVP.Core.ValueModel
    Public ReadOnly Property TotalSizeToDownload As IValueModel
      Get
        Return Me._TotalSizeToDownload
      End Get
    End Property

    Private _InstallationInfoDownloadingModel As InstallationInfoDownloadingModel
    Public ReadOnly Property InstallationInfoDownloadingModel As InstallationInfoDownloadingModel
      Get
        Return Me._InstallationInfoDownloadingModel
      End Get
    End Property

    Private _ApplicationInstanceSelectionModel As ApplicationInstanceSelectionModel
    Public ReadOnly Property ApplicationInstanceSelectionModel As ApplicationInstanceSelectionModel
      Get
        Return Me._ApplicationInstanceSelectionModel
      End Get
    End Property

    Private _Server As IMessageProcessor
    Public ReadOnly Property Server As IMessageProcessor
      Get
        Return Me._Server
      End Get
    End Property

    Private _SelectedSeat As SeatInformation
    Public ReadOnly Property SelectedSeat As SeatInformation
      Get
        Return Me._SelectedSeat
      End Get
    End Property

    Private _SnapshotDescriptor As SnapshotDescriptor
    Public ReadOnly Property SnapshotDescriptor As SnapshotDescriptor
      Get
        Return Me._SnapshotDescriptor
      End Get
    End Property

    ''' <summary>
    ''' Must run after installationInfoDownloadingModel has a dataset with at least one AppInstance
    ''' row. StartDownloading reads that row, and if the value or the row is missing, the cast or
    ''' index throws inside the callback's Try and the run ends through
    ''' DownloadCompletedUnsuccessfully.
    ''' </summary>
    Public Sub DownloadTheListOfAlwaysDeliveredResources(installationInfoDownloadingModel As InstallationInfoDownloadingModel, applicationInstanceSelectionModel As ApplicationInstanceSelectionModel, server As IMessageProcessor)
      Me._Server = server
      Me._InstallationInfoDownloadingModel = installationInfoDownloadingModel
      Me._ApplicationInstanceSelectionModel = applicationInstanceSelectionModel
      ' A fresh seat on every call, so a repeated call never shares or mutates the seat of an
      ' earlier request.
      Me._SelectedSeat = New SeatInformation
      Me.SelectedSeat.AssociationName = Me.InstallationInfoDownloadingModel.SelectedSeat.AssociationName
      Me.SelectedSeat.AppTypeName = Me.InstallationInfoDownloadingModel.SelectedSeat.AppTypeName
      Me.SelectedSeat.EnvironmentName = CStr(Me.ApplicationInstanceSelectionModel.EnvironmentName.Value)
      Me.SelectedSeat.VersionName = CStr(Me.ApplicationInstanceSelectionModel.VersionName.Value)
      Me.SelectedSeat.DatabaseName = CStr(Me.ApplicationInstanceSelectionModel.DatabaseName.Value)
      ' All later comparisons and unpacking work against this install directory.
      Me._SnapshotDescriptor = New SnapshotDescriptor(CStr(Me.ApplicationInstanceSelectionModel.InstallDirectory.Value))

      Dim msg As New ListAlwaysDeliveredResourcesRequest
      msg.SeatInformation = Me.SelectedSeat
      Me.Server.ProcessAsync(msg, New TimssAsynchronousResponseHandlerWrapper(AddressOf Me.OnListOfAlwaysDeliveredResourcesDownloaded))
    End Sub

    ''' <summary>
    ''' Any exception here or in StartDownloading, including a failed list request, ends the run as
    ''' a failure.
    ''' </summary>
    Private Sub OnListOfAlwaysDeliveredResourcesDownloaded(message As IMessage, responseProvider As IMessageProvider)
      Try
        Dim response As ListAlwaysDeliveredResourcesResponse = DirectCast(responseProvider.GetResponseOrRaiseException, ListAlwaysDeliveredResourcesResponse)
        Me.StartDownloading(response.AlwaysDeliveredResources)
      Catch exception As Exception
        Me.DownloadCompletedUnsuccessfully(exception)
      End Try
    End Sub
    Private Sub StartDownloading(listOfAlwaysDeliveredResources As IDictionary(Of String, IResourceDescriptor))
      ' With nothing delivered at all, the run succeeds at once. TotalSizeToDownload is still
      ' unset, so DownloadCompletedSuccessfully forces it to 100.
      If Not (listOfAlwaysDeliveredResources.Count > 0) Then
        Me.DownloadCompletedSuccessfully()
        Return
      End If


      Dim rowInstallation As DataSet_Installation.DataTable_AppInstanceRow
      Dim dataset As DataSet_Installation
      dataset = DirectCast(Me.InstallationInfoDownloadingModel.DataSet_Installation.Value, DataSet_Installation)
      rowInstallation = DirectCast(dataset.DataTable_AppInstance.Rows(0), DataSet_Installation.DataTable_AppInstanceRow)

      Dim resourcesToDownload As IDictionary(Of String, IResourceDescriptor)
      ' Only resources whose local copy differs are kept. If none differ, the names array is
      ' empty, one request with no descriptors is still sent, and its response finds index 0 at or
      ' past length 0, which completes the run.
      resourcesToDownload = Me.InstallationInfoDownloadingModel.ResourceDiscoveryStrategy.ListMismatchingAlwaysDeliveredResources(Me.SnapshotDescriptor, listOfAlwaysDeliveredResources)
      Me.CurrentlyDownloaded.Value = 0
      Me.CurrentlyDownloadedResourceIndex.Value = 0

      Dim totalSize As Integer = 0


      For Each resourceDescriptor As System.Collections.Generic.KeyValuePair(Of String, IResourceDescriptor) In resourcesToDownload
        ' The sum goes through CInt, so a total beyond Integer range throws and the run ends as a
        ' failure.
        totalSize = CInt(totalSize + resourceDescriptor.Value.ExpectedSize)
      Next
      Me.TotalSizeToDownload.Value = totalSize
      Me._ResourcesToDownload = resourcesToDownload

      Dim resourceNames As String()
      ' Count minus one is the upper bound, so an empty dictionary gives an empty array.
      resourceNames = New String(resourcesToDownload.Count - 1) {}
      ' The dictionary's enumeration order becomes the fixed download order used by every later
      ' index.
      resourcesToDownload.Keys.CopyTo(resourceNames, 0)
      Me.ResourceNames.Value = resourceNames

      Me.RequestNextPortion(0)
    End Sub
    Private Sub RequestNextPortion(startWithIndex As Integer)
      Dim resourceNames As String() = DirectCast(Me.ResourceNames.Value, String())

      Dim recommendedRequestSize As Integer
      ' The default is 4 MiB, which is 4,194,304 in ExpectedSize units. A non-Nothing
      ' AutoUpdater.RecommendedRequestSize setting replaces it after conversion with CInt.
      recommendedRequestSize = 4 * 1024 * 1024
      If Not GlobalSettingStorageContainer.LinkedSettingStorage.GetValue("AutoUpdater.RecommendedRequestSize") Is Nothing Then
        recommendedRequestSize = CInt(GlobalSettingStorageContainer.LinkedSettingStorage.GetValue("AutoUpdater.RecommendedRequestSize"))
      End If

      Dim currentSize As Integer = 0
      Dim resourcesChunk As New ArrayList
      ' The size check runs before each add, so a batch can go past the limit and always takes at
      ' least one remaining resource. With a 4 MiB limit and sizes of 3, 2 and 1 MiB, the first
      ' batch takes 3 and 2 (5 MiB), and the second takes 1.
      While (currentSize < recommendedRequestSize) AndAlso (startWithIndex < Me.ResourcesToDownload.Count)
        Dim name As String = resourceNames(startWithIndex)
        Dim descriptor As IResourceDescriptor = Me.ResourcesToDownload(name)
        resourcesChunk.Add(descriptor)
        ' Ends up naming the last resource in the batch, which is the name the progress label
        ' shows.
        Me.CurrentlyDownloadedResourceName.Value = resourceNames(startWithIndex)
        currentSize = CInt(currentSize + descriptor.ExpectedSize)
        startWithIndex += 1
      End While
      Dim request As New DownloadResourceRequest

      request.ResourceDescriptors = DirectCast(resourcesChunk.ToArray(GetType(IResourceDescriptor)), IResourceDescriptor())
      request.SeatInformation = Me.SelectedSeat

      ' Saved before sending so the response handler knows where the next batch starts.
      Me.CurrentlyDownloadedResourceIndex.Value = startWithIndex
      Me.Server.ProcessAsync(request, New TimssAsynchronousResponseHandlerWrapper(AddressOf Me.OnNextPortionDownloaded))
    End Sub

    Private Sub OnNextPortionDownloaded(message As IMessage, responseProvider As IMessageProvider)
      Try
        Dim response As DownloadResourceResponse = DirectCast(responseProvider.GetResponseOrRaiseException, DownloadResourceResponse)
        Dim request As DownloadResourceRequest = DirectCast(message, DownloadResourceRequest)

        Dim packagedDataStream As New MemoryStream(response.Chunk)
        Dim packagedDataReader As New BinaryReader(packagedDataStream)

        Dim resourceDescriptors As IResourceDescriptor()
        ' Progress counts the descriptors the unpacker returns, not the ones that were requested.
        resourceDescriptors = GlobalResourcePackingStrategyContainer.ResourcePackingStrategy.UnpackResources(packagedDataReader, Me.SnapshotDescriptor, Me.InstallationInfoDownloadingModel.ResourceDiscoveryStrategy)
        Dim downloadSize As Integer = 0
        For Each resourceDescriptor As IResourceDescriptor In resourceDescriptors
          downloadSize = CInt(downloadSize + resourceDescriptor.ExpectedSize)
        Next

        Me.CurrentlyDownloaded.Value = CInt(Me.CurrentlyDownloaded.Value) + downloadSize

        Dim resourceNames As String() = DirectCast(Me.ResourceNames.Value, String())
        Dim startWithIndex As Integer = CInt(Me.CurrentlyDownloadedResourceIndex.Value)
        ' Once the saved index has passed the last name, nothing is left to request.
        If (startWithIndex >= resourceNames.Length) Then
          Me.DownloadCompletedSuccessfully()
        Else
          Me.RequestNextPortion(startWithIndex)
        End If
      Catch exception As Exception
        Me.DownloadCompletedUnsuccessfully(exception)
      End Try
    End Sub

    ''' <summary>
    ''' Resets progress to 0 and passes the exception as the single event argument.
    ''' </summary>
    Private Sub DownloadCompletedUnsuccessfully(exception As Exception)
      DiagnosticsServices.DiagnosticsLogging.Error(TIMSS.Diagnostics.DiagnosticsEventCategory.Configuration, exception, "Resource download has resulted in an exception.")
      Me.CurrentlyDownloaded.Value = 0
      Me.OnDownloadCompleted.Raise(exception)
    End Sub
    ''' <summary>
    ''' A total of 0 or less is replaced by 100 so that downloaded-equals-total still reads as
    ''' complete.
    ''' </summary>
    Private Sub DownloadCompletedSuccessfully()
      DiagnosticsServices.DiagnosticsLogging.Info(TIMSS.Diagnostics.DiagnosticsEventCategory.Configuration, "All requested resources have been downloaded.")
      If CInt(Me.TotalSizeToDownload.Value) <= 0 Then
        Me.TotalSizeToDownload.Value = 100
      End If
      Me.CurrentlyDownloaded.Value = Me.TotalSizeToDownload.Value
      ' Handlers get one argument set to Nothing, the success counterpart of the exception passed
      ' on failure.
      Me.OnDownloadCompleted.Raise(New Object() {Nothing})
    End Sub


  End Class

End Namespace
