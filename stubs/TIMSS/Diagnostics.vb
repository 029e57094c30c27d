' Stand-in for TIMSS.Diagnostics, the diagnostics logging of the TIMSS framework that can't be
' had: entries go to standard error.

Namespace Diagnostics
    Public Enum DiagnosticsEventCategory
        Configuration
    End Enum

    Public NotInheritable Class DiagnosticsServices
        Public NotInheritable Class DiagnosticsLogging
            Public Shared Sub Fatal(category As DiagnosticsEventCategory, exception As Exception, message As String)
                Write("FATAL", category, message, exception)
            End Sub

            Public Shared Sub [Error](category As DiagnosticsEventCategory, exception As Exception, message As String)
                Write("ERROR", category, message, exception)
            End Sub

            Public Shared Sub Info(category As DiagnosticsEventCategory, message As String)
                Write("INFO", category, message, Nothing)
            End Sub

            Private Shared Sub Write(level As String, category As DiagnosticsEventCategory, message As String, exception As Exception)
                Console.Error.WriteLine("{0:u} {1} [{2}] {3}{4}", DateTime.Now, level, category, message,
                                        If(exception Is Nothing, String.Empty, Environment.NewLine & exception.ToString()))
            End Sub
        End Class
    End Class
End Namespace
