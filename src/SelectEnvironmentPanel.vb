' Provides a panel where the user picks an environment and then one of its versions, both read
' from the DataSet_Installation of an ApplicationInstanceSelectionModel. SetModel must be called
' exactly once: it fills the environment list, disables the version list and subscribes to the
' model's EnvironmentName changes. Each environment change reloads the versions for that
' environment, resets the model's version fields and assigns a lone version to the model directly.
' The selection handlers record the chosen names and recompute AllFieldsSpecified, which is a
' value model others can observe. The CleanGet check box writes its state straight into the model.
Imports Milerel.AutoUpdating.Models
Imports TIMSS
Imports MVP.Core

Public Class SelectEnvironmentPanel

    Private _ApplicationInstanceSelectionModel As ApplicationInstanceSelectionModel
    Private _AllFieldsSpecified As IValueModel
    Private _SelectedVersionNumber As String
    Private _SelectedEnvironment As String

    Public Sub New()
        InitializeComponent()
        Me._AllFieldsSpecified = New ValueModel
        Me.BackColor = System.Drawing.Color.Transparent
    End Sub

    Public ReadOnly Property ApplicationInstanceSelectionModel() As ApplicationInstanceSelectionModel
        Get
            Return Me._ApplicationInstanceSelectionModel
        End Get
    End Property

    ''' <summary>
    ''' The model for determining when all fields are specified
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AllFieldsSpecified() As IValueModel
        Get
            Return Me._AllFieldsSpecified
        End Get
    End Property

    Public Property SelectedVersionNumber() As String
        Get
            Return Me._SelectedVersionNumber
        End Get
        Set(ByVal value As String)
            Me._SelectedVersionNumber = value
        End Set
    End Property

    Public Property SelectedEnvironment() As String
        Get
            Return Me._SelectedEnvironment
        End Get
        Set(ByVal value As String)
            Me._SelectedEnvironment = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the ApplicationInstanceSelectionModel object
    ''' </summary>
    ''' <param name="model">The object that is responsible for drving all selection logic</param>
    ''' <remarks></remarks>
    Public Sub SetModel(ByVal model As ApplicationInstanceSelectionModel)
        ' A second call throws, so the model and its change subscription cannot be swapped once
        ' set.
        If Me._ApplicationInstanceSelectionModel IsNot Nothing Then Throw New NotSupportedException
        Me._ApplicationInstanceSelectionModel = model

        ' Load the initial Environments
        For Each environmentRow As DataSet_Installation.DataTable_EnvironmentRow In model.DataSet_Installation.DataTable_Environment.Select()
            Me.ComboBox_Environments.Items.Add(New MVP.Core.ComboBoxItem(environmentRow.EnvironmentName, environmentRow.EnvironmentName))
        Next

        ' The Version combo box is disabled until we SELECT ENVIRONMENT
        Me.ComboBox_Versions.Enabled = False

        ' Set the event handler
        model.EnvironmentName.ValueChanged.Add(Me, "OnEnvironmentNameChanged")

        ' Publishes the starting state of AllFieldsSpecified, which is False while the environment
        ' combo box has no text.
        Me.ValidateFields()

    End Sub

    ''' <summary>
    ''' This method is invoked when the Evironment Name is selected
    ''' </summary>
    ''' <param name="model"></param>
    ''' <remarks></remarks>
    Public Sub OnEnvironmentNameChanged(ByVal model As IValueModel)
        ' The empty Catch ends the method silently. This happens, for example, when no environment
        ' row matches, or when no versions are found and Items(0) throws.
        Try
            Dim dsInstall As DataSet_Installation = Me.ApplicationInstanceSelectionModel.DataSet_Installation

            Dim environmentName = model.Value.ToString()
            ' Single quotes are doubled for the filter expression, so a name such as O'Hare
            ' becomes 'O''Hare'.
            Dim dtrs As DataRow() = dsInstall.DataTable_Environment.Select("EnvironmentName='" & environmentName.Replace("'", "''") & "'")

            Me.ComboBox_Versions.Items.Clear()
            Me.ApplicationInstanceSelectionModel.VersionName.Value = ""
            Me.ApplicationInstanceSelectionModel.VersionDescription.Value = "Please select the version in the drop-down list above"
            ' Only the first matching environment row's EnvironmentID is used to select versions.
            For Each versionRow As DataSet_Installation.DataTable_VersionRow In dsInstall.DataTable_Version.Select("EnvironmentID=" & dtrs(0)("EnvironmentID").ToString())
                Me.ComboBox_Versions.Items.Add(New MVP.Core.ComboBoxItem(versionRow.VersionName, versionRow.VersionName))
            Next

            ' With three versions the list is enabled and the user must choose. With exactly one,
            ' it stays disabled and that version is pushed to the model below instead.
            Me.ComboBox_Versions.Enabled = Me.ComboBox_Versions.Items.Count > 1

            If (Me.ComboBox_Versions.Items.Count > 1) Then
                ' Do nothing
            Else
                Me.ApplicationInstanceSelectionModel.VersionName.Value = Me.ComboBox_Versions.Items(0).ToString()
            End If


        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Validates all fields as soon as the selected index changes on the combo box
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateFields() As Boolean
        ' AndAlso stops at the first empty field. All three texts must be non-empty for the result
        ' to be True.
        Dim allFieldsEnteredResult As Boolean = Me.ComboBox_Environments.Text.Length > 0 AndAlso _
                                                Me.ComboBox_Versions.Text.Length > 0 AndAlso _
                                                Me.lblInstallPathRoot.Text.Length > 0
        Me.AllFieldsSpecified.Value = allFieldsEnteredResult
        Return allFieldsEnteredResult
    End Function

    Private Sub ComboBox_Environments_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Environments.SelectedIndexChanged
        ' Both ComboBoxItem arguments were the environment name, so DisplayName yields that name.
        Me._SelectedEnvironment = CType(Me.ComboBox_Environments.SelectedItem, MVP.Core.ComboBoxItem).DisplayName
        Me.ValidateFields()
    End Sub

    Private Sub ComboBox_Versions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Versions.SelectedIndexChanged
        Me._SelectedVersionNumber = CType(Me.ComboBox_Versions.SelectedItem, MVP.Core.ComboBoxItem).DisplayName
        Me.ValidateFields()
    End Sub

    Private Sub TextBox_InstallDirectory_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.ValidateFields()
    End Sub

    Private Sub CleanGet_CheckChanged(sender As Object, e As EventArgs) Handles CheckBox_CleanGet.Click
        ' Click is raised after the check state toggles, so the model receives the new Checked
        ' value.
        _ApplicationInstanceSelectionModel.CleanGet.Value = CheckBox_CleanGet.Checked
    End Sub
End Class
