' Stand-in for MVP.Core.ElementalControlTextPresenter, ComboBoxValuePresenter and ComboBoxItem,
' from the MVP.Core framework that can't be had.

''' <summary>
''' Keeps a control's text in step with a value model, whichever of the two is set first.
''' </summary>
Public Class ElementalControlTextPresenter
    Private _View As Control
    Private _Model As IValueModel

    Public Property View As Control
        Get
            Return Me._View
        End Get
        Set(value As Control)
            Me._View = value
            Me.ShowValue()
        End Set
    End Property

    Public Property Model As IValueModel
        Get
            Return Me._Model
        End Get
        Set(value As IValueModel)
            Me._Model = value
            value.ValueChanged.Add(Me, "OnModelValueChanged")
            Me.ShowValue()
        End Set
    End Property

    Public Sub OnModelValueChanged(model As IValueModel)
        Me.ShowValue()
    End Sub

    Private Sub ShowValue()
        If Me._View IsNot Nothing AndAlso Me._Model IsNot Nothing Then Me._View.Text = Convert.ToString(Me._Model.Value)
    End Sub
End Class

''' <summary>
''' Keeps a combo box of ComboBoxItem and a value model in step: choosing an item sets the model to
''' its value, and setting the model selects the item with that value.
''' </summary>
Public Class ComboBoxValuePresenter
    Private WithEvents _View As ComboBox
    Private _Model As IValueModel

    Public Property View As ComboBox
        Get
            Return Me._View
        End Get
        Set(value As ComboBox)
            Me._View = value
            Me.ShowValue()
        End Set
    End Property

    Public Property Model As IValueModel
        Get
            Return Me._Model
        End Get
        Set(value As IValueModel)
            Me._Model = value
            value.ValueChanged.Add(Me, "OnModelValueChanged")
            Me.ShowValue()
        End Set
    End Property

    Public Sub OnModelValueChanged(model As IValueModel)
        Me.ShowValue()
    End Sub

    Private Sub ShowValue()
        If Me._View Is Nothing OrElse Me._Model Is Nothing Then Return
        Dim index As Integer = -1
        For i As Integer = 0 To Me._View.Items.Count - 1
            If Object.Equals(CType(Me._View.Items(i), ComboBoxItem).Value, Me._Model.Value) Then index = i
        Next
        If Me._View.SelectedIndex <> index Then Me._View.SelectedIndex = index
    End Sub

    Private Sub ViewSelectedIndexChanged(sender As Object, e As EventArgs) Handles _View.SelectedIndexChanged
        If Me._Model IsNot Nothing AndAlso Me._View.SelectedItem IsNot Nothing Then
            Me._Model.Value = CType(Me._View.SelectedItem, ComboBoxItem).Value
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
