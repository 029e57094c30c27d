Imports System.Xml
Imports System.IO

''' <summary>
''' Individual entry in the xml defining the milerel servers
''' </summary>
''' <remarks></remarks>
<Serializable()> _
<System.ComponentModel.Bindable(True)> _
Public Class MilerelServerDefinition
    Implements Global.System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Event handler declaration - allows users to connect to the 'PropertyChanged' event provided by the 'INotifyPropertyChanged' class
    ''' </summary>
    ''' <remarks></remarks>
    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler _
        Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    '''<summary>
    '''This class/structure defines the properties required for a server. 
    ''' </summary>
    ''' <remarks></remarks>
    Private _Protocol As String
    ''' <summary>
    ''' New() leaves the strings Nothing and the port 0. The empty-string and 39081 defaults apply
    ''' only to rows built through CreateDataTable.
    ''' </summary>
    Private _PortNumber As Integer
    Private _ServerName As String
    Private _FriendlyName As String
    Private _DefaultServerEntry As Boolean
    Private _Association As String
    Private _ApplicationType As String

#Region "Class Lifetime"
    ''' <summary>
    ''' Default constructor - needed for databinding to textboxes in WinForms 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Constructor for class
    ''' </summary>
    ''' <param name="Protocol"></param>
    ''' <param name="ServerName"></param>
    ''' <param name="PortNumber"></param>
    ''' <param name="FriendlyName"></param>
    ''' <param name="Association"></param>
    ''' <param name="ApplicationType"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Protocol As String, ByVal ServerName As String, ByVal PortNumber As Integer, FriendlyName As String, ByVal Association As String, ByVal ApplicationType As String, ByVal DefaultServerEntry As Boolean)
        ' Fields are set directly, so the TCP/HTTP check in the Protocol setter is skipped and no
        ' PropertyChanged is raised. Entries loaded from the file are never checked.
        _Protocol = Protocol
        _ServerName = ServerName

        _PortNumber = PortNumber
        _FriendlyName = FriendlyName
        _Association = Association
        _ApplicationType = ApplicationType
        _DefaultServerEntry = DefaultServerEntry
    End Sub
#End Region

#Region "Bindable Properties"
    ''' <summary>
    ''' Protocol over which Milerel is accessible
    ''' </summary>
    ''' <value>TCP or HTTP</value>
    ''' <remarks>
    ''' When assigned TCP or HTTP, values are converted to lower-case (tcp/http) respectively. An argument exception will be thrown
    ''' If a value other than "TCP" or "HTTP" is assigned
    ''' </remarks>
    Public Property Protocol() As String
        Get
            ' Reading before any value is assigned throws NullReferenceException, because the
            ' field is Nothing after New().
            Return _Protocol.ToLower()
        End Get
        Set(ByVal value As String)
            ' The check is case-insensitive: "TCP" and "Http" are accepted and stored lower-case.
            ' Assigning Nothing throws NullReferenceException, not ArgumentException.
            If value.ToString().ToLower() = "tcp" OrElse value.ToString().ToLower() = "http" Then
                _Protocol = value.ToLower()
            Else
                Throw New ArgumentException("Valid Protocols are TCP or HTTP")
            End If
        End Set
    End Property


    ''' <summary>
    ''' FQDN of Milerel
    ''' </summary>
    ''' <value>The name of the server</value>
    ''' <returns>This property should use the default Get behaviour</returns>
    ''' <remarks>
    ''' There is no name-checking in the code, so any value can be assigned to this property
    ''' </remarks>
    Public Property ServerName() As String
        Get
            Return _ServerName
        End Get
        Set(ByVal value As String)
            _ServerName = value
            ' Bound WinForms controls refresh from this event. The name passed must match the
            ' property name.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("ServerName"))
        End Set
    End Property


    ''' <summary>
    ''' Default port number at which Milerel is accessible
    ''' </summary>
    ''' <value>The port number</value>
    ''' <returns>This property should use the default Get behaviour</returns>
    ''' <remarks>
    ''' There is no number-checking in the code, but the default value is 39081. 
    ''' Any field value which is has not been set will also default to 39081
    ''' </remarks>
    Public Property PortNumber() As Integer
        Get
            Return _PortNumber
        End Get
        Set(ByVal value As Integer)
            _PortNumber = value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("PortNumber"))
        End Set
    End Property

    ''' <summary>
    ''' Friendly name for this server entry
    ''' </summary>
    ''' <value>If a value is not supplied, empty String.Empty is assigned</value>
    ''' <returns></returns>
    ''' <remarks>
    ''' This is required for display purposes and the default value is an empty String.Empty
    ''' </remarks>
    Public Property FriendlyName() As String
        Get
            Return _FriendlyName
        End Get
        Set(ByVal value As String)
            _FriendlyName = value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("FriendlyName"))
        End Set
    End Property

    ''' <summary>
    ''' What organization does is server belong to?
    ''' </summary>
    ''' <value>Default empty string</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Association() As String
        Get
            Return _Association
        End Get
        Set(ByVal value As String)
            _Association = value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("Association"))
        End Set
    End Property

    ''' <summary>
    ''' What is the server being used for
    ''' </summary>
    ''' <value>Default empty string</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ApplicationType() As String
        Get
            Return _ApplicationType
        End Get
        Set(ByVal value As String)
            _ApplicationType = value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("ApplicationType"))
        End Set
    End Property

    ''' <summary>
    ''' Whether this server is the defined as the 'default' server
    ''' </summary>
    ''' <value>False by default</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DefaultServerEntry() As Boolean
        Get
            Return _DefaultServerEntry
        End Get
        Set(ByVal value As Boolean)
            _DefaultServerEntry = value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("DefaultServerEntry"))
        End Set
    End Property
