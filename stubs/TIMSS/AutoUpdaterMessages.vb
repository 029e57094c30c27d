' Stand-in for TIMSS.Security.Network.SeatInformation and the messages of
' TIMSS.Server.ResourceStorage.AutoUpdaterMessages, from the TIMSS framework that can't be had.
Imports TIMSS.Messaging
Imports TIMSS.Server.ResourceStorage.ResourceDefinition

Namespace Security.Network
    ''' <summary>
    ''' The seat: who asks (association, application type) and for which installation.
    ''' </summary>
    <Serializable()>
    Public Class SeatInformation
        Public Property AssociationName As String
        Public Property AppTypeName As String
        Public Property EnvironmentName As String
        Public Property VersionName As String
        Public Property DatabaseName As String
    End Class
End Namespace

Namespace Server.ResourceStorage.AutoUpdaterMessages
    ''' <summary>
    ''' Asks for the installations that the association and application type may use.
    ''' </summary>
    <Serializable()>
    Public Class ApplicationListRequest
        Implements IMessage
        Public Property AssociationName As String
        Public Property AppTypeName As String
    End Class

    <Serializable()>
    Public Class ApplicationListResponse
        Implements IMessage
        Public Property InstallationInfo As DataSet_Installation
    End Class

    ''' <summary>
    ''' Asks for the resources that the seat's environment and version always deliver.
    ''' </summary>
    <Serializable()>
    Public Class ListAlwaysDeliveredResourcesRequest
        Implements IMessage
        Public Property SeatInformation As Security.Network.SeatInformation
    End Class

    <Serializable()>
    Public Class ListAlwaysDeliveredResourcesResponse
        Implements IMessage
        ''' <summary>
        ''' Keyed by resource name.
        ''' </summary>
        Public Property AlwaysDeliveredResources As IDictionary(Of String, IResourceDescriptor)
    End Class

    ''' <summary>
    ''' Asks for the content of the resources, packed into one chunk.
    ''' </summary>
    <Serializable()>
    Public Class DownloadResourceRequest
        Implements IMessage
        Public Property ResourceDescriptors As IResourceDescriptor()
        Public Property SeatInformation As Security.Network.SeatInformation
    End Class

    <Serializable()>
    Public Class DownloadResourceResponse
        Implements IMessage
        Public Property Chunk As Byte()
    End Class
End Namespace
