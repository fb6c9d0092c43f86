Option Strict On
Option Explicit On


Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("OBREVIA.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property COM_DIR() As String
            Get
                Return ResourceManager.GetString("COM_DIR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DCS7500A() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DCS7500A", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DCS9700() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DCS9700", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Freewave() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Freewave", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Freewave_1KAU() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Freewave_1KAU", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Freewave_3K2H() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Freewave_3K2H", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Freewave_3K4H() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Freewave_3K4H", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GDS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GDS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GDS28X2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GDS28X2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GDS28X4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GDS28X4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GDS_1KAU() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GDS_1KAU", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GDS_2KA2H() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GDS_2KA2H", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GDS_2KA4H() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GDS_2KA4H", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GDS_3K2H() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GDS_3K2H", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GDS_3K4H() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GDS_3K4H", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NF_3K2H() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NF_3K2H", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NF_3K4H() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NF_3K4H", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
