' Presenter that ties a selection panel's controls to an application-instance selection model
' through six child presenters, one per control. SetView gives each child its control and SetModel
' gives it the matching value model, so a child is fully wired only after both calls. The children
' exist from construction, so either call may come first. SetModel also subscribes this class to
' changes of the environment, version and database names and of the clean-get flag. The name
' handlers look up the chosen row in the model's installation dataset and copy its description
' into the model, while the clean-get change is re-raised as an event.
Imports System.Data.SqlClient
Imports TIMSS.CommunicationLayer
Imports MVP
Imports MVP.Core
Imports TIMSS.Repository
Imports TIMSS.Shared.Algorithms
Imports TIMSS.Shared.Files

Namespace AutoUpdating.Presenter
    Public Class SelectEnvironmentPresenter
        Private _InstallationInfoDownloadingModel As Milerel.AutoUpdating.Models.InstallationInfoDownloadingModel
        Public ReadOnly Property InstallationInfoDownloadingModel As Milerel.AutoUpdating.Models.InstallationInfoDownloadingModel
            Get
                Return _InstallationInfoDownloadingModel
            End Get
        End Property

        Private _View As Milerel.SelectEnvironmentPanel
        Public ReadOnly Property View As Milerel.SelectEnvironmentPanel
            Get
                Return _View
            End Get
        End Property

        Private _ApplicationInstanceSelectionModel As Milerel.AutoUpdating.Models.ApplicationInstanceSelectionModel
        Public ReadOnly Property ApplicationInstanceSelectionModel As Milerel.AutoUpdating.Models.ApplicationInstanceSelectionModel
            Get
                Return _ApplicationInstanceSelectionModel
            End Get
        End Property

        Public Sub New(ByVal installationInfoDownloadingModel As Milerel.AutoUpdating.Models.InstallationInfoDownloadingModel)
            Me._InstallationInfoDownloadingModel = installationInfoDownloadingModel
        End Sub

        ''' <summary>
        ''' Stores the panel and hands each child presenter its own control; nothing here binds a
        ''' control to the database name or description.
        ''' </summary>
        Public Sub SetView(ByVal view As Milerel.SelectEnvironmentPanel)
            Me._View = view
            Me._comboBox_EnvironmentsPresenter.View = view.ComboBox_Environments
            Me._comboBox_VersionsPresenter.View = view.ComboBox_Versions
            Me._checkBox_CleanGetPresenter.View = view.CheckBox_CleanGet
            Me._textBox_EnvironmentDescriptionPresenter.View = view.TextBox_EnvironmentDescription
            Me._label_InstallDirectoryPresenter.View = view.lblInstallPathRoot
            Me._textBox_VersionDescriptionPresenter.View = view.TextBox_VersionDescription
        End Sub

        ''' <summary>
        ''' Created along with the presenter, so SetView and SetModel never meet an unset child;
        ''' being ReadOnly, the same six instances stay bound for the presenter's lifetime.
        ''' </summary>
        Private ReadOnly _checkBox_CleanGetPresenter As New Core.ElementalControlTextPresenter
        Private ReadOnly _textBox_EnvironmentDescriptionPresenter As New Core.ElementalControlTextPresenter
        Private ReadOnly _textBox_VersionDescriptionPresenter As New Core.ElementalControlTextPresenter
        Private ReadOnly _label_InstallDirectoryPresenter As New Core.ElementalControlTextPresenter
        Private ReadOnly _comboBox_EnvironmentsPresenter As New Core.ComboBoxValuePresenter
        Private ReadOnly _comboBox_VersionsPresenter As New Core.ComboBoxValuePresenter

        ''' <summary>
        ''' Raised from OnCleanGetChanged with the model's new flag, so listeners can react without
        ''' subscribing to the model themselves.
        ''' </summary>
        Public Event CleanGetChanged(ByVal NewValue As Boolean)

        Public Sub SetModel(ByVal model As Milerel.AutoUpdating.Models.ApplicationInstanceSelectionModel)
            Me._ApplicationInstanceSelectionModel = model

            Me._comboBox_EnvironmentsPresenter.Model = model.EnvironmentName
            Me._comboBox_VersionsPresenter.Model = model.VersionName
            Me._textBox_EnvironmentDescriptionPresenter.Model = model.EnvironmentDescription
            Me._label_InstallDirectoryPresenter.Model = model.InstallDirectory
            Me._textBox_VersionDescriptionPresenter.Model = model.VersionDescription
            ' Set after the description presenter receives its model, so the description holds
            ' this prompt until OnEnvironmentNameChanged replaces it with the chosen environment's
            ' text.
            Me.ApplicationInstanceSelectionModel.EnvironmentDescription.Value = "Please select an environment in the drop-down list above."

            ' need to set up events so the form will work with changes to the model...
            model.EnvironmentName.ValueChanged.Add(Me, "OnEnvironmentNameChanged")
            model.VersionName.ValueChanged.Add(Me, "OnVersionNameChanged")
            ' Handlers are matched by their name strings, so renaming any On...Changed method
            ' silently drops its subscription.
            model.DatabaseName.ValueChanged.Add(Me, "OnDatabaseNameChanged")
            model.CleanGet.ValueChanged.Add(Me, "OnCleanGetChanged")

        End Sub

        Public Sub OnCleanGetChanged(ByVal model As Core.IValueModel)
            RaiseEvent CleanGetChanged(model.Value)
        End Sub

        Public Sub OnEnvironmentNameChanged(ByVal model As Core.IValueModel)
            ' Every failure is swallowed and the previous description stays: a name with no row
            ' gives Select an empty array, so (0) throws, and a Nothing value throws at ToString.
            Try
                Dim datarow As TIMSS.DataSet_Installation.DataTable_EnvironmentRow
                ' Single quotes are doubled to keep the filter a valid literal, e.g. Dev's box
                ' becomes EnvironmentName = 'Dev''s box'; only the first matching row is used.
                datarow = Me.ApplicationInstanceSelectionModel.DataSet_Installation.DataTable_Environment.Select("EnvironmentName = '" + model.Value.ToString().Replace("'", "''") + "'")(0)
                Me.ApplicationInstanceSelectionModel.EnvironmentDescription.Value = GeneralUtilityFunctions.DbValueToString(datarow("EnvironmentDescription"))
            Catch ex As Exception


            End Try
        End Sub
        Public Sub OnVersionNameChanged(ByVal model As Core.IValueModel)
            Try
                Dim datarow As TIMSS.DataSet_Installation.DataTable_VersionRow
                ' Same lookup and quote doubling against the version table; an unknown version
                ' leaves the old description in place.
                datarow = Me.ApplicationInstanceSelectionModel.DataSet_Installation.DataTable_Version.Select("VersionName = '" + model.Value.ToString().Replace("'", "''") + "'")(0)
                Me.ApplicationInstanceSelectionModel.VersionDescription.Value = GeneralUtilityFunctions.DbValueToString(datarow("VersionDescription"))
            Catch ex As Exception


            End Try
        End Sub
        Public Sub OnDatabaseNameChanged(ByVal model As Core.IValueModel)
            Try
                Dim datarow As TIMSS.DataSet_Installation.DataTable_DatabaseRow
                ' Fills DatabaseDescription, which no child presenter shows, so the result is
                ' visible only through the model.
                datarow = Me.ApplicationInstanceSelectionModel.DataSet_Installation.DataTable_Database.Select("DatabaseName = '" + model.Value.ToString().Replace("'", "''") + "'")(0)
                Me.ApplicationInstanceSelectionModel.DatabaseDescription.Value = GeneralUtilityFunctions.DbValueToString(datarow("DatabaseDescription"))
            Catch ex As Exception


            End Try
        End Sub

    End Class

End Namespace
