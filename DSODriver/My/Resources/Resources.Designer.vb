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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DSODriver.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property FW1KImage() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("FW1KImage", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property FW1KImageInkSave() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("FW1KImageInkSave", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property FW200Image0() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("FW200Image0", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property FW200Image1() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("FW200Image1", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property FW2KImage() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("FW2KImage", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property FW2KImageInkSave() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("FW2KImageInkSave", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property FW3kImage() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("FW3kImage", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property FWImage() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("FWImage", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property FWImageInkSave() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("FWImageInkSave", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property VID_FW1000AU() As String
            Get
                Return ResourceManager.GetString("VID_FW1000AU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_FW1000U() As String
            Get
                Return ResourceManager.GetString("VID_FW1000U", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_FW2KA2H() As String
            Get
                Return ResourceManager.GetString("VID_FW2KA2H", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_FW2KA4H() As String
            Get
                Return ResourceManager.GetString("VID_FW2KA4H", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_FW3K2H() As String
            Get
                Return ResourceManager.GetString("VID_FW3K2H", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_FW3K2H500M() As String
            Get
                Return ResourceManager.GetString("VID_FW3K2H500M", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_FW3K4H() As String
            Get
                Return ResourceManager.GetString("VID_FW3K4H", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_FW3K4H500M() As String
            Get
                Return ResourceManager.GetString("VID_FW3K4H500M", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_GBS1000() As String
            Get
                Return ResourceManager.GetString("VID_GBS1000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_GDS1000() As String
            Get
                Return ResourceManager.GetString("VID_GDS1000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_GDS1000A() As String
            Get
                Return ResourceManager.GetString("VID_GDS1000A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_GDS1000AU() As String
            Get
                Return ResourceManager.GetString("VID_GDS1000AU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_GDS1000U() As String
            Get
                Return ResourceManager.GetString("VID_GDS1000U", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_GDS1072B() As String
            Get
                Return ResourceManager.GetString("VID_GDS1072B", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_GDS200() As String
            Get
                Return ResourceManager.GetString("VID_GDS200", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_GDS2000() As String
            Get
                Return ResourceManager.GetString("VID_GDS2000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_GDS28X2() As String
            Get
                Return ResourceManager.GetString("VID_GDS28X2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_GDS28X4() As String
            Get
                Return ResourceManager.GetString("VID_GDS28X4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_GDS2KA2H() As String
            Get
                Return ResourceManager.GetString("VID_GDS2KA2H", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_GDS2KA4H() As String
            Get
                Return ResourceManager.GetString("VID_GDS2KA4H", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_GDS3K2H() As String
            Get
                Return ResourceManager.GetString("VID_GDS3K2H", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_GDS3K2H500M() As String
            Get
                Return ResourceManager.GetString("VID_GDS3K2H500M", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_GDS3K4H() As String
            Get
                Return ResourceManager.GetString("VID_GDS3K4H", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_GDS3K4H500M() As String
            Get
                Return ResourceManager.GetString("VID_GDS3K4H500M", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_NF3712() As String
            Get
                Return ResourceManager.GetString("VID_NF3712", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_NF3714() As String
            Get
                Return ResourceManager.GetString("VID_NF3714", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_NF3722() As String
            Get
                Return ResourceManager.GetString("VID_NF3722", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_NF3724() As String
            Get
                Return ResourceManager.GetString("VID_NF3724", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_NF3732() As String
            Get
                Return ResourceManager.GetString("VID_NF3732", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VID_NF3734() As String
            Get
                Return ResourceManager.GetString("VID_NF3734", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