#End Region

#Region "Read Only Properties"
    ''' <summary>
    ''' Determines the URI of the server as protocol://servername:portnumber
    ''' </summary>
    ''' <value></value>
    ''' <returns><value>String</value></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FullyQualifiedURI() As String
        Get
            Return String.Format("{0}://{1}:{2}", Protocol.ToLower(), ServerName.ToLower(), PortNumber.ToString())
        End Get
    End Property
#End Region

#Region "Overridden Methods"
    Public Overrides Function ToString() As String
        'Default Formatting
        If _DefaultServerEntry Then
            Return String.Format("{3} -- {0}://{1}:{2} - {4}", LCase(_Protocol), LCase(_ServerName), _PortNumber.ToString(), _FriendlyName, "[DEFAULT]")
        Else
            Return String.Format("{3} -- {0}://{1}:{2}", LCase(_Protocol), LCase(_ServerName), _PortNumber.ToString(), _FriendlyName, "[DEFAULT]")
        End If
    End Function
#End Region
End Class

''' <summary>
''' Represents the collection of Milerel Servers defined in machine configuration
''' </summary>
<Serializable()> _
<System.ComponentModel.ListBindable(True)> _
Public Class MilerelServerDefinitions
    Inherits CollectionBase

#Region "Class Constants"
    Public Const C_FILENAME As String = "MilerelApplicationServers.xml"
    ''' <summary>
    ''' The DataSet name becomes the XML root element. Renaming it, or the table or column names
    ''' below, stops existing files from loading.
    ''' </summary>
    Private Const C_DATASETNAME As String = "ApplicationServers"
    Private Const C_TABLENAME As String = "ApplicationServer"
    Private Const C_PROTOCOL_COLUMN_NAME As String = "Protocol"
    Private Const C_SERVERNAME_COLUMN_NAME As String = "ServerName"
    Private Const C_PORTNUMBER_COLUMN_NAME As String = "PortNumber"
    Private Const C_FRIENDLYNAME_COLUMN_NAME As String = "FriendlyName"
    Private Const C_ASSOCIATIONNAME_COLUMN_NAME As String = "Association"
    Private Const C_APPTYPENAME_COLUMN_NAME As String = "AppTypeName"
    Private Const C_FULLYQUALIFIED_URI_COLUMN_NAME As String = "FullyQualifiedURI"
    Private Const C_DEFAULT_ENTRY_COLUMN_NAME As String = "DefaultEntry"
#End Region

#Region "Class Properties"
    ''' <summary>
    ''' Read Server entry by Index
    ''' </summary>
    ''' <param name="Index">numeric index</param>
    ''' <returns>Class reference</returns>
    ''' <remarks></remarks>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As MilerelServerDefinition
        Get
            ' Valid range is 0 to Count-1. On an empty list every index throws, and the message
            ' shows -1 as the upper bound.
            If Index >= 0 AndAlso Index <= List.Count - 1 Then
                Return DirectCast(List(Index), MilerelServerDefinition)
            Else
                Throw New ArgumentException(String.Format("The value of the parameter index must be greater than or equal to 0 and less than or equal to {0}", List.Count - 1), "Index")
            End If
        End Get
    End Property
    ''' <summary>
    ''' Read Server entry by Protocol, Servername and Portnumber
    ''' </summary>
    ''' <param name="ServerURI"></param>
    ''' <returns>Class reference</returns>
    ''' <remarks></remarks>
    Default Public ReadOnly Property Item(ByVal ServerURI As String) As MilerelServerDefinition
        Get
            For Each server As MilerelServerDefinition In List
                ' The whole URI is matched, protocol included. A host:port stored under a
                ' different protocol does not match, and no match returns Nothing.
                If server.FullyQualifiedURI.ToLower() = ServerURI.ToLower() Then
                    Return server
                End If
            Next
            Return Nothing
        End Get
    End Property
