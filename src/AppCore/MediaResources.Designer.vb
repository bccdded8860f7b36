Namespace AppCore

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")>  _
    Friend Class MediaResources

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("My.Resources", GetType(MediaResources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property Image88() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("88", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property AmImage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AM", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property batterydead() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("batterydead", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property car_battery_Full() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("car_battery_Full", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property car_battery_icon_0926001225() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("car_battery_icon_0926001225", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property Explosion_Ultra_Bass() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Explosion Ultra Bass", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property Full() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Full", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property HoverOff() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("HoverOff", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property HoverOn() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("HoverOn", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property input_off() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("input_off", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property input_on() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("input_on", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property input_on_First() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("input_on_First", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property Knight_Rider___Kitt_Scanner_Sound() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Knight Rider - Kitt Scanner Sound", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property kr_turboboost() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("kr_turboboost", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property MrFusion() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("MrFusion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property NImage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("N", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property plutonium() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("plutonium", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property PmImage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PM", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property preload() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("preload", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property regularcar() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("regularcar", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property regularcarnormal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("regularcarnormal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property RFull() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RFull", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property RfullSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RfullSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property Smoke() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Smoke", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TIMEC() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TIMEC", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TIMEC_Mat_Des() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TIMEC_Mat_Des", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TIMETRAV() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TIMETRAV", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelImage0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_0_NT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_0_NT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelClip01() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel_01", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelImage1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelClip11() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel_11", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelImage2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelClip21() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel_21", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelImage3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelClip31() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel_31", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelImage4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelClip41() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel_41", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelImage5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelClip51() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel_51", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelImage6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelClip61() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel_61", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelImage7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelClip71() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel_71", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelImage8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelClip81() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel_81", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelImage9() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_9", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelClip91() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel_91", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_apr() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_apr", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_aug() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_aug", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_dec() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_dec", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_dp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_dp", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_dp_Green() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_dp_Green", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_dp_Yellow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_dp_Yellow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_empty() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_empty", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_Err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_Err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_feb() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_feb", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_input_enter() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel_input_enter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_input_error() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel_input_error", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_input_off() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel_input_off", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_input_on() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel_input_on", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_jan() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_jan", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_jul() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_jul", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_jun() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_jun", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_mar() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_mar", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_may() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_may", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_mute() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel_mute", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_nov() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_nov", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_oct() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_oct", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_puntogiu() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_puntogiu", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_puntosu() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_puntosu", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_reentry() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel_reentry", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_sep() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeTravel_sep", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_sparks() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel_sparks", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_time_travel() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel_time_travel", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel_time_travel_cutscene() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel_time_travel_cutscene", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravel1() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravel1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTravelEXP() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTravelEXP", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property TimeTraveling() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("TimeTraveling", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property twinkle() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("twinkle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property UImage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("U", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Friend Shared ReadOnly Property wekker() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("wekker", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property YamImage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("YAM", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property YpmImage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("YPM", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Class
End Namespace
