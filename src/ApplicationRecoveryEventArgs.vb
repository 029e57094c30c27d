''' <summary>
''' Stores the exception data.
''' </summary>
<Serializable> _
Public Class ApplicationRecoveryEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Holds the exception given to the constructor; the read-only Exception property returns that
    ''' same reference, including Nothing.
    ''' </summary>
    Private _Exception As Exception

    Public Sub New(ByVal Exception As Exception)
        _Exception = Exception
    End Sub

    Public ReadOnly Property Exception() As System.Exception
        Get
            Return _Exception
        End Get
    End Property
End Class
