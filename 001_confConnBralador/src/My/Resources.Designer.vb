Option Strict On
Option Explicit On

Namespace My.Resources

    'Strongly typed access to the images of My/Resources.resx (manifest confConnBralador.Resources.resources).
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private ReadOnly resourceMan As New Global.System.Resources.ResourceManager("confConnBralador.Resources", GetType(Resources).Assembly)

        Friend ReadOnly Property BRALADOR_LogoContraste__Custom_() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("BRALADOR_LogoContraste__Custom_"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cancel() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("cancel"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property diconsa3() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("diconsa3"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property empresas() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("empresas"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FTP_icon1() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("FTP_icon1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property nodisponiblenvo__Custom_() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("nodisponiblenvo__Custom_"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ok() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("ok"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property openFile() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("openFile"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property premiumFondo() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("premiumFondo"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property registro2() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("registro2"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("save"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Soriana() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("Soriana"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _0() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("_0"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1293049770_table_import() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("_1293049770_table_import"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1294183638_image_x_xpixmap() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("_1294183638_image_x_xpixmap"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
