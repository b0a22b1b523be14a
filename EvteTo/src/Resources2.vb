''' <summary>
''' Gives strongly typed access to eleven bitmap resources that are embedded in this assembly. The
''' first call to GetResourceManager creates one ResourceManager from a base name returned by
''' StringTable.egs and the assembly that holds this module, then caches it so later calls reuse it.
''' Each GetBitmap function looks up its own resource name, also through StringTable.egs, with the
''' culture set by SetResourceCulture. While that culture is Nothing, ResourceManager uses the
''' current UI culture, so code that needs a fixed culture must call SetResourceCulture before
''' reading any bitmap. Each function casts the object it finds to Bitmap, so a stored object of any
''' other type raises an InvalidCastException, and a missing entry comes back as Nothing.
''' </summary>
<Global.Microsoft.VisualBasic.HideModuleName(),
 Global.System.CodeDom.Compiler.GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),
 Global.System.Diagnostics.DebuggerNonUserCode()>
Friend Module Resources2
    Private resourceMan As Global.System.Resources.ResourceManager
    Private resourceCulture As Global.System.Globalization.CultureInfo

    Friend Function GetResourceManager() As Global.System.Resources.ResourceManager
        If Object.ReferenceEquals(resourceMan, Nothing) Then
            Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager(StringTable.egs(-1389014466), GetType(Resources2).Assembly)
            resourceMan = temp
        End If
        Return resourceMan
    End Function

    Friend Function GetResourceCulture() As Global.System.Globalization.CultureInfo
        Return resourceCulture
    End Function

    Friend Sub SetResourceCulture(ByVal value As Global.System.Globalization.CultureInfo)
        resourceCulture = value
    End Sub

    Friend Function GetBitmap01() As Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.egs(-1389013546), resourceCulture)
        Return CType(obj, Bitmap)
    End Function

    Friend Function GetBitmap02() As Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.egs(-1389013561), resourceCulture)
        Return CType(obj, Bitmap)
    End Function

    Friend Function GetBitmap03() As Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.egs(-1389013560), resourceCulture)
        Return CType(obj, Bitmap)
    End Function

    Friend Function GetBitmap04() As Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.egs(-1388871964), resourceCulture)
        Return CType(obj, Bitmap)
    End Function

    Friend Function GetBitmap05() As Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.egs(-1389013510), resourceCulture)
        Return CType(obj, Bitmap)
    End Function

    Friend Function GetBitmap06() As Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.egs(-1389013526), resourceCulture)
        Return CType(obj, Bitmap)
    End Function

    Friend Function GetBitmap07() As Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.egs(-1389027223), resourceCulture)
        Return CType(obj, Bitmap)
    End Function

    Friend Function GetBitmap08() As Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.egs(-1388916884), resourceCulture)
        Return CType(obj, Bitmap)
    End Function

    Friend Function GetBitmap09() As Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.egs(-1389013603), resourceCulture)
        Return CType(obj, Bitmap)
    End Function

    Friend Function GetBitmap10() As Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.egs(-1389013617), resourceCulture)
        Return CType(obj, Bitmap)
    End Function

    Friend Function GetBitmap11() As Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.egs(-1389013571), resourceCulture)
        Return CType(obj, Bitmap)
    End Function
End Module
