' Exposes the images embedded in this assembly's "DigitalPro.ResourceImages" resource set as typed
' Bitmap and Icon properties. Each image property reads through the shared ResourceManager, which
' is created on first use. Each lookup also passes the shared Culture value, so setting Culture
' changes every lookup made after it.
Imports DP
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
 System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Friend Class ResourceImages

    Private Shared resourceMan As System.Resources.ResourceManager

    Private Shared resourceCulture As System.Globalization.CultureInfo

    <System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Friend Sub New()
        MyBase.New()
    End Sub

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Shared ReadOnly Property ResourceManager() As System.Resources.ResourceManager

        Get

            ' The manager is built only on the first read and cached in resourceMan, so later
            ' reads reuse the same instance.
            If Object.ReferenceEquals(resourceMan, Nothing) Then

                ' The base name must match the embedded resource name in this assembly, or every
                ' image lookup fails at GetObject.
                Dim temp As System.Resources.ResourceManager = New System.Resources.ResourceManager("DigitalPro.ResourceImages", GetType(ResourceImages).Assembly)

                resourceMan = temp

            End If
            Return resourceMan

        End Get
    End Property

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Shared Property Culture() As System.Globalization.CultureInfo

        Get
            ' While this is Nothing, the ResourceManager resolves lookups with the thread's
            ' current UI culture.
            Return resourceCulture

        End Get

        Set(ByVal value As System.Globalization.CultureInfo)
            resourceCulture = value

        End Set
    End Property

    Friend Shared ReadOnly Property LoadCard_Bitmap() As System.Drawing.Bitmap

        Get
            ' GetObject returns Nothing for an unknown name, and CType passes that through, so a
            ' missing image yields Nothing instead of an error; a resource of another type throws
            ' InvalidCastException.
            Dim obj As Object = ResourceManager.GetObject("LoadCard_Bitmap", resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)

        End Get
    End Property

    Friend Shared ReadOnly Property Shell_LoadCard_Bitmap() As System.Drawing.Bitmap

        Get
            Dim obj As Object = ResourceManager.GetObject("Shell_LoadCard_Bitmap", resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)

        End Get
    End Property

    Friend Shared ReadOnly Property Shell_LoadCard_Icon() As System.Drawing.Icon

        Get
            Dim obj As Object = ResourceManager.GetObject("Shell_LoadCard_Icon", resourceCulture)
            ' This entry must be stored as an Icon, not a Bitmap, for the cast to succeed.
            Return CType(obj, System.Drawing.Icon)

        End Get
    End Property

    Friend Shared ReadOnly Property ValidateImages_Bitmap() As System.Drawing.Bitmap

        Get
            Dim obj As Object = ResourceManager.GetObject("ValidateImages_Bitmap", resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)

        End Get
    End Property
End Class
