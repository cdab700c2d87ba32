Namespace My.Resources

    ''' <summary>
    ''' The program's resources (My\Resources.resx): the message files of each language and the toolbar images.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property msgs_en() As String
            Get
                Return ResourceManager.GetString("msgs_en")
            End Get
        End Property

        Friend ReadOnly Property msgs_es() As String
            Get
                Return ResourceManager.GetString("msgs_es")
            End Get
        End Property

        Friend ReadOnly Property msgs_fr() As String
            Get
                Return ResourceManager.GetString("msgs_fr")
            End Get
        End Property

        Friend ReadOnly Property msgs_de() As String
            Get
                Return ResourceManager.GetString("msgs_de")
            End Get
        End Property

        Friend ReadOnly Property Play_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Play_16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Info_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Info_16"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
