' Stand-in for TIMSS.Common (Utilities, ExceptionMonitor) and TIMSS.Shared.Algorithms
' (GeneralUtilityFunctions), from the TIMSS framework that can't be had.

Namespace Common
    Public NotInheritable Class Utilities
        ''' <summary>
        ''' The image in that file, or Nothing where there is no such file.
        ''' </summary>
        Public Shared Function LoadImageFromFile(folder As String, fileName As String) As Image
            Dim fullName As String = Path.Combine(folder, fileName)
            If Not File.Exists(fullName) Then Return Nothing
            Return New Bitmap(fullName)
        End Function
    End Class

    ''' <summary>
    ''' Shows errors to the user in a message box titled with the registered product name.
    ''' </summary>
    Public NotInheritable Class ExceptionMonitor
        Private Shared _ProductName As String

        Public Shared Sub Register(productName As String, showMessages As Boolean, settings As Object)
            _ProductName = productName
        End Sub

        Public Shared Sub Notify(message As String)
            MessageBox.Show(message, _ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

        Public Shared Sub Notify(exception As Exception, message As String)
            Diagnostics.DiagnosticsServices.DiagnosticsLogging.Error(Diagnostics.DiagnosticsEventCategory.Configuration, exception, message)
            Notify(message)
        End Sub
    End Class
End Namespace

Namespace [Shared].Algorithms
    Public NotInheritable Class GeneralUtilityFunctions
        ''' <summary>
        ''' The text of a data value, empty for DBNull or Nothing.
        ''' </summary>
        Public Shared Function DbValueToString(value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return String.Empty
            Return Convert.ToString(value)
        End Function
    End Class
End Namespace
