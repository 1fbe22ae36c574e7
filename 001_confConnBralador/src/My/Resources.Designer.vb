Option Strict On
Option Explicit On

Namespace My.Resources

    'Strongly typed access to the project's resources (My/Resources.resx).
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("confConnBralador.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property BRALADOR_LogoContraste__Custom_() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BRALADOR_LogoContraste__Custom_", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cancel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cancel", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property diconsa3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("diconsa3", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property empresas() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("empresas", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FTP_icon1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FTP_icon1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property nodisponiblenvo__Custom_() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("nodisponiblenvo__Custom_", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ok() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ok", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property openFile() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("openFile", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property premiumFondo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("premiumFondo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property registro2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("registro2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("save", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Soriana() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Soriana", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _0() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_0", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1293049770_table_import() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_1293049770_table_import", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1294183638_image_x_xpixmap() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_1294183638_image_x_xpixmap", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
