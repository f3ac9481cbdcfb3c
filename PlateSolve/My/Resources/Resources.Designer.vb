Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PlateSolve.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _21X18_Atacama() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("21X18 Atacama", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _22X20_BackArrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("22X20 BackArrow", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _22X20_ForwardArrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("22X20 ForwardArrow", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _23X20_Atacama() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("23X20 Atacama", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _24X22_PlateMatch() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("24X22 PlateMatch", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _25X22_Atacama() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("25X22 Atacama", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _25X22_Atacama1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("25X22 Atacama1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _25X22_Atacama11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("25X22 Atacama11", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _25X22_Atacama2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("25X22 Atacama2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _25X22_Atacama21() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("25X22 Atacama21", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _25X22_Atacama3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("25X22 Atacama3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _25X22_BrightGreen_L() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("25X22 BrightGreen L", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _25X22_Green_L_for_Lucky() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("25X22 Green L for Lucky", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _25X22_L_for_Lucky() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("25X22 L for Lucky", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _25X22_Orientation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("25X22 Orientation", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _25X22_Orientation1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("25X22 Orientation1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _25X22_Orientation2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("25X22 Orientation2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _25X22_PlateMatch() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("25X22 PlateMatch", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _25X22_PlateMatch1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("25X22 PlateMatch1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _25X22_PS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("25X22 PS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _25X22_PS_NoBG_copy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("25X22 PS NoBG copy", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _25X22_PS_Purp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("25X22 PS Purp", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _25X22_PS14() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("25X22 PS14", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property _25X22_Purple_PS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("25X22 Purple PS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
