' Stand-in for MVP.Core.ElementalControlTextPresenter, ComboBoxValuePresenter and ComboBoxItem,
' from the MVP.Core framework that can't be had.

''' <summary>
''' Keeps a control in step with a value model, whichever of the two is set first.
''' </summary>
Public MustInherit Class ControlValuePresenter(Of TView As Control)
    Private _View As TView
    Private _Model As IValueModel

    Public Overridable Property View As TView
        Get
            Return Me._View
        End Get
        Set(value As TView)
            Me._View = value
            Me.OnModelValueChanged(Me._Model)
        End Set
    End Property

    Public Property Model As IValueModel
        Get
            Return Me._Model
        End Get
        Set(value As IValueModel)
            Me._Model = value
            value.ValueChanged.Add(Me, "OnModelValueChanged")
            Me.OnModelValueChanged(value)
        End Set
    End Property

    Public Sub OnModelValueChanged(model As IValueModel)
        If Me._View IsNot Nothing AndAlso Me._Model IsNot Nothing Then Me.ShowValue(Me._View, Me._Model.Value)
    End Sub

    Protected MustOverride Sub ShowValue(view As TView, value As Object)
End Class

''' <summary>
''' The control's text follows the model's value.
''' </summary>
Public Class ElementalControlTextPresenter
    Inherits ControlValuePresenter(Of Control)

    Protected Overrides Sub ShowValue(view As Control, value As Object)
        view.Text = Convert.ToString(value)
    End Sub
End Class

''' <summary>
''' For a combo box of ComboBoxItem: choosing an item sets the model to its value, and setting the
''' model selects the item with that value.
''' </summary>
Public Class ComboBoxValuePresenter
    Inherits ControlValuePresenter(Of ComboBox)

    Public Overrides Property View As ComboBox
        Get
            Return MyBase.View
        End Get
        Set(value As ComboBox)
            MyBase.View = value
            AddHandler value.SelectedIndexChanged, AddressOf Me.ViewSelectedIndexChanged
        End Set
    End Property

    Protected Overrides Sub ShowValue(view As ComboBox, value As Object)
        Dim index As Integer = -1
        For i As Integer = 0 To view.Items.Count - 1
            If Object.Equals(CType(view.Items(i), ComboBoxItem).Value, value) Then index = i
        Next
        If view.SelectedIndex <> index Then view.SelectedIndex = index
    End Sub

    Private Sub ViewSelectedIndexChanged(sender As Object, e As EventArgs)
        If Me.Model IsNot Nothing AndAlso Me.View.SelectedItem IsNot Nothing Then
            Me.Model.Value = CType(Me.View.SelectedItem, ComboBoxItem).Value
        End If
    End Sub
End Class

''' <summary>
''' An entry of a combo box: the text shown, and the value it stands for.
''' </summary>
Public Class ComboBoxItem
    Public Sub New(displayName As String, value As Object)
        Me.DisplayName = displayName
        Me.Value = value
    End Sub

    Public ReadOnly Property DisplayName As String
    Public ReadOnly Property Value As Object

    Public Overrides Function ToString() As String
        Return Me.DisplayName
    End Function
End Class
