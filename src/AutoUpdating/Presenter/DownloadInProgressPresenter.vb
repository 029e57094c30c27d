' Binds the panel's file-name label to ResourceDownloadModel.CurrentlyDownloadedResourceName
' through a text presenter, so the label shows the resource named by the latest request batch.
Option Strict On
Option Explicit On
Option Infer Off

Imports MVP.Core
Imports Milerel.AutoUpdating.Models

Namespace AutoUpdating.Presenter

  Public Class DownloadInProgressPresenter

    ''' <summary>
    ''' One text presenter per instance, shared by SetView and SetModel.
    ''' </summary>
    Private _label_FileNamePresenter As New ElementalControlTextPresenter

    Public Sub SetView(view As DownloadInProgressPanel)
      ' Label_FileName
      Me._label_FileNamePresenter.View = view.Label_FileName
    End Sub
    Public Sub SetModel(model As ResourceDownloadModel)
      ' Label_FileName
      Me._label_FileNamePresenter.Model = model.CurrentlyDownloadedResourceName
    End Sub
  End Class

End Namespace
