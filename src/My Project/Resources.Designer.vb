' Strongly typed access to Resources.resx: blank placeholder images (src/Resources) for every image the add-in names.
Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCode(), Global.System.Runtime.CompilerServices.CompilerGenerated(), Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("SELNOTRA.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property mulu() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mulu", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property muru() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("muru", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sidebar16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sidebar16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sidebar32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sidebar32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property dark16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("dark16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property dark32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("dark32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property printer16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("printer16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property printer32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("printer32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DWG16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DWG16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DWG32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DWG32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property copy2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("copy2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property copy216() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("copy216", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property copy232() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("copy232", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sheetmetalico16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sheetmetalico16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sheetmetalico32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sheetmetalico32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property replace16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("replace16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property replace32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("replace32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property xuhao16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("xuhao16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property xuhao32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("xuhao32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ramcolor16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ramcolor16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ramcolor32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ramcolor32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ClearColor16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ClearColor16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ClearColor32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ClearColor32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pingmian16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pingmian16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pingmian32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pingmian32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property logo16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("logo16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property logo32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("logo32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lnvlogo100() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("lnvlogo100", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property chinesepic() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("chinesepic", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property idwicon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("idwicon", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ipticon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ipticon", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property plus_minus() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("plus_minus", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("R", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property centre_of_gravity() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("centre_of_gravity", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property setting() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("setting", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property openfile32_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("openfile32_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder32_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder32_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property choose() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("choose", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LPLATE() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LPLATE", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UPLATE() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UPLATE", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PPLATE() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PPLATE", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
