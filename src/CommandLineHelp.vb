''' <summary>
''' Shows a help dialog that lists the updater's command-line switches, each taken from a constant
''' on AutomaticUpdates, so the text follows any change to those constants. DialogLoad builds the
''' text with a StringBuilder, fills txtSyntax, and then puts the caret just before the last
''' character with no selection. The Parameters array serves as AppendFormat's argument list: {0},
''' {1} and {2} pick the app server URI, association and application type switches, producing a note
''' that the last two are required with the first; slots 3 and 4 are not referenced. Enter or Escape
''' in KeyDown, and the close button, both close the dialog through CloseButtonClick.
''' </summary>
Public Class CommandLineHelp

#Region "Dialog Events"
	Private Sub DialogLoad(sender As Object, e As EventArgs) Handles Me.Load
		Dim Parameters(4) As String
		Parameters(0) = AutomaticUpdates.C_APPSERVERURI_COMMANDLINEPARAMETER
		Parameters(1) = AutomaticUpdates.C_ASSOCIATION_COMMANDLINEPARAMETER
		Parameters(2) = AutomaticUpdates.C_APPLICATIONTYPE_COMMANDLINEPARAMETER
		Parameters(3) = Environment.NewLine

		Dim OutputString As New Text.StringBuilder()
		OutputString.AppendFormat("{0} or {1} [Show This Dialog]", AutomaticUpdates.C_HELP_1_COMMANDLINEPARAMETER, AutomaticUpdates.C_HELP_2_COMMANDLINEPARAMETER)
		OutputString.Append(Environment.NewLine)

		OutputString.AppendFormat("{0} [Force a Clean Get of Milerel]", AutomaticUpdates.C_CLEAN_GET_COMMANDLINEPARAMETER)
		OutputString.Append(Environment.NewLine)

		OutputString.AppendFormat("{0} [Configure Auto Updater Settings]", AutomaticUpdates.C_CONFIGURE_COMMANDLINEPARAMETER)
		OutputString.Append(Environment.NewLine)

		OutputString.AppendFormat("{0} [Generate Assembly Manifest Files]", AutomaticUpdates.C_GENERATEMANIFEST_COMMANDLINEPARAMETER)
		OutputString.Append(Environment.NewLine)

		OutputString.AppendFormat("{0} [Set Network Location To Search For Updates]", AutomaticUpdates.C_SETNETWORKUPDATELOCATION_COMMANDLINEPARAMETER)
		OutputString.Append(Environment.NewLine)

		OutputString.AppendFormat("{0} [Specify an Application Server To Connect To]", AutomaticUpdates.C_APPSERVERURI_COMMANDLINEPARAMETER)
		OutputString.Append(Environment.NewLine)

		OutputString.AppendFormat("{0} [Specify an Association]", AutomaticUpdates.C_ASSOCIATION_COMMANDLINEPARAMETER)
		OutputString.Append(Environment.NewLine)

		OutputString.AppendFormat("{0} [Specify a Milerel Application Type]", AutomaticUpdates.C_APPLICATIONTYPE_COMMANDLINEPARAMETER)
		OutputString.Append(Environment.NewLine)
		OutputString.Append(Environment.NewLine)

		OutputString.AppendFormat("NOTE: {1}  AND  {2} are mandatory parameters when {0}  is specified.", Parameters)
		OutputString.Append(Environment.NewLine)
		OutputString.Append(Environment.NewLine)

		OutputString.Append("NOTE: When passing parameters that contain spaces the parameter value MUST be enclosed in double quotes.")
		OutputString.Append(Environment.NewLine)
		OutputString.Append(Environment.NewLine)
		txtSyntax.Text = OutputString.ToString()
		txtSyntax.SelectionStart = txtSyntax.Text.Length - 1
		txtSyntax.SelectionLength = 0
	End Sub

	Private Sub DialogKeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
		If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Escape Then
			CloseButtonClick(Me, System.EventArgs.Empty)
		End If
	End Sub

	Private Sub CloseButtonClick(sender As Object, e As EventArgs) Handles btnClose.Click
		Me.Close()
	End Sub
#End Region

End Class
