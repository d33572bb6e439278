''' <summary>
''' Describes a skin's colours as read-only properties, grouped into window, panel, modern accent
''' and text colours. A caller reads a fixed property for each of these named elements.
''' GetExtendedColor takes an element name as a string, so colours that have no property of their
''' own can still be looked up without changing the interface.
''' </summary>
Public Interface ISkinColorTable
    ReadOnly Property WindowBase() As Drawing.Color
    ReadOnly Property WindowBackground() As Drawing.Color
    ReadOnly Property ApplicationWorkspace() As Drawing.Color

    ReadOnly Property Panel() As Drawing.Color
    ReadOnly Property PanelInactive() As Drawing.Color
    ReadOnly Property PanelBorder() As Drawing.Color
    ReadOnly Property PanelLogicalBorder() As Drawing.Color

    ReadOnly Property ModernBackground() As Drawing.Color
    ReadOnly Property ModernForeground() As Drawing.Color

    ReadOnly Property ModernAccentBackground() As Drawing.Color
    ReadOnly Property ModernAccentBackgroundHover() As Drawing.Color
    ReadOnly Property ModernAccentBackgroundPressed() As Drawing.Color
    ReadOnly Property ModernAccentForeground() As Drawing.Color
    ReadOnly Property ModernAccentLink() As Drawing.Color
    ReadOnly Property ModernAccentLinkHover() As Drawing.Color
    ReadOnly Property ModernAccentSubtleHover() As Drawing.Color

    ReadOnly Property DialogControls() As Drawing.Color
    ReadOnly Property MenuText() As Drawing.Color
    ReadOnly Property ControlText() As Drawing.Color

    Function GetExtendedColor(ByVal Element As String) As Drawing.Color

End Interface
