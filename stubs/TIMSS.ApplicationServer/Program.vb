' Stand-in for the TIMSS application server, which can't be had. Started as
' "TIMSS.ApplicationServer.exe <port> <data folder>", it serves MessagingService.rem on 127.0.0.1
' at that port until stopped, and answers the updater's three requests from the data folder:
' <data folder>/Installation.xml, and the release files under <data folder>/<environment>/<version>/.
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.Runtime.Serialization.Formatters
Imports System.Threading
Imports TIMSS.ExecutionEnvironment
Imports TIMSS.Messaging
Imports TIMSS.Server.ResourceStorage.AutoUpdaterMessages
Imports TIMSS.Server.ResourceStorage.FileSystemStorage
Imports TIMSS.Server.ResourceStorage.ResourceDefinition

Module Program
    Private Const C_MESSAGINGSVC_URI_NAME As String = "MessagingService.rem"

    Public Sub Main(args() As String)
        SetUpEnvironmentUtility.SetUp()

        Dim properties As New Hashtable From {{"port", Integer.Parse(args(0))}, {"bindTo", "127.0.0.1"}}
        Dim formatter As New BinaryServerFormatterSinkProvider With {.TypeFilterLevel = TypeFilterLevel.Full}
        ChannelServices.RegisterChannel(New TcpServerChannel(properties, formatter), False)
        RemotingServices.Marshal(New MessagingService(Path.GetFullPath(args(1))), C_MESSAGINGSVC_URI_NAME)

        Console.WriteLine("Serving tcp://127.0.0.1:{0}/{1} from {2}", args(0), C_MESSAGINGSVC_URI_NAME, Path.GetFullPath(args(1)))
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module

''' <summary>
''' Answers each request from the data folder.
''' </summary>
Public Class MessagingService
    Inherits MarshalByRefObject
    Implements IMessagingService

    Private ReadOnly _DataFolder As String

    Public Sub New(dataFolder As String)
        Me._DataFolder = dataFolder
    End Sub

    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function

    Public Function Process(request As IMessage) As IMessage Implements IMessagingService.Process
        Console.WriteLine("{0:u} {1}", DateTime.Now, request.GetType().Name)
        If TypeOf request Is ApplicationListRequest Then
            Dim installation As New TIMSS.DataSet_Installation
            installation.ReadXml(Path.Combine(Me._DataFolder, "Installation.xml"))
            Return New ApplicationListResponse With {.InstallationInfo = installation}
        End If

        If TypeOf request Is ListAlwaysDeliveredResourcesRequest Then
            Dim seat As TIMSS.Security.Network.SeatInformation = DirectCast(request, ListAlwaysDeliveredResourcesRequest).SeatInformation
            Dim folder As String = Path.Combine(Me._DataFolder, seat.EnvironmentName, seat.VersionName)
            Dim resources As New Dictionary(Of String, IResourceDescriptor)
            For Each fullName As String In Directory.GetFiles(folder, "*", SearchOption.AllDirectories)
                Dim name As String = fullName.Substring(folder.Length + 1)
                resources.Add(name, ResourceDescriptor.FromFile(name, fullName))
            Next
            Return New ListAlwaysDeliveredResourcesResponse With {.AlwaysDeliveredResources = resources}
        End If

        If TypeOf request Is DownloadResourceRequest Then
            Dim download As DownloadResourceRequest = DirectCast(request, DownloadResourceRequest)
            Console.WriteLine("  {0}", String.Join(", ", download.ResourceDescriptors.Select(Function(resource) resource.Name)))
            Dim snapshot As New SnapshotDescriptor(Path.Combine(download.SeatInformation.EnvironmentName, download.SeatInformation.VersionName))
            Using chunk As New MemoryStream, writer As New BinaryWriter(chunk)
                GlobalResourcePackingStrategyContainer.ResourcePackingStrategy.PackResources(writer, download.ResourceDescriptors, snapshot, New BasicMilerelResourceDiscoveryStrategy(Me._DataFolder))
                writer.Flush()
                Return New DownloadResourceResponse With {.Chunk = chunk.ToArray()}
            End Using
        End If

        Throw New NotSupportedException(request.GetType().FullName)
    End Function
End Class
