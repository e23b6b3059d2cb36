Option Strict On
Option Explicit On


Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("MyControls.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AnyTextBox() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AnyTextBox", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fade() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fade", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FormBg1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FormBg1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FormBg11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FormBg11", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FormBg111() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FormBg111", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GradientButton() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GradientButton", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property incllabel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("incllabel", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property inVisible() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("inVisible", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property inVisible1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("inVisible1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property inVisible11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("inVisible11", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NumberInput() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NumberInput", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OnOff() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OnOff", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PanelBg() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PanelBg", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PanelBg__2_() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PanelBg__2_", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PanelBgRev() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PanelBgRev", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property precision() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("precision", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RGBInput() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RGBInput", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RGBSlider() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RGBSlider", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Rotation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Rotation", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SaveControlSettings() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SaveControlSettings", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property schemaSel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("schemaSel", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TriInput() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TriInput", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Visible() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Visible", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Visible1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Visible1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
