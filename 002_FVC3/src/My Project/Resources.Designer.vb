Option Strict On
Option Explicit On

Namespace My.Resources

    ' Typed access to Resources.resx (the front-panel pictures). A Module, so both
    ' My.Resources.X and My.Resources.Resources.X reach the same property.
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

        Friend ReadOnly Property GDS() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GDS"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GDS_3K2H() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GDS_3K2H"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GDS_3K4H() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GDS_3K4H"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GDS_1KAU() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GDS_1KAU"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NF_3K2H() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NF_3K2H"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NF_3K4H() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NF_3K4H"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Freewave() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Freewave"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Freewave_3K2H() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Freewave_3K2H"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Freewave_3K4H() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Freewave_3K4H"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Freewave_1KAU() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Freewave_1KAU"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
