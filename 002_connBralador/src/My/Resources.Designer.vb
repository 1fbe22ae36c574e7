Option Strict On
Option Explicit On

Namespace My.Resources

    'Strongly typed access to the images of My/Resources.resx (manifest connBralador.Resources.resources).
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private ReadOnly resourceMan As New Global.System.Resources.ResourceManager("connBralador.Resources", GetType(Resources).Assembly)

        Friend ReadOnly Property BRALADOR_LogoContraste__Custom_() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("BRALADOR_LogoContraste__Custom_"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property close() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("close"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ok() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("ok"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("save"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
