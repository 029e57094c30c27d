' Stand-in for TIMSS.Server.ResourceStorage (ResourceDefinition, FileSystemStorage), the resource
' storage of the TIMSS framework that can't be had: resources are files, told apart by size and
' MD5 hash, and packed one after the other into a chunk.
Imports System.Security.Cryptography
Imports TIMSS.Server.ResourceStorage.ResourceDefinition

Namespace Server.ResourceStorage.ResourceDefinition
    Public Interface IResourceDescriptor
        ''' <summary>
        ''' The file's name relative to the snapshot's folder.
        ''' </summary>
        ReadOnly Property Name As String
        ReadOnly Property ExpectedSize As Long
        ReadOnly Property Hash As String
    End Interface

    <Serializable()>
    Public Class ResourceDescriptor
        Implements IResourceDescriptor

        Public Sub New(name As String, expectedSize As Long, hash As String)
            Me.Name = name
            Me.ExpectedSize = expectedSize
            Me.Hash = hash
        End Sub

        Public ReadOnly Property Name As String Implements IResourceDescriptor.Name
        Public ReadOnly Property ExpectedSize As Long Implements IResourceDescriptor.ExpectedSize
        Public ReadOnly Property Hash As String Implements IResourceDescriptor.Hash

        ''' <summary>
        ''' Describes the file at fullName under the resource name.
        ''' </summary>
        Public Shared Function FromFile(name As String, fullName As String) As ResourceDescriptor
            Using md5 As MD5 = MD5.Create(), stream As FileStream = File.OpenRead(fullName)
                Return New ResourceDescriptor(name, stream.Length, BitConverter.ToString(md5.ComputeHash(stream)))
            End Using
        End Function
    End Class

    ''' <summary>
    ''' A folder of resources, relative to the discovery strategy's storage root, or absolute.
    ''' </summary>
    <Serializable()>
    Public Class SnapshotDescriptor
        Public Sub New(fullRelativeUri As String)
            Me.FullRelativeUri = fullRelativeUri
        End Sub

        Public ReadOnly Property FullRelativeUri As String
    End Class

    Public Interface IResourceDiscoveryStrategy
        Property StorageRootFolder As String
        ''' <summary>
        ''' When set, every resource counts as mismatching.
        ''' </summary>
        Property CleanGet As Boolean
        Function ListMismatchingAlwaysDeliveredResources(snapshot As SnapshotDescriptor, resources As IDictionary(Of String, IResourceDescriptor)) As IDictionary(Of String, IResourceDescriptor)
    End Interface
End Namespace

Namespace Server.ResourceStorage.FileSystemStorage
    ''' <summary>
    ''' Finds the resources whose file under the storage root is missing or differs.
    ''' </summary>
    Public Class BasicMilerelResourceDiscoveryStrategy
        Implements IResourceDiscoveryStrategy

        Public Sub New(storageRootFolder As String)
            Me.New(storageRootFolder, False)
        End Sub

        Public Sub New(storageRootFolder As String, cleanGet As Boolean)
            Me.StorageRootFolder = storageRootFolder
            Me.CleanGet = cleanGet
        End Sub

        Public Property StorageRootFolder As String Implements IResourceDiscoveryStrategy.StorageRootFolder
        Public Property CleanGet As Boolean Implements IResourceDiscoveryStrategy.CleanGet

        Public Function ListMismatchingAlwaysDeliveredResources(snapshot As SnapshotDescriptor, resources As IDictionary(Of String, IResourceDescriptor)) As IDictionary(Of String, IResourceDescriptor) Implements IResourceDiscoveryStrategy.ListMismatchingAlwaysDeliveredResources
            Dim mismatching As New Dictionary(Of String, IResourceDescriptor)
            For Each resource As KeyValuePair(Of String, IResourceDescriptor) In resources
                Dim fullName As String = FileSystemResourcePackingStrategy.ResourceFileName(Me, snapshot, resource.Value)
                If Me.CleanGet OrElse Not File.Exists(fullName) OrElse
                   New FileInfo(fullName).Length <> resource.Value.ExpectedSize OrElse
                   ResourceDescriptor.FromFile(resource.Key, fullName).Hash <> resource.Value.Hash Then
                    mismatching.Add(resource.Key, resource.Value)
                End If
            Next
            Return mismatching
        End Function
    End Class

    Public NotInheritable Class GlobalResourcePackingStrategyContainer
        Public Shared Property ResourcePackingStrategy As FileSystemResourcePackingStrategy
    End Class

    ''' <summary>
    ''' Packs files into a chunk and unpacks them: a count, then for each file its name, hash, size
    ''' and bytes.
    ''' </summary>
    Public Class FileSystemResourcePackingStrategy
        Friend Shared Function ResourceFileName(discoveryStrategy As IResourceDiscoveryStrategy, snapshot As SnapshotDescriptor, resource As IResourceDescriptor) As String
            Return Path.Combine(discoveryStrategy.StorageRootFolder, snapshot.FullRelativeUri, resource.Name)
        End Function

        Public Sub PackResources(writer As BinaryWriter, resources As IResourceDescriptor(), snapshot As SnapshotDescriptor, discoveryStrategy As IResourceDiscoveryStrategy)
            writer.Write(resources.Length)
            For Each resource As IResourceDescriptor In resources
                Dim content As Byte() = File.ReadAllBytes(ResourceFileName(discoveryStrategy, snapshot, resource))
                writer.Write(resource.Name)
                writer.Write(resource.Hash)
                writer.Write(content.Length)
                writer.Write(content)
            Next
        End Sub

        ''' <summary>
        ''' Writes each packed file under the snapshot's folder and returns their descriptors.
        ''' </summary>
        Public Function UnpackResources(reader As BinaryReader, snapshot As SnapshotDescriptor, discoveryStrategy As IResourceDiscoveryStrategy) As IResourceDescriptor()
            Dim resources(reader.ReadInt32() - 1) As IResourceDescriptor
            For i As Integer = 0 To resources.Length - 1
                Dim name As String = reader.ReadString()
                Dim hash As String = reader.ReadString()
                Dim content As Byte() = reader.ReadBytes(reader.ReadInt32())
                resources(i) = New ResourceDescriptor(name, content.Length, hash)
                Dim fullName As String = ResourceFileName(discoveryStrategy, snapshot, resources(i))
                Directory.CreateDirectory(Path.GetDirectoryName(fullName))
                File.WriteAllBytes(fullName, content)
            Next
            Return resources
        End Function
    End Class
End Namespace
