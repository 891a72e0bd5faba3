Option Strict On
Option Explicit On

'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
 Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
Friend Module ImageResources
    
    ''' <summary>
    ''' Created on first use by GetResourceManager and kept for the life of the process; every
    ''' getter below reads its image through this one instance. Go through GetResourceManager rather
    ''' than this field, which stays Nothing until that first call.
    ''' </summary>
    Private resourceMan As Global.System.Resources.ResourceManager
    
    ''' <summary>
    ''' Nothing until SetResourceCulture is called. While it is Nothing, each lookup uses the
    ''' calling thread's CurrentUICulture at the moment of that call.
    ''' </summary>
    Private resourceCulture As Global.System.Globalization.CultureInfo
    
    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    Friend Function GetResourceManager() As Global.System.Resources.ResourceManager
        ' Creation waits for the first lookup, so nothing is read from the assembly until an image
        ' or the manager is asked for.
        If Object.ReferenceEquals(resourceMan, Nothing) Then
            ' The base name must equal the embedded .resources manifest name, including its root
            ' namespace. The constructor does not check it, so a mismatch first shows up as
            ' MissingManifestResourceException on the first GetObject. Culture-specific images are
            ' searched for in satellite assemblies of the assembly that holds this module, falling
            ' back to the neutral resources inside it.
            Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager(StringTable.wl(2053679623), GetType(ImageResources).Assembly)
            ' The manager is fully built in a local before it is stored, so the shared field only
            ' ever holds Nothing or a finished instance. Two first callers on different threads
            ' may each build one. Both read the same assembly with the same base name, and
            ' whichever is stored last is kept.
            resourceMan = temp
        End If
        ' Every call after the first returns the same instance, so callers may keep the reference
        ' instead of asking again.
        Return resourceMan
    End Function
    
    '''<summary>
    '''  Returns the culture used for resource lookups.
    '''</summary>
    Friend Function GetResourceCulture() As Global.System.Globalization.CultureInfo
        ' Nothing here does not mean the neutral culture. It means each lookup follows whatever
        ' CurrentUICulture the calling thread has at that moment.
        Return resourceCulture
    End Function
    
    '''<summary>
    '''  Overrides the current thread's CurrentUICulture property for all
    '''  resource lookups using this strongly typed resource class.
    '''</summary>
    Friend Sub SetResourceCulture(ByVal value As Global.System.Globalization.CultureInfo)
        ' The field is shared, so the value applies to every later lookup from any thread. Bitmaps
        ' already returned keep the images they were loaded with. Passing Nothing returns lookups
        ' to the calling thread's CurrentUICulture. The thread's own CurrentUICulture is never
        ' changed here.
        resourceCulture = value
    End Sub
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap01() As System.Drawing.Bitmap
        ' The key comes from StringTable.wl rather than a literal. Renaming an image in the
        ' resource file therefore means changing what that table returns for this number, not this
        ' line. GetObject returns Nothing when neither the chosen culture nor its fallbacks hold
        ' an entry under the key, and the getter then returns Nothing instead of throwing.
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053679723), resourceCulture)
        ' Option Strict On forbids the implicit narrowing from Object, so this cast is required.
        ' It passes Nothing through unchanged. An entry stored under this key as anything other
        ' than a Bitmap raises InvalidCastException here rather than in the caller.
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap02() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053679731), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap03() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053679706), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap04() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053679776), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap05() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053679757), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap06() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053679852), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap07() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053679821), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap08() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682464), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap09() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682432), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap10() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682536), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap11() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682550), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap12() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682513), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap13() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682619), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap14() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682560), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap15() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682656), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap16() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682674), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap17() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682637), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap18() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682650), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap19() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682218), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap20() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682213), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap21() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682230), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap22() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682183), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap23() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682199), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap24() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682277), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap25() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682251), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap26() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682266), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap27() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682260), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap28() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682341), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap29() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682352), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap30() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682308), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap31() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682405), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap32() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682416), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap33() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682368), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap34() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682397), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap35() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682989), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap36() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053683004), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap37() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682956), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap38() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682975), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap39() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053683050), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap40() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053683045), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap41() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053683062), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap42() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053683020), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap43() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053683029), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap44() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053683108), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap45() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053683087), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap46() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053683102), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap47() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053677881), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap48() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053683177), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap49() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053683195), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap50() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053683188), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap51() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053683140), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap52() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053683158), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap53() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682720), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap54() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682738), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap55() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682689), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap56() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682706), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap57() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682791), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap58() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682801), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap59() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682752), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap60() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682851), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap61() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682866), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap62() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682817), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap63() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682839), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap64() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682917), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap65() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682891), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap66() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682886), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap67() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053682896), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap68() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053681452), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap69() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053681457), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Function GetBitmap70() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.wl(2053681412), resourceCulture)
        Return CType(obj,System.Drawing.Bitmap)
    End Function
End Module
