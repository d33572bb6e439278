Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Zentavia.NPS.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property ants() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ants", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ants2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ants2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_bottom_center() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_bottom_center", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_bottom_left() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_bottom_left", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_bottom_right() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_bottom_right", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_middle_left() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_middle_left", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_middle_right() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_middle_right", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_top_center() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_top_center", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_top_left() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_top_left", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_top_right() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_top_right", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrowd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrowd", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrowl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrowl", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrowr() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrowr", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrowu() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrowu", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Blank() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Blank", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property blank_gif() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("blank_gif", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CheckTS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CheckTS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Close() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Close", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Critical() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Critical", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property metro_icon_help() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("metro_icon_help", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property metro_icon_new() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("metro_icon_new", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property metro_icon_open() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("metro_icon_open", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property metro_icon_paste() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("metro_icon_paste", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OK", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pyrite_icon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pyrite_icon", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pyrite_icon_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pyrite_icon_32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property redo_translucent() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("redo_translucent", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property rotate_ccw() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rotate_ccw", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property rotate_cw() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rotate_cw", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ShiftColors() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ShiftColors", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property spinner64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("spinner64", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property spinner64dark() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("spinner64dark", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tbAirbrushShapeRoundNoise() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tbAirbrushShapeRoundNoise", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tbAirbrushShapeRoundSmooth() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tbAirbrushShapeRoundSmooth", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tbAirbrushShapeSquareNoise() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tbAirbrushShapeSquareNoise", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tbAirbrushShapeSquareSmooth() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tbAirbrushShapeSquareSmooth", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tbBezier() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tbBezier", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tbBrushShape1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tbBrushShape1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tbBrushShape10() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tbBrushShape10", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tbBrushShape2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tbBrushShape2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tbBrushShape3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tbBrushShape3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tbBrushShape4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tbBrushShape4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tbBrushShape5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tbBrushShape5", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tbBrushShape6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tbBrushShape6", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tbBrushShape7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tbBrushShape7", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tbBrushShape8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tbBrushShape8", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tbBrushShape9() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tbBrushShape9", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tbFill1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tbFill1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tbFill2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tbFill2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tbFill3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tbFill3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property transparency_back() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("transparency_back", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property transparency_back_dark() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("transparency_back_dark", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tsSShapeRound() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tsSShapeRound", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tsSShapeSquare() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tsSShapeSquare", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property undo_beginning() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("undo_beginning", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property undo_end() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("undo_end", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property undo_translucent() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("undo_translucent", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Warning() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Warning", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Random() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Random", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cursor_drag() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("cursor_drag", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property BuildDate() As String
            Get
                Return ResourceManager.GetString("BuildDate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property template_nps_ini() As String
            Get
                Return ResourceManager.GetString("template_nps_ini", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property template_extensions_ini() As String
            Get
                Return ResourceManager.GetString("template_extensions_ini", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property template_extension_settings() As String
            Get
                Return ResourceManager.GetString("template_extension_settings", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property eula_htm() As String
            Get
                Return ResourceManager.GetString("eula_htm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HelpError() As String
            Get
                Return ResourceManager.GetString("HelpError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UpdateError() As String
            Get
                Return ResourceManager.GetString("UpdateError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FeedbackError() As String
            Get
                Return ResourceManager.GetString("FeedbackError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DocRecovery() As String
            Get
                Return ResourceManager.GetString("DocRecovery", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
