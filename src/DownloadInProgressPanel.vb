' Shows download progress: once given a resource download model, the panel sets a starting status
' text, then moves its progress bar as the model's downloaded amount and total size change.
Imports MVP.Core

Partial Public Class DownloadInProgressPanel
    Private _ResourceDownloadModel As Milerel.AutoUpdating.Models.ResourceDownloadModel
    Public ReadOnly Property ResourceDownloadModel As Milerel.AutoUpdating.Models.ResourceDownloadModel
        Get
            Return _ResourceDownloadModel
        End Get
    End Property

    Public Sub SetModel(ByVal model As Milerel.AutoUpdating.Models.ResourceDownloadModel)
        ' A second model is refused, so the two handlers are subscribed only once.
        If Me._ResourceDownloadModel IsNot Nothing Then
            Throw New NotSupportedException()
        End If
        Me._ResourceDownloadModel = model

        model.CurrentlyDownloadedResourceName.Value = "Composing the list of files..."

        model.CurrentlyDownloaded.ValueChanged.Add(Me, "OnCurrentlyDownloadedChanged")
        model.TotalSizeToDownload.ValueChanged.Add(Me, "OnTotalSizeToDownloadChanged")

    End Sub

    Public Sub OnCurrentlyDownloadedChanged(ByVal model As IValueModel)
        ' ProgressBar rejects a Value above Maximum, so the total size must be set before progress
        ' passes the default maximum of 100.
        ProgressBar.Value = model.Value
    End Sub

    Public Sub OnTotalSizeToDownloadChanged(ByVal model As IValueModel)
        ProgressBar.Maximum = model.Value
    End Sub

End Class
