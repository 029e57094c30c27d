Namespace My.Resources

    ''' <summary>
    ''' The program's own resources, from My/Resources.resx.
    ''' </summary>
    Friend Module Resources

        Private _ResourceManager As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If _ResourceManager Is Nothing Then
                    _ResourceManager = New Global.System.Resources.ResourceManager("Milerel.Resources", GetType(Resources).Assembly)
                End If
                Return _ResourceManager
            End Get
        End Property

        Friend ReadOnly Property Milerel_NewLogo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Milerel_NewLogo"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
