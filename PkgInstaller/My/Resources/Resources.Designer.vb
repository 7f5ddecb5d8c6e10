Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  一个强类型的资源类，用于查找本地化的字符串等。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  返回此类使用的静态缓存的 ResourceManager 实例。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PkgInstaller.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  重写当前线程的 CurrentUICulture 属性，方法是对所有
        '''  资源查找(使用此强类型资源类)使用该属性。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property ActiveSync_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveSync_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property ActiveSync_10() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveSync_10", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property ActiveSync_11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveSync_11", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property ActiveSync_12() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveSync_12", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property ActiveSync_13() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveSync_13", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property ActiveSync_14() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveSync_14", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property ActiveSync_15() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveSync_15", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property ActiveSync_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveSync_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property ActiveSync_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveSync_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property ActiveSync_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveSync_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property ActiveSync_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveSync_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property ActiveSync_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveSync_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property ActiveSync_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveSync_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property ActiveSync_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveSync_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property ActiveSync_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveSync_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property ActiveSync_9() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveSync_9", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property button2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property button2_d() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button2_d", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property button2_h() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button2_h", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property deb() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("deb", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找一个类似 [Common]
        '''Common.Button.Back=Back
        '''Common.Button.Cancel=Cancel
        '''Common.Button.Close=Close
        '''Common.Button.Next=Next
        '''Common.Message.SelectContent=Select Content
        '''Common.Message.Tip=Tip
        '''Common.SoftType.pxl=PXL
        '''Common.SoftType.deb=DEB
        '''   [Pkgbuilder]
        '''Pkgbuilder.Text=Pkgbuilder
        '''Pkgbuilder.PleaseWait=Please Wait...
        '''Pkgbuilder.FinishedMessage=Make {0} Successfully, Total spend {1} seconds.
        '''Pkgbuilder.VerifyFileStart=Create Validate Hash File
        '''Pkgbuilder.HashFileOK=Create Hash File OK.
        '''Pkgbuilder.AddHashFileStart=Add Hash Record
        '''Pkgbuilder.AddHashFileEnd=Add Hash Record End.
        '''Pkgbuilder.CopyCdaTooShort=Copy Cda, The File is Too Short.
        '''Pkgbuilder.CopyCdaSuccess=Copy File Successfully, File double MD5 is {0}.
        '''Pkgbuilder. [rest of string was truncated]&quot;; 的本地化字符串。
        '''</summary>
        Friend ReadOnly Property en_US() As String
            Get
                Return ResourceManager.GetString("en_US", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property ipa() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ipa", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property link_usb() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("link_usb", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property LinkIcon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LinkIcon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property Package() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Package", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.Drawing.Bitmap 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property pxl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pxl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.String 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property pxlpickup_install() As String
            Get
                Return ResourceManager.GetString("pxlpickup_install", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  查找 System.String 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property pxlpickup_uninstall() As String
            Get
                Return ResourceManager.GetString("pxlpickup_uninstall", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  查找一个类似 [Common]
        '''Common.Button.Back=返回(&amp;B)
        '''Common.Button.Cancel=取消(&amp;C)
        '''Common.Button.Close=关闭(&amp;C)
        '''Common.Button.Next=下一步(&amp;N)
        '''Common.Message.Tip=提示
        '''Common.SoftType.pxl=PXL
        '''Common.SoftType.deb=DEB
        '''
        '''[Pkgbuilder]
        '''Pkgbuilder.Text=打包软件
        '''Pkgbuilder.PleaseWait=打包中，请等待...
        '''Pkgbuilder.FinishedMessage={0} 打包成功，共耗时 {1} 秒。
        '''Pkgbuilder.VerifyFileStart=创建安装包校验文件 ...
        '''Pkgbuilder.HashFileOK=安装包校验文件创建完成。
        '''Pkgbuilder.AddHashFileStart=安装包校验数据加入完成。
        '''Pkgbuilder.AddHashFileEnd=创建安装包 ...
        '''Pkgbuilder.CopyCdaTooShort=复制 Cda 数据过程出错，文件太短。
        '''Pkgbuilder.CopyCdaSuccess=数据复制成功，文件二 [rest of string was truncated]&quot;; 的本地化字符串。
        '''</summary>
        Friend ReadOnly Property zh_CN() As String
            Get
                Return ResourceManager.GetString("zh_CN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  查找一个类似 [Common]
        '''Common.Button.Back=返回(&amp;B)
        '''Common.Button.Cancel=取消(&amp;C)
        '''Common.Button.Close=關閉(&amp;C)
        '''Common.Button.Next=下一步(&amp;N)
        '''Common.Message.Tip=提示
        '''Common.SoftType.pxl=PXL
        '''Common.SoftType.deb=DEB
        '''
        '''[Pkgbuilder]
        '''Pkgbuilder.Text=打包軟件
        '''Pkgbuilder.PleaseWait=打包中，請等待...
        '''Pkgbuilder.FinishedMessage={0} 打包成功，共耗時 {1} 秒。
        '''Pkgbuilder.VerifyFileStart=創建安裝包校驗文件 ...
        '''Pkgbuilder.HashFileOK=安裝包校驗文件創建完成。
        '''Pkgbuilder.AddHashFileStart=安裝包校驗數據加入完成。
        '''Pkgbuilder.AddHashFileEnd=創建安裝包 ...
        '''Pkgbuilder.CopyCdaTooShort=複製 Cda 數據過程出錯，文件太短。
        '''Pkgbuilder.CopyCdaSuccess=數據複製成功，文件二進制哈希 [rest of string was truncated]&quot;; 的本地化字符串。
        '''</summary>
        Friend ReadOnly Property zh_TW() As String
            Get
                Return ResourceManager.GetString("zh_TW", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
