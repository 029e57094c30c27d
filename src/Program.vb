''' <summary>
''' Starts the program: the command-line switches go to AutomaticUpdates.
''' </summary>
Module Program
    <STAThread()>
    Public Sub Main(Args() As String)
        Call New AutomaticUpdates().Start(Args)
    End Sub
End Module
