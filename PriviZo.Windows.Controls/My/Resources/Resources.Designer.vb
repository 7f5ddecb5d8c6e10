Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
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
        Friend WriteOnly Property Culture() As Global.System.Globalization.CultureInfo
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property _OFF() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_OFF", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property _ON() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_ON", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property button() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property button_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_add", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property button_add_d() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_add_d", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property button_d() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_d", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property button_h() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_h", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property button_hide() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_hide", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property button_hide_d() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_hide_d", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property button_option() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_option", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property button_option_d() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_option_d", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property button_remove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_remove", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property button_remove_d() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_remove_d", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property button_show() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_show", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property button_show_d() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_show_d", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property ButtonBackground() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ButtonBackground", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property Clear() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Clear", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property Clear_d() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Clear_d", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property icon_more() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_more", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property Icon_TreeNode() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Icon_TreeNode", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property RadioButton_Selected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RadioButton_Selected", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property Search() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Search", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property Search_h() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Search_h", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property SearchIcon1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SearchIcon1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        ''' 根据 System.Drawing.Bitmap 模块方案搜索类似 (Bitmap) 的本地化资源。
        '''</summary>
        Friend ReadOnly Property SearchIcon2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SearchIcon2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
