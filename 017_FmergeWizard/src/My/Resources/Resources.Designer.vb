Option Strict Off
Option Explicit On

Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("FmergeWizard.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property AideSZ() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AideSZ", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bg1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Export_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Export_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Finmerge_Logo_L() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Finmerge Logo-L", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property fotolia_1033789() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fotolia_1033789", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property fotolia_1261865() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fotolia_1261865", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property fotolia_1549811() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fotolia_1549811", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property fotolia_164036() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fotolia_164036", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property fotolia_1856196() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fotolia_1856196", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property fotolia_288735() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fotolia_288735", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property fotolia_498620() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fotolia_498620", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property fotolia_570682() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fotolia_570682", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property fotolia_745090() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fotolia_745090", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property fotolia_7450901() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fotolia_7450901", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property fotolia_7450902() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fotolia_7450902", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property fotolia_809801() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fotolia_809801", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property fotolia_821885() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fotolia_821885", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property images() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("images", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0396054() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0396054", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0399039() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0399039", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0400042() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0400042", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0400512() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0400512", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0400969() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0400969", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0400970() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0400970", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0400975() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0400975", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0402104() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0402104", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0402285() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0402285", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0402476() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0402476", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0402515() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0402515", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j04025151() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j04025151", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0403394() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0403394", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0403582() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0403582", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0403714() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0403714", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0404954() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0404954", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0407205() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0407205", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0409031() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0409031", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0409223() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0409223", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j04092541() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j04092541", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0409338() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0409338", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j0422497() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j0422497", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property j04224971() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("j04224971", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PreviewRpt() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PreviewRpt", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
