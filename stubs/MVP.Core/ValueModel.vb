' Stand-in for MVP.Core.IValueModel and ValueModel, from the MVP.Core framework that can't be had.

Public Interface IValueModel
    Property Value As Object
    ReadOnly Property ValueChanged As MVPEvent
End Interface

''' <summary>
''' Holds a value; setting a different one raises ValueChanged with the model as the argument.
''' </summary>
Public Class ValueModel
    Implements IValueModel

    Private _Value As Object
    Private ReadOnly _ValueChanged As New MVPEvent

    Public Property Value As Object Implements IValueModel.Value
        Get
            Return Me._Value
        End Get
        Set(value As Object)
            If Object.Equals(Me._Value, value) Then Return
            Me._Value = value
            Me._ValueChanged.Raise(Me)
        End Set
    End Property

    Public ReadOnly Property ValueChanged As MVPEvent Implements IValueModel.ValueChanged
        Get
            Return Me._ValueChanged
        End Get
    End Property
End Class
