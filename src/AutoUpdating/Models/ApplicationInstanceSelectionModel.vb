' Holds a user's choice of one installed application instance as separate value models
' (environment, version, database, install directory and two flags), alongside the installation
' dataset the choice is made from. ResourceDownloadModel reads EnvironmentName, VersionName,
' DatabaseName and InstallDirectory through CStr when it builds its seat and snapshot, so those
' values must be filled in before a download is started. Every value model exists from
' construction, so the properties never return Nothing unless CleanGet is replaced with Nothing.
Option Strict On
Option Explicit On
Option Infer Off

Imports MVP.Core
Imports TIMSS

Namespace AutoUpdating.Models

  Public Class ApplicationInstanceSelectionModel
    ''' <summary>
    ''' Kept private so outside code must supply a dataset; the public constructor chains here, and
    ''' the field initializers create the value models either way.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The dataset is stored as given, with no check for Nothing.
    ''' </summary>
    Public Sub New(dataSet_Installation As TIMSS.DataSet_Installation)
      Me.New()
      Me._DataSet_Installation = dataSet_Installation
    End Sub

    Private _DataSet_Installation As TIMSS.DataSet_Installation
    ''' <summary>
    ''' Read-only: the dataset reference is fixed for the life of the instance.
    ''' </summary>
    Public ReadOnly Property DataSet_Installation As DataSet_Installation
      Get
        Return Me._DataSet_Installation
      End Get
    End Property

    Private _EnvironmentName As IValueModel = New MVP.Core.ValueModel
    Public ReadOnly Property EnvironmentName As IValueModel
      Get
        Return Me._EnvironmentName
      End Get
    End Property

    Private _EnvironmentDescription As IValueModel = New MVP.Core.ValueModel
    Public ReadOnly Property EnvironmentDescription As IValueModel
      Get
        Return Me._EnvironmentDescription
      End Get
    End Property

    Private _VersionName As IValueModel = New MVP.Core.ValueModel
    Public ReadOnly Property VersionName As IValueModel
      Get
        Return Me._VersionName
      End Get
    End Property

    Private _VersionDescription As IValueModel = New MVP.Core.ValueModel
    Public ReadOnly Property VersionDescription As IValueModel
      Get
        Return Me._VersionDescription
      End Get
    End Property

    Private _DatabaseName As IValueModel = New MVP.Core.ValueModel
    Public ReadOnly Property DatabaseName As IValueModel
      Get
        Return Me._DatabaseName
      End Get
    End Property

    Private _DatabaseDescription As IValueModel = New MVP.Core.ValueModel
    Public ReadOnly Property DatabaseDescription As IValueModel
      Get
        Return Me._DatabaseDescription
      End Get
    End Property

    Private _InstallDirectory As IValueModel = New MVP.Core.ValueModel
    Public ReadOnly Property InstallDirectory As IValueModel
      Get
        Return Me._InstallDirectory
      End Get
    End Property

    Private _CleanGet As IValueModel = New MVP.Core.ValueModel
    ''' <summary>
    ''' CleanGet is the only value model that can be swapped. Code holding the previous instance
    ''' keeps that instance, so values set on the new one reach only code that reads the property
    ''' again.
    ''' </summary>
    Public Property CleanGet As IValueModel
      Get
        Return Me._CleanGet
      End Get
      Set(value As IValueModel)
        Me._CleanGet = value
      End Set
    End Property

    Private _EnableEncryption As IValueModel = New MVP.Core.ValueModel
    Public ReadOnly Property EnableEncryption As IValueModel
      Get
        Return Me._EnableEncryption
      End Get
    End Property

  End Class
End Namespace
