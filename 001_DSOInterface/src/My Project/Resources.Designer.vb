Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Strongly typed access to the resources in My Project\Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("DSOInterface.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property VID_GDS1000() As String
            Get
                Return ResourceManager.GetString("VID_GDS1000")
            End Get
        End Property

        Friend ReadOnly Property VID_GDS1000A() As String
            Get
                Return ResourceManager.GetString("VID_GDS1000A")
            End Get
        End Property

        Friend ReadOnly Property VID_GDS1000AU() As String
            Get
                Return ResourceManager.GetString("VID_GDS1000AU")
            End Get
        End Property

        Friend ReadOnly Property VID_GDS1000U() As String
            Get
                Return ResourceManager.GetString("VID_GDS1000U")
            End Get
        End Property

        Friend ReadOnly Property VID_GDS2000() As String
            Get
                Return ResourceManager.GetString("VID_GDS2000")
            End Get
        End Property

        Friend ReadOnly Property VID_GDS3K2H() As String
            Get
                Return ResourceManager.GetString("VID_GDS3K2H")
            End Get
        End Property

        Friend ReadOnly Property VID_GDS3K4H() As String
            Get
                Return ResourceManager.GetString("VID_GDS3K4H")
            End Get
        End Property

        Friend ReadOnly Property VID_NF3712() As String
            Get
                Return ResourceManager.GetString("VID_NF3712")
            End Get
        End Property

        Friend ReadOnly Property VID_NF3714() As String
            Get
                Return ResourceManager.GetString("VID_NF3714")
            End Get
        End Property

        Friend ReadOnly Property VID_NF3722() As String
            Get
                Return ResourceManager.GetString("VID_NF3722")
            End Get
        End Property

        Friend ReadOnly Property VID_NF3724() As String
            Get
                Return ResourceManager.GetString("VID_NF3724")
            End Get
        End Property

        Friend ReadOnly Property VID_NF3732() As String
            Get
                Return ResourceManager.GetString("VID_NF3732")
            End Get
        End Property

        Friend ReadOnly Property VID_NF3734() As String
            Get
                Return ResourceManager.GetString("VID_NF3734")
            End Get
        End Property

        Friend ReadOnly Property VID_FW3K2H() As String
            Get
                Return ResourceManager.GetString("VID_FW3K2H")
            End Get
        End Property

        Friend ReadOnly Property VID_FW3K4H() As String
            Get
                Return ResourceManager.GetString("VID_FW3K4H")
            End Get
        End Property

        Friend ReadOnly Property VID_FW1000AU() As String
            Get
                Return ResourceManager.GetString("VID_FW1000AU")
            End Get
        End Property

        Friend ReadOnly Property VID_FW1000U() As String
            Get
                Return ResourceManager.GetString("VID_FW1000U")
            End Get
        End Property

        Friend ReadOnly Property FW1KImage() As Byte()
            Get
                Return CType(ResourceManager.GetObject("FW1KImage"), Byte())
            End Get
        End Property

        Friend ReadOnly Property FW1KImageInkSave() As Byte()
            Get
                Return CType(ResourceManager.GetObject("FW1KImageInkSave"), Byte())
            End Get
        End Property

        Friend ReadOnly Property FW2KImage() As Byte()
            Get
                Return CType(ResourceManager.GetObject("FW2KImage"), Byte())
            End Get
        End Property

        Friend ReadOnly Property FW2KImageInkSave() As Byte()
            Get
                Return CType(ResourceManager.GetObject("FW2KImageInkSave"), Byte())
            End Get
        End Property

        Friend ReadOnly Property FW3kImage() As Byte()
            Get
                Return CType(ResourceManager.GetObject("FW3kImage"), Byte())
            End Get
        End Property

    End Module
End Namespace