#End Region

#Region "Class Methods"
    ''' <summary>
    ''' Add a server entry, or replace the existing entry with the same ServerName/PortNumber
    ''' Return the index of the item replaced or added
    ''' </summary>
    Public Function Add(ByVal Item As MilerelServerDefinition) As Object
        Dim Indx As Integer
        'Check if the server already exists using ServerName/PortNumber as a unique identifier. 
        For Indx = 0 To List.Count - 1
            'If the server is found in the list then replace it at the same position
            'Otherwise just do a normal add, which will add at the end.
            If List(Indx).ServerName.ToLower() = Item.ServerName.ToLower AndAlso List(Indx).PortNumber = Item.PortNumber Then
                ' Replacement keeps the old position, so bound controls keep their order.
                List(Indx) = Item
                Return Indx
            End If
        Next
        'Item Address is now the last in the list
        Return List.Add(Item)
    End Function
    ''' <summary>
    ''' Remove Row
    ''' </summary>
    ''' <param name="Index">Zero Index</param>
    ''' <remarks></remarks>
    Public Sub Remove(Index As Integer)
        ' An index outside 0 to Count-1 throws ArgumentOutOfRangeException.
        List.RemoveAt(Index)
    End Sub

    ''' <summary>
    ''' Remove a ServerDefintion
    ''' </summary>
    ''' <param name="Item">DO not use this if you are consuming the collection through a binding source and intend to 
    ''' BiundingSource.Remove() instead</param>
    ''' <remarks></remarks>
    Public Sub Remove(ByVal Item As MilerelServerDefinition)
        List.Remove(Item)
    End Sub

    ''' <summary>
    ''' Remove a ServerDefinition by ServerName/PortNumber
    ''' </summary>
    ''' <param name="ServerName">Milerel Server Name</param>
    ''' <param name="PortNumber">Milerel Port Number</param>
    ''' <remarks></remarks>
    Public Sub Remove(ByVal ServerName As String, ByVal PortNumber As Integer)
        ' Walks backwards so removing an entry does not shift the indexes still to be visited;
        ' every matching entry is removed, not just the first.
        For Indx As Integer = List.Count - 1 To 0 Step -1
            Dim Server As MilerelServerDefinition = DirectCast(List(Indx), MilerelServerDefinition)
            If Server.ServerName.ToLower() = ServerName.ToLower() AndAlso Server.PortNumber = PortNumber Then
                ' This calls the instance overload, which removes the exact object found.
                Remove(Server)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Serialize the collection to the XML file
    ''' </summary>
    Public Function Save() As Boolean
        Dim Row As DataRow

        Dim DS As DataSet = CreateDataSet()
        For Each Server As MilerelServerDefinition In List
            'Create a new row (Milerel server entry)
            Row = DS.Tables(C_TABLENAME).NewRow()
            Row(C_PROTOCOL_COLUMN_NAME) = Server.Protocol
            Row(C_SERVERNAME_COLUMN_NAME) = Server.ServerName
            Row(C_PORTNUMBER_COLUMN_NAME) = Server.PortNumber
            Row(C_FRIENDLYNAME_COLUMN_NAME) = Server.FriendlyName
            Row(C_ASSOCIATIONNAME_COLUMN_NAME) = Server.Association
            Row(C_APPTYPENAME_COLUMN_NAME) = Server.ApplicationType
            Row(C_DEFAULT_ENTRY_COLUMN_NAME) = Server.DefaultServerEntry
            ' This column is written for readers of the file; Load rebuilds the URI from its parts
            ' and never reads this value.
            Row(C_FULLYQUALIFIED_URI_COLUMN_NAME) = Server.FullyQualifiedURI
            DS.Tables(C_TABLENAME).Rows.Add(Row)
        Next
        ' IgnoreSchema writes only data, and an existing file is overwritten. Load depends on
        ' these element names matching CreateDataTable.
        DS.WriteXml(FullyQualifiedFileName(), XmlWriteMode.IgnoreSchema)
        DS.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Deserialize the XML file back to the collection structure
    ''' </summary>
    Public Function Load() As Boolean
        Dim DS As DataSet = CreateDataSet()
        ' A missing file leaves the list unchanged and still returns True.
        If File.Exists(FullyQualifiedFileName()) Then
            ' The file carries no schema, so column types and defaults come from CreateDataTable.
            DS.Tables(C_TABLENAME).ReadXml(FullyQualifiedFileName())
            For Each Row As DataRow In DS.Tables(C_TABLENAME).Rows
                ' Rows go through Add, so rows in the file with the same host and port collapse
                ' into one entry, and the last row wins. The list is not cleared first, so a
                ' second Load merges into what is already there.
                Add(New MilerelServerDefinition(CType(Row(C_PROTOCOL_COLUMN_NAME), String),
                                                  CType(Row(C_SERVERNAME_COLUMN_NAME), String),
                                                  CType(Row(C_PORTNUMBER_COLUMN_NAME), Integer),
                                                  CType(Row(C_FRIENDLYNAME_COLUMN_NAME), String),
                                                  CType(Row(C_ASSOCIATIONNAME_COLUMN_NAME), String),
                                                  CType(Row(C_APPTYPENAME_COLUMN_NAME), String),
                                                  CType(Row(C_DEFAULT_ENTRY_COLUMN_NAME), Boolean)))
            Next
        End If
        DS.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Select on entry from the list ot be the 'DEFAULT'
    ''' Return the index of the item to be inserted or added at
    ''' </summary>
    Public Function SetDefaultServerDefinition(ByVal NewDefaultItem As MilerelServerDefinition) As Integer
        For Each Server As MilerelServerDefinition In List
            ' Entries are compared by reference, not by host and port. Only the other entries are
            ' touched; the flag on NewDefaultItem is left as it is.
            If Server IsNot NewDefaultItem Then
                If Server.DefaultServerEntry Then
                    Server.DefaultServerEntry = False
                End If
            End If
        Next
        Return List.IndexOf(NewDefaultItem)
    End Function
#End Region

#Region "Private Methods"
    Private Function FullyQualifiedFileName() As String
        ' This is the process current directory, not the executable's folder. If the current
        ' directory changes at run time, Save and Load use a different file.
        Return Path.Combine(Environment.CurrentDirectory, C_FILENAME)
    End Function
#End Region
#Region "Database Schema"
    Private Function CreateDataSet() As DataSet
        Dim DS As New DataSet(C_DATASETNAME)
        'Create DataTable 
        DS.Tables.Add(CreateDataTable())
        Return DS
    End Function

    Private Function CreateDataTable() As DataTable
        Dim DT As New DataTable(C_TABLENAME)
        Dim col As DataColumn

        col = New DataColumn(C_PROTOCOL_COLUMN_NAME, GetType(String))
        col.AllowDBNull = False
        col.DefaultValue = String.Empty
        DT.Columns.Add(col)

        col = New DataColumn(C_SERVERNAME_COLUMN_NAME, GetType(String))
        col.AllowDBNull = False
        col.DefaultValue = String.Empty
        DT.Columns.Add(col)

        col = New DataColumn(C_PORTNUMBER_COLUMN_NAME, GetType(Integer))
        col.AllowDBNull = False
        ' Rows whose file omits the port get this value.
        col.DefaultValue = 39081
        DT.Columns.Add(col)

        col = New DataColumn(C_FRIENDLYNAME_COLUMN_NAME, GetType(String))
        col.AllowDBNull = False
        col.DefaultValue = String.Empty
        DT.Columns.Add(col)

        col = New DataColumn(C_ASSOCIATIONNAME_COLUMN_NAME, GetType(String))
        col.AllowDBNull = False
        col.DefaultValue = String.Empty
        DT.Columns.Add(col)

        col = New DataColumn(C_APPTYPENAME_COLUMN_NAME, GetType(String))
        col.AllowDBNull = False
        col.DefaultValue = String.Empty
        DT.Columns.Add(col)

        col = New DataColumn(C_DEFAULT_ENTRY_COLUMN_NAME, GetType(Boolean))
        col.AllowDBNull = False
        col.DefaultValue = False
        DT.Columns.Add(col)

        col = New DataColumn(C_FULLYQUALIFIED_URI_COLUMN_NAME, GetType(String))
        col.AllowDBNull = False
        col.DefaultValue = String.Empty
        DT.Columns.Add(col)

        Return DT
    End Function
#End Region

End Class
