' Stand-in for TIMSS.Network.Diagnostics.PingServerDialog, from the TIMSS framework that can't be
' had: it pings the host and shows each reply or the failure.
Imports System.Net.NetworkInformation

Namespace Network.Diagnostics
    Public Class PingServerDialog
        Inherits Form

        Private Const C_PING_COUNT As Integer = 4
        Private ReadOnly _ServerName As String
        Private ReadOnly _Output As New TextBox
        Private ReadOnly _CloseButton As New Button

        Public Sub New(serverName As String)
            Me._ServerName = serverName
            Me.Text = "Ping " & serverName
            Me.ClientSize = New Size(420, 200)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me._Output.Multiline = True
            Me._Output.ReadOnly = True
            Me._Output.Name = "txtOutput"
            Me._Output.SetBounds(8, 8, 404, 150)
            Me._CloseButton.Text = "&Close"
            Me._CloseButton.DialogResult = DialogResult.Cancel
            Me._CloseButton.SetBounds(337, 166, 75, 23)
            Me.CancelButton = Me._CloseButton
            Me.Controls.AddRange(New Control() {Me._Output, Me._CloseButton})
        End Sub

        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            Me.Refresh()
            Using pinger As New Ping
                For i As Integer = 1 To C_PING_COUNT
                    Try
                        Dim reply As PingReply = pinger.Send(Me._ServerName, 1000)
                        If reply.Status = IPStatus.Success Then
                            Me._Output.AppendText(String.Format("Reply from {0}: time={1}ms{2}", reply.Address, reply.RoundtripTime, Environment.NewLine))
                        Else
                            Me._Output.AppendText(String.Format("{0}: {1}{2}", Me._ServerName, reply.Status, Environment.NewLine))
                        End If
                    Catch ex As Exception
                        Me._Output.AppendText(String.Format("Ping {0} failed: {1}{2}", Me._ServerName, If(ex.InnerException, ex).Message, Environment.NewLine))
                    End Try
                    Me._Output.Refresh()
                Next
            End Using
        End Sub
    End Class
End Namespace
