' Stand-in for TIMSS.DataSet_Installation, the typed installation data set of the TIMSS framework
' that can't be had.
Imports System.Reflection
Imports System.Runtime.Serialization

''' <summary>
''' The environments, versions, databases and application instance that a seat may use. It
''' travels as its XML, so it arrives whole, typed rows included.
''' </summary>
<Serializable()>
Public Class DataSet_Installation
    Inherits DataSet

    Public Sub New()
        MyBase.New("DataSet_Installation")
        Me.Tables.Add(New InstallationDataTable(Of DataTable_EnvironmentRow)("DataTable_Environment",
            New DataColumn("EnvironmentID", GetType(Integer)), New DataColumn("EnvironmentName"), New DataColumn("EnvironmentDescription")))
        Me.Tables.Add(New InstallationDataTable(Of DataTable_VersionRow)("DataTable_Version",
            New DataColumn("EnvironmentID", GetType(Integer)), New DataColumn("VersionName"), New DataColumn("VersionDescription")))
        Me.Tables.Add(New InstallationDataTable(Of DataTable_DatabaseRow)("DataTable_Database",
            New DataColumn("DatabaseName"), New DataColumn("DatabaseDescription")))
        Me.Tables.Add(New InstallationDataTable(Of DataTable_AppInstanceRow)("DataTable_AppInstance",
            New DataColumn("AssociationName"), New DataColumn("AppTypeName")))
    End Sub

    Protected Sub New(info As SerializationInfo, context As StreamingContext)
        Me.New()
        Me.ReadXml(New StringReader(info.GetString("Xml")))
    End Sub

    Public Overrides Sub GetObjectData(info As SerializationInfo, context As StreamingContext)
        info.AddValue("Xml", Me.GetXml())
    End Sub

    Public ReadOnly Property DataTable_Environment As InstallationDataTable(Of DataTable_EnvironmentRow)
        Get
            Return DirectCast(Me.Tables("DataTable_Environment"), InstallationDataTable(Of DataTable_EnvironmentRow))
        End Get
    End Property

    Public ReadOnly Property DataTable_Version As InstallationDataTable(Of DataTable_VersionRow)
        Get
            Return DirectCast(Me.Tables("DataTable_Version"), InstallationDataTable(Of DataTable_VersionRow))
        End Get
    End Property

    Public ReadOnly Property DataTable_Database As InstallationDataTable(Of DataTable_DatabaseRow)
        Get
            Return DirectCast(Me.Tables("DataTable_Database"), InstallationDataTable(Of DataTable_DatabaseRow))
        End Get
    End Property

    Public ReadOnly Property DataTable_AppInstance As InstallationDataTable(Of DataTable_AppInstanceRow)
        Get
            Return DirectCast(Me.Tables("DataTable_AppInstance"), InstallationDataTable(Of DataTable_AppInstanceRow))
        End Get
    End Property

    ''' <summary>
    ''' A table whose rows are of the typed row class TRow.
    ''' </summary>
    Public Class InstallationDataTable(Of TRow As DataRow)
        Inherits DataTable

        Public Sub New(tableName As String, ParamArray columns() As DataColumn)
            MyBase.New(tableName)
            Me.Columns.AddRange(columns)
        End Sub

        Protected Overrides Function GetRowType() As Type
            Return GetType(TRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return DirectCast(Activator.CreateInstance(GetType(TRow), BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, New Object() {builder}, Nothing), DataRow)
        End Function
    End Class

    Public Class DataTable_EnvironmentRow
        Inherits DataRow
        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public ReadOnly Property EnvironmentName As String
            Get
                Return CStr(Me("EnvironmentName"))
            End Get
        End Property
    End Class

    Public Class DataTable_VersionRow
        Inherits DataRow
        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public ReadOnly Property VersionName As String
            Get
                Return CStr(Me("VersionName"))
            End Get
        End Property
    End Class

    Public Class DataTable_DatabaseRow
        Inherits DataRow
        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
    End Class

    Public Class DataTable_AppInstanceRow
        Inherits DataRow
        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
    End Class
End Class
