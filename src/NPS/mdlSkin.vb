' Loads a colour skin from an INI file into a module-wide colour table, then uses it to paint
' Windows Forms controls, tool strips, title bars and HTML templates. LoadSkinSettings reads the
' chosen scheme from settings and falls back to skin files found in the Skins folder when none
' resolves. It then calls LoadSkinFromFile to fill SkinColorTable, stores matching ToolStrip
' renderers in NPSProRender and NPSProRenderBorderless, and installs one in ToolStripManager. The
' NPS colour tables wrap a copy of the table and return stock professional colours where an entry
' is empty or UseDefault is set. Helpers such as SetControlSkinColors, SetDropdownSkin,
' MatchGradientBackground and ReplaceCSSVars read SkinColorTable when they are called, so they
' pick up a new skin only when run again after LoadSkinSettings.
Imports System.Drawing.Drawing2D

Public Module mdlSkin

    ''' <summary>
    ''' Renderer for ordinary tool strips. LoadSkinFromFile replaces it for safe mode, the system
    ''' scheme and the professional scheme, and LoadSkinSettings replaces it for file-based skins
    ''' and installs it as ToolStripManager.Renderer. For a file-based skin it is Nothing between
    ''' the clearing step in LoadSkinFromFile and the rebuild in LoadSkinSettings.
    ''' </summary>
    Public NPSProRender As ToolStripRenderer
    ''' <summary>
    ''' Companion renderer for strips drawn without a border or background. It is built from the
    ''' same table as NPSProRender, but through NPSProfessionalColorTableBorderless,
    ''' NPSSystemRendererBorderless or the acrylic table with its borderless flag set.
    ''' </summary>
    Public NPSProRenderBorderless As ToolStripRenderer
    ''' <summary>
    ''' Set by LoadSkinFromFile from the PanelGradient setting for file-based skins and False
    ''' otherwise. When it is False, the loaded table's PanelBorder is forced to transparent.
    ''' </summary>
    Dim SkinPanelGradients As Boolean
    ''' <summary>
    ''' When True, SetControlSkinColors turns Popup-style buttons into flat buttons using the
    ''' FlatButton colours, unless a caller passes TriState.False. It comes from the skin file's
    ''' Options section and is False in safe mode, with no scheme, or for the special schemes.
    ''' </summary>
    Dim SkinFlatButtons As Boolean
    ''' <summary>
    ''' Chooses between NPSProfessionalRenderer and NPSAcrylicRenderer when LoadSkinSettings builds
    ''' file-based renderers. It is forced to True in safe mode or when no skin file was opened.
    ''' </summary>
    Public LegacyMenus As Boolean

    ''' <summary>
    ''' This class provides modified color tables for various Windows elements. Do not change the theme by changing these elements! This is meant
    ''' for inheritance ONLY!
    ''' </summary>
    Public Class NPSProfessionalColorTable
        Inherits ProfessionalColorTable

        ''' <summary>
        ''' A copy of the table passed to the constructor, because NPSProfessionalColorTableEx is a
        ''' structure. Replacing the module's SkinColorTable later does not change what an existing
        ''' instance returns, and LoadSkinSettings builds new instances after each load.
        ''' </summary>
        Dim SkinColorTable As NPSProfessionalColorTableEx

        ''' <summary>
        ''' Callers pass the freshly loaded module table. The instance is then handed to a renderer,
        ''' which queries these properties while painting.
        ''' </summary>
        Public Sub New(ColorTable As NPSProfessionalColorTableEx)
            SkinColorTable = ColorTable
        End Sub

        ''' <summary>
        ''' Starting color of gradient when menu item is checked and gradients are enabled.
        ''' </summary>
        Public Overrides ReadOnly Property ButtonCheckedGradientBegin As Color
            Get
                ' Every override in this class follows the same rule. It takes the skin's entry,
                ' and falls back to the stock ProfessionalColorTable colour when the module-level
                ' UseDefault flag is set or the entry is Color.Empty. A field never assigned while
                ' loading keeps the structure's default, which is Color.Empty, so a partial table
                ' still paints stock colours for whatever it leaves out.
                Dim col = SkinColorTable.ButtonCheckedGradientBegin
                ' UseDefault is a single module field, not per instance. Setting it in
                ' LoadSkinFromFile for the (professional) scheme therefore switches every existing
                ' instance of this class and its subclass to stock colours at once.
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ButtonCheckedGradientBegin
                Else
                    Return col
                End If
            End Get
        End Property


        ''' <summary>
        ''' Middle of gradient when menu item is checked and gradients are enabled.
        ''' </summary>
        Public Overrides ReadOnly Property ButtonCheckedGradientMiddle As Color
            Get
                Dim col = SkinColorTable.ButtonCheckedGradientMiddle
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ButtonCheckedGradientMiddle
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Ending color of gradient when menu item is checked and gradients are enabled.
        ''' This is the approximate color of the image margin if gradients are disabled.
        ''' </summary>
        Public Overrides ReadOnly Property ButtonCheckedGradientEnd As Color
            Get
                ' Example: with UseDefault False and a non-empty ButtonCheckedGradientEnd read
                ' from the skin file, that colour is returned. A skin that omits the key returns
                ' MyBase.ButtonCheckedGradientEnd.
                Dim col = SkinColorTable.ButtonCheckedGradientEnd
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ButtonCheckedGradientEnd
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Solid color of menu item background when it is checked. Also used as highlight when activating checkboxes with the spacebar
        ''' </summary>
        Public Overrides ReadOnly Property ButtonCheckedHighlight As Color
            Get
                Dim col = SkinColorTable.ButtonCheckedHighlight
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ButtonCheckedHighlight
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Solid color of menu item border when it is checked. Also used as highlight when activating checkboxes with the spacebar
        ''' </summary>
        Public Overrides ReadOnly Property ButtonCheckedHighlightBorder As Color
            Get
                Dim col = SkinColorTable.ButtonCheckedHighlightBorder
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ButtonCheckedHighlightBorder
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Solid color of menu item border when it is pressed.
        ''' </summary>
        Public Overrides ReadOnly Property ButtonPressedBorder As Color
            Get
                Dim col = SkinColorTable.ButtonPressedBorder
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ButtonPressedBorder
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Gradient of menu item background when it is pressed and gradients are enabled.
        ''' </summary>
        Public Overrides ReadOnly Property ButtonPressedGradientBegin As Color
            Get
                Dim col = SkinColorTable.ButtonPressedGradientBegin
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ButtonPressedGradientBegin
                Else
                    Return col
                End If
            End Get
        End Property


        ''' <summary>
        ''' Gradient of menu item background when it is pressed and gradients are enabled.
        ''' </summary>
        Public Overrides ReadOnly Property ButtonPressedGradientMiddle As Color
            Get
                Dim col = SkinColorTable.ButtonPressedGradientMiddle
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ButtonPressedGradientMiddle
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Gradient of menu item background when it is pressed and gradients are enabled.
        ''' </summary>
        Public Overrides ReadOnly Property ButtonPressedGradientEnd As Color
            Get
                Dim col = SkinColorTable.ButtonPressedGradientEnd
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ButtonPressedGradientEnd
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Solid color of menu item background when it is pressed.
        ''' </summary>
        Public Overrides ReadOnly Property ButtonPressedHighlight As Color
            Get
                Dim col = SkinColorTable.ButtonPressedHighlight
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ButtonPressedHighlight
                Else
                    Return col
                End If
            End Get
        End Property


        ''' <summary>
        ''' Solid color of menu item border when it is pressed.
        ''' </summary>
        Public Overrides ReadOnly Property ButtonPressedHighlightBorder As Color
            Get
                Dim col = SkinColorTable.ButtonPressedHighlightBorder
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ButtonPressedHighlightBorder
                Else
                    Return col
                End If
            End Get
        End Property


        ''' <summary>
        ''' Solid color of menu item border when it is selected, but not pressed.
        ''' </summary>
        Public Overrides ReadOnly Property ButtonSelectedBorder As Color
            Get
                Dim col = SkinColorTable.ButtonSelectedBorder
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ButtonSelectedBorder
                Else
                    Return col
                End If
            End Get
        End Property


        ''' <summary>
        ''' Starting solid color of menu item when it is selected, but not pressed.
        ''' </summary>
        Public Overrides ReadOnly Property ButtonSelectedGradientBegin As Color
            Get
                Dim col = SkinColorTable.ButtonSelectedGradientBegin
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ButtonSelectedGradientBegin
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Middle of solid color of menu item when it is selected, but not pressed.
        ''' </summary>
        Public Overrides ReadOnly Property ButtonSelectedGradientMiddle As Color
            Get
                Dim col = SkinColorTable.ButtonSelectedGradientMiddle
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ButtonSelectedGradientMiddle
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Ending solid color of menu item when it is selected, but not pressed.
        ''' </summary>
        Public Overrides ReadOnly Property ButtonSelectedGradientEnd As Color
            Get
                Dim col = SkinColorTable.ButtonSelectedGradientEnd
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ButtonSelectedGradientEnd
                Else
                    Return col
                End If
            End Get
        End Property


        ''' <summary>
        ''' Solid color of menu item background when it is selected, but not pressed.
        ''' </summary>
        Public Overrides ReadOnly Property ButtonSelectedHighlight As Color
            Get
                Dim col = SkinColorTable.ButtonSelectedHighlight
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ButtonSelectedHighlight
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Solid color of menu item border when it is selected, but not pressed.
        ''' </summary>
        Public Overrides ReadOnly Property ButtonSelectedHighlightBorder As Color
            Get
                Dim col = SkinColorTable.ButtonSelectedHighlightBorder
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ButtonSelectedHighlightBorder
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Solid color of the check mark background.
        ''' </summary>
        Public Overrides ReadOnly Property CheckBackground As Color
            Get
                Dim col = SkinColorTable.CheckBackground
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.CheckBackground
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Solid color of the check mark background when the item is pressed.
        ''' </summary>
        Public Overrides ReadOnly Property CheckPressedBackground As Color
            Get
                Dim col = SkinColorTable.CheckPressedBackground
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.CheckPressedBackground
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Solid color of the check mark background when the item is selected.
        ''' </summary>
        Public Overrides ReadOnly Property CheckSelectedBackground As Color
            Get
                Dim col = SkinColorTable.CheckSelectedBackground
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.CheckSelectedBackground
                Else
                    Return col
                End If
            End Get
        End Property


        ''' <summary>
        ''' Solid dark area to use when drawing sizing grip.
        ''' </summary>
        Public Overrides ReadOnly Property GripDark As Color
            Get
                Dim col = SkinColorTable.GripDark
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.GripDark
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Solid light area to use when drawing sizing grip.
        ''' </summary>
        Public Overrides ReadOnly Property GripLight As Color
            Get
                Dim col = SkinColorTable.GripLight
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.GripLight
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Starting color of the gradient used on the image margin - the long slender area on a ToolStripDropDown that images are drawn on.
        ''' Also known as the MenuStrip.ShowCheckMargin area.
        ''' </summary>
        Public Overrides ReadOnly Property ImageMarginGradientBegin As Color
            Get
                ' The three ImageMargin gradient properties are resolved independently, so a skin
                ' that sets only Begin and End gets the stock Middle colour between them.
                Dim col = SkinColorTable.ImageMarginGradientBegin
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ImageMarginGradientBegin
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Middle color of the gradient used on the image margin.
        ''' </summary>
        Public Overrides ReadOnly Property ImageMarginGradientMiddle As Color
            Get
                Dim col = SkinColorTable.ImageMarginGradientMiddle
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ImageMarginGradientMiddle
                Else
                    Return col
                End If
            End Get
        End Property


        ''' <summary>
        ''' Ending color of the gradient used on the image margin.
        ''' </summary>
        Public Overrides ReadOnly Property ImageMarginGradientEnd As Color
            Get
                Dim col = SkinColorTable.ImageMarginGradientEnd
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ImageMarginGradientEnd
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Starting color of the gradient used on the image drop down image margin when an item is checked.
        ''' </summary>
        Public Overrides ReadOnly Property ImageMarginRevealedGradientBegin As Color
            Get
                Dim col = SkinColorTable.ImageMarginRevealedGradientBegin
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ImageMarginRevealedGradientBegin
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Middle of gradient used on the image margin of a ToolStripDropDownMenu when the dropdown menu item is checked.
        ''' </summary>
        Public Overrides ReadOnly Property ImageMarginRevealedGradientMiddle As Color
            Get
                Dim col = SkinColorTable.ImageMarginRevealedGradientMiddle
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ImageMarginRevealedGradientMiddle
                Else
                    Return col
                End If
            End Get
        End Property


        ''' <summary>
        ''' Ending color of gradient used on the image margin of a ToolStripDropDownMenu when the dropdown menu item is checked.
        ''' </summary>
        Public Overrides ReadOnly Property ImageMarginRevealedGradientEnd As Color
            Get
                Dim col = SkinColorTable.ImageMarginRevealedGradientEnd
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ImageMarginRevealedGradientEnd
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Solid color of the border of the drop down menu.
        ''' </summary>
        Public Overrides ReadOnly Property MenuBorder As Color
            Get
                Dim col = SkinColorTable.MenuBorder
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.MenuBorder
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Solid color of the border of a selected menu item.
        ''' </summary>
        Public Overrides ReadOnly Property MenuItemBorder As Color
            Get
                Dim col = SkinColorTable.MenuItemBorder
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.MenuItemBorder
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Starting color of the gradient when the menu item is pressed and gradients are enabled.
        ''' </summary>
        Public Overrides ReadOnly Property MenuItemPressedGradientBegin As Color
            Get
                Dim col = SkinColorTable.MenuItemPressedGradientBegin
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.MenuItemPressedGradientBegin
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Ending color of the gradient when the menu item is pressed and gradients are enabled.
        ''' </summary>
        Public Overrides ReadOnly Property MenuItemPressedGradientEnd As Color
            Get
                Dim col = SkinColorTable.MenuItemPressedGradientEnd
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.MenuItemPressedGradientEnd
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Middle color of the gradient when the menu item is pressed and gradients are enabled.
        ''' </summary>
        Public Overrides ReadOnly Property MenuItemPressedGradientMiddle As Color
            Get
                Dim col = SkinColorTable.MenuItemPressedGradientMiddle
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.MenuItemPressedGradientMiddle
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Solid color to use when menu item is selected, but not pressed and gradient begin color is empty or gradients are disabled.
        ''' </summary>
        Public Overrides ReadOnly Property MenuItemSelected As Color
            Get
                ' MenuItemSelected is resolved independently of the MenuItemSelectedGradient pair
                ' below. A skin may set any of them, and each missing one falls back on its own.
                Dim col = SkinColorTable.MenuItemSelected
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.MenuItemSelected
                Else
                    Return col
                End If
            End Get
        End Property


        ''' <summary>
        ''' Starting color of gradient when menu item is selected, but not pressed.
        ''' </summary>
        Public Overrides ReadOnly Property MenuItemSelectedGradientBegin As Color
            Get
                Dim col = SkinColorTable.MenuItemSelectedGradientBegin
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.MenuItemSelectedGradientBegin
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Ending color of gradient when menu item is selected, but not pressed.
        ''' </summary>
        Public Overrides ReadOnly Property MenuItemSelectedGradientEnd As Color
            Get
                Dim col = SkinColorTable.MenuItemSelectedGradientEnd
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.MenuItemSelectedGradientEnd
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Starting color of gradient used in the MenuStrip background.
        ''' </summary>
        Public Overrides ReadOnly Property MenuStripGradientBegin As Color
            Get
                Dim col = SkinColorTable.MenuStripGradientBegin
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.MenuStripGradientBegin
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Ending color of gradient used in the MenuStrip background.
        ''' </summary>
        Public Overrides ReadOnly Property MenuStripGradientEnd As Color
            Get
                Dim col = SkinColorTable.MenuStripGradientEnd
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.MenuStripGradientEnd
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Starting color of the gradient used in the overflow button.
        ''' </summary>
        Public Overrides ReadOnly Property OverflowButtonGradientBegin As Color
            Get
                ' NPSProfessionalColorTableBorderless replaces this and the other two
                ' OverflowButton gradient properties with Color.Transparent. The skin's values
                ' here therefore reach only renderers built on the bordered table.
                Dim col = SkinColorTable.OverflowButtonGradientBegin
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.OverflowButtonGradientBegin
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Middle color of the gradient used in the overflow button.
        ''' </summary>
        Public Overrides ReadOnly Property OverflowButtonGradientMiddle As Color
            Get
                Dim col = SkinColorTable.OverflowButtonGradientMiddle
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.OverflowButtonGradientMiddle
                Else
                    Return col
                End If
            End Get
        End Property


        ''' <summary>
        ''' Ending color of the gradient used in the overflow button.
        ''' </summary>
        Public Overrides ReadOnly Property OverflowButtonGradientEnd As Color
            Get
                Dim col = SkinColorTable.OverflowButtonGradientEnd
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.OverflowButtonGradientEnd
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Starting color of gradient when the ToolStripContainer.TopToolStripPanel  BottomToolStripPanel, LeftToolStripPanel, and RightToolStripPanel
        ''' areas are painted with gradients enabled.
        ''' </summary>
        Public Overrides ReadOnly Property RaftingContainerGradientBegin As Color
            Get
                Dim col = SkinColorTable.RaftingContainerGradientBegin
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.RaftingContainerGradientBegin
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Ending color of gradient when the ToolStripContainer.TopToolStripPanel  BottomToolStripPanel, LeftToolStripPanel, and RightToolStripPanel
        ''' areas are painted with gradients enabled.
        ''' </summary>
        Public Overrides ReadOnly Property RaftingContainerGradientEnd As Color
            Get
                Dim col = SkinColorTable.RaftingContainerGradientEnd
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.RaftingContainerGradientEnd
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Solid dark area to use when drawing separators.
        ''' </summary>
        Public Overrides ReadOnly Property SeparatorDark As Color
            Get
                Dim col = SkinColorTable.SeparatorDark
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.SeparatorDark
                Else
                    Return col
                End If
            End Get
        End Property


        ''' <summary>
        ''' Solid light area to use when drawing separators.
        ''' </summary>
        Public Overrides ReadOnly Property SeparatorLight As Color
            Get
                Dim col = SkinColorTable.SeparatorLight
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.SeparatorLight
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Starting color of the gradient used on the StatusStrip.
        ''' </summary>
        Public Overrides ReadOnly Property StatusStripGradientBegin As Color
            Get
                Dim col = SkinColorTable.StatusStripGradientBegin
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.StatusStripGradientBegin
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Ending color of the gradient used on the StatusStrip.
        ''' </summary>
        Public Overrides ReadOnly Property StatusStripGradientEnd As Color
            Get
                Dim col = SkinColorTable.StatusStripGradientEnd
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.StatusStripGradientEnd
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Solid color of of the bottom border of the ToolStrip. Also, the separator color in the ToolStrip, MenuStrip, and StatusStrip.
        ''' </summary>
        Public Overrides ReadOnly Property ToolStripBorder As Color
            Get
                ' The borderless subclass also overrides this to Color.Transparent, whatever the
                ' skin sets.
                Dim col = SkinColorTable.ToolStripBorder
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ToolStripBorder
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Starting color of gradient used in the ToolStripContentPanel.
        ''' </summary>
        Public Overrides ReadOnly Property ToolStripContentPanelGradientBegin As Color
            Get
                Dim col = SkinColorTable.ToolStripContentPanelGradientBegin
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ToolStripContentPanelGradientBegin
                Else
                    Return col
                End If
            End Get
        End Property


        ''' <summary>
        ''' Ending color of gradient used in the ToolStripContentPanel.
        ''' </summary>
        Public Overrides ReadOnly Property ToolStripContentPanelGradientEnd As Color
            Get
                Dim col = SkinColorTable.ToolStripContentPanelGradientEnd
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ToolStripContentPanelGradientEnd
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Solid color to use for the background of the ToolStripDropDown.
        ''' </summary>
        Public Overrides ReadOnly Property ToolStripDropDownBackground As Color
            Get
                Dim col = SkinColorTable.ToolStripDropDownBackground
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ToolStripDropDownBackground
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Starting color of gradient used in the ToolStrip background.
        ''' </summary>
        Public Overrides ReadOnly Property ToolStripGradientBegin As Color
            Get
                ' The three ToolStripGradient properties are likewise transparent in the
                ' borderless subclass, so the skin's values apply only to strips using the
                ' bordered table.
                Dim col = SkinColorTable.ToolStripGradientBegin
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ToolStripGradientBegin
                Else
                    Return col
                End If
            End Get
        End Property


        ''' <summary>
        ''' Middle color of gradient used in the ToolStrip background.
        ''' </summary>
        Public Overrides ReadOnly Property ToolStripGradientMiddle As Color
            Get
                Dim col = SkinColorTable.ToolStripGradientMiddle
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ToolStripGradientMiddle
                Else
                    Return col
                End If
            End Get
        End Property


        ''' <summary>
        ''' Ending color of gradient used in the ToolStrip background.
        ''' </summary>
        Public Overrides ReadOnly Property ToolStripGradientEnd As Color
            Get
                Dim col = SkinColorTable.ToolStripGradientEnd
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ToolStripGradientEnd
                Else
                    Return col
                End If
            End Get
        End Property

        ''' <summary>
        ''' Starting color of gradient used in the ToolStripPanel.
        ''' </summary>
        Public Overrides ReadOnly Property ToolStripPanelGradientBegin As Color
            Get
                Dim col = SkinColorTable.ToolStripPanelGradientBegin
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ToolStripPanelGradientBegin
                Else
                    Return col
                End If
            End Get
        End Property


        ''' <summary>
        ''' Ending color of gradient used in the ToolStripPanel.
        ''' </summary>
        Public Overrides ReadOnly Property ToolStripPanelGradientEnd As Color
            Get
                Dim col = SkinColorTable.ToolStripPanelGradientEnd
                If UseDefault Or col.IsEmpty Then
                    Return MyBase.ToolStripPanelGradientEnd
                Else
                    Return col
                End If
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Wraps the same skin table as its base, but reports Color.Transparent for the ToolStrip
    ''' border, ToolStrip background gradient and overflow button gradient, whatever the skin or
    ''' UseDefault says. Every other colour still comes from the base class rules.
    ''' </summary>
    Public Class NPSProfessionalColorTableBorderless
        Inherits NPSProfessionalColorTable

        ''' <summary>
        ''' Only forwards the table; the transparent overrides below need no state of their own.
        ''' </summary>
        Public Sub New(ColorTable As NPSProfessionalColorTableEx)
            MyBase.New(ColorTable)
        End Sub

        Public Overrides ReadOnly Property ToolStripBorder As Color
            Get
                Return Color.Transparent
            End Get
        End Property

        Public Overrides ReadOnly Property OverflowButtonGradientBegin As Color
            Get
                Return Color.Transparent
            End Get
        End Property

        Public Overrides ReadOnly Property OverflowButtonGradientMiddle As Color
            Get
                Return Color.Transparent
            End Get
        End Property

        Public Overrides ReadOnly Property OverflowButtonGradientEnd As Color
            Get
                Return Color.Transparent
            End Get
        End Property

        Public Overrides ReadOnly Property ToolStripGradientBegin As Color
            Get
                Return Color.Transparent
            End Get
        End Property

        Public Overrides ReadOnly Property ToolStripGradientMiddle As Color
            Get
                Return Color.Transparent
            End Get
        End Property

        Public Overrides ReadOnly Property ToolStripGradientEnd As Color
            Get
                Return Color.Transparent
            End Get
        End Property

    End Class
    ''' <summary>
    ''' Professional renderer that adjusts arrows and check marks when IsDarkTheme reports a dark
    ''' skin, and otherwise defers to ToolStripProfessionalRenderer. LoadSkinSettings uses it when
    ''' LegacyMenus is on.
    ''' </summary>
    Public Class NPSProfessionalRenderer
        Inherits ToolStripProfessionalRenderer

        ''' <summary>
        ''' Without a table, the base renderer uses the stock professional colours.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub


        Public Sub New(professionalColorTable As ProfessionalColorTable)
            MyBase.New(professionalColorTable)
        End Sub

        ''' <summary>
        ''' IsDarkTheme is evaluated on each arrow paint, so it follows the module table at paint
        ''' time rather than the table this renderer was built with. Setting e.ArrowColor before
        ''' calling the base makes the base draw the arrow white for enabled items and gray for
        ''' disabled ones.
        ''' </summary>
        Protected Overrides Sub OnRenderArrow(e As ToolStripArrowRenderEventArgs)
            If IsDarkTheme() Then
                If e.Item.Enabled Then
                    e.ArrowColor = Color.White
                Else
                    e.ArrowColor = Color.Gray
                End If
            End If
            MyBase.OnRenderArrow(e)
        End Sub

        ''' <summary>
        ''' In a dark skin the check mark is drawn here and the base is not called, so the base's
        ''' check background is skipped. The glyph rectangle is the image rectangle moved 2 pixels
        ''' right and 1 up: an image rectangle at (4, 3) sized 16x16 becomes (6, 2) sized 16x16. The
        ''' glyph is white when enabled and gray when disabled, on a transparent background.
        ''' </summary>
        Protected Overrides Sub OnRenderItemCheck(e As ToolStripItemImageRenderEventArgs)
            If IsDarkTheme() Then
                Dim col As Color
                If e.Item.Enabled Then
                    col = Color.White
                Else
                    col = Color.Gray
                End If
                ControlPaint.DrawMenuGlyph(e.Graphics, New Rectangle(New Point(e.ImageRectangle.X + 2, e.ImageRectangle.Y - 1), e.ImageRectangle.Size),
                                           MenuGlyph.Checkmark, col, Color.Transparent)
            Else
                MyBase.OnRenderItemCheck(e)
            End If
        End Sub

        Protected Overrides Sub OnRenderSeparator(e As ToolStripSeparatorRenderEventArgs)
            If IsDarkTheme() Then
                MyBase.OnRenderSeparator(e)
            Else
                MyBase.OnRenderSeparator(e)
            End If
        End Sub

        Protected Overrides Sub OnRenderMenuItemBackground(e As ToolStripItemRenderEventArgs)
            MyBase.OnRenderMenuItemBackground(e)
        End Sub
    End Class

    ''' <summary>
    ''' System-style renderer that paints everything as ToolStripSystemRenderer does except the
    ''' strip border.
    ''' </summary>
    Public Class NPSSystemRendererBorderless
        Inherits ToolStripSystemRenderer

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Leaving the body empty, without calling MyBase, is what keeps the border from being
        ''' drawn.
        ''' </summary>
        Protected Overrides Sub OnRenderToolStripBorder(e As ToolStripRenderEventArgs)
        End Sub
    End Class

    ''' <summary>
    ''' Holds every colour a skin defines: the ProfessionalColorTable entries plus window, panel,
    ''' text, flat-button and Modern accent colours used by the helpers in this module. As a
    ''' structure it is copied on assignment and when passed ByVal, and a new instance has every
    ''' field equal to Color.Empty.
    ''' </summary>
    Public Structure NPSProfessionalColorTableEx
        ''' <summary>
        ''' Background for whole forms, applied by ApplyControlSkin.
        ''' </summary>
        Dim WindowBase As Color
        Dim WindowBackground As Color
        ''' <summary>
        ''' When the skin omits it, LoadSkinFromFile uses a blend of WindowBase and WindowBackground
        ''' at weight 128.
        ''' </summary>
        Dim ApplicationWorkspace As Color
        ''' <summary>
        ''' Begin, Middle and End feed MatchGradientBackground. It blends Middle with Begin for
        ''' controls centred above the panel's midpoint, and End with Middle for those at or below
        ''' it. DrawPanelGradient fills with Middle alone.
        ''' </summary>
        Dim PanelGradientBegin As Color
        Dim PanelGradientMiddle As Color
        Dim PanelGradientEnd As Color
        ''' <summary>
        ''' DrawPanelGradient uses this for panels on a form that is not active, and only when the
        ''' EnableInactiveEffects setting is on and this entry is not Color.Empty.
        ''' </summary>
        Dim PanelGradientInactive As Color
        Dim PanelBorder As Color
        Dim PanelLogicalBorder As Color
        ''' <summary>
        ''' IsDarkTheme decides light or dark from this colour's luminance, or asks SkinUtils when
        ''' it is Color.Empty.
        ''' </summary>
        Dim ModernBackground As Color
        Dim ModernForeground As Color
        ''' <summary>
        ''' SetFlatAppearance uses this as both the fill and the border of a button.
        ''' </summary>
        Dim ModernAccentBackground As Color
        Dim ModernAccentBackgroundHover As Color
        Dim ModernAccentBackgroundPressed As Color
        Dim ModernAccentForeground As Color
        Dim ModernAccentLink As Color
        Dim ModernAccentLinkHover As Color
        Dim ModernAccentSubtleHover As Color
        Dim DialogControls As Color
        Dim MenuText As Color
        Dim ControlText As Color
        ''' <summary>
        ''' SetControlSkinColors applies the five FlatButton colours when flat buttons are enabled.
        ''' </summary>
        Dim FlatButtonText As Color
        Dim FlatButtonBorder As Color
        Dim FlatButtonBackground As Color
        Dim FlatButtonSelected As Color
        Dim FlatButtonPressed As Color
        Dim ButtonCheckedGradientBegin As Color
        Dim ButtonCheckedGradientEnd As Color
        Dim ButtonCheckedGradientMiddle As Color
        Dim ButtonCheckedHighlight As Color
        Dim ButtonCheckedHighlightBorder As Color
        Dim ButtonPressedBorder As Color
        Dim ButtonPressedGradientBegin As Color
        Dim ButtonPressedGradientEnd As Color
        Dim ButtonPressedGradientMiddle As Color
        Dim ButtonPressedHighlight As Color
        Dim ButtonPressedHighlightBorder As Color
        Dim ButtonSelectedBorder As Color
        Dim ButtonSelectedGradientBegin As Color
        Dim ButtonSelectedGradientEnd As Color
        Dim ButtonSelectedGradientMiddle As Color
        Dim ButtonSelectedHighlight As Color
        Dim ButtonSelectedHighlightBorder As Color
        Dim CheckBackground As Color
        Dim CheckPressedBackground As Color
        Dim CheckSelectedBackground As Color
        Dim GripDark As Color
        Dim GripLight As Color
        Dim ImageMarginGradientBegin As Color
        Dim ImageMarginGradientEnd As Color
        Dim ImageMarginGradientMiddle As Color
        Dim ImageMarginRevealedGradientBegin As Color
        Dim ImageMarginRevealedGradientEnd As Color
        Dim ImageMarginRevealedGradientMiddle As Color
        Dim MenuBorder As Color
        Dim MenuItemBorder As Color
        Dim MenuItemPressedGradientBegin As Color
        Dim MenuItemPressedGradientEnd As Color
        Dim MenuItemPressedGradientMiddle As Color
        Dim MenuItemSelected As Color
        Dim MenuItemSelectedGradientBegin As Color
        Dim MenuItemSelectedGradientEnd As Color
        Dim MenuStripGradientBegin As Color
        Dim MenuStripGradientEnd As Color
        Dim OverflowButtonGradientBegin As Color
        Dim OverflowButtonGradientEnd As Color
        Dim OverflowButtonGradientMiddle As Color
        Dim RaftingContainerGradientBegin As Color
        Dim RaftingContainerGradientEnd As Color
        Dim SeparatorDark As Color
        Dim SeparatorLight As Color
        Dim StatusStripGradientBegin As Color
        Dim StatusStripGradientEnd As Color
        ''' <summary>
        ''' Defaults to MenuText when the skin file leaves it out.
        ''' </summary>
        Dim StatusStripText As Color
        Dim ToolStripBorder As Color
        Dim ToolStripContentPanelGradientBegin As Color
        Dim ToolStripContentPanelGradientEnd As Color
        Dim ToolStripDropDownBackground As Color
        Dim ToolStripGradientBegin As Color
        Dim ToolStripGradientEnd As Color
        Dim ToolStripGradientMiddle As Color
        Dim ToolStripPanelGradientBegin As Color
        Dim ToolStripPanelGradientEnd As Color
    End Structure

    ''' <summary>
    ''' Stored under Interface.SchemeMode. Auto is the first member with value 0, which is also what
    ''' Nothing converts to. SaveResolvedColorScheme relies on that to treat Auto as "read the
    ''' stored mode".
    ''' </summary>
    Public Enum NPSDarkMode
        Auto
        Light
        Dark
    End Enum

    ''' <summary>
    ''' Read from Interface.TitleBarMode, with MatchNPSTheme as the fallback. Only MatchNPSTheme
    ''' ties the title bar to the skin's darkness; the other modes select a DWM backdrop with a
    ''' light title bar.
    ''' </summary>
    Public Enum NPSTitleBarMode
        [Default]
        MatchNPSTheme
        MatchAccentColor
        AcrylicMaterial
        MicaMaterial
        TabbedMaterial
    End Enum


    ''' <summary>
    ''' The active skin, which LoadSkinSettings replaces as a whole. Renderers and colour tables
    ''' built from it hold their own copies, while the helpers in this module read it at call time.
    ''' </summary>
    Public SkinColorTable As NPSProfessionalColorTableEx
    ''' <summary>
    ''' LoadSkinFromFile sets this True for the (professional) scheme and False for file-based
    ''' schemes. It is left as it was for safe mode and (system). Every NPSProfessionalColorTable
    ''' getter checks it.
    ''' </summary>
    Private UseDefault As Boolean = False
    ''' <summary>
    ''' Holds the ControlText of the skin before the latest load, so ControlColorCanChange also
    ''' treats controls still showing the old skin's text colour as recolourable. It starts at
    ''' SystemColors.ControlText.
    ''' </summary>
    Public PreviousControlTextColor As Color = SystemColors.ControlText

    ''' <summary>
    ''' Example: a skin whose ModernBackground has luminance 60 or lower counts as dark, and one at
    ''' 61 counts as light. A table that never set ModernBackground defers to
    ''' SkinUtils.IsAppDarkTheme. SetBasicSkinColors sets it to white, so safe mode and the special
    ''' schemes also decide by luminance.
    ''' </summary>
    Public Function IsDarkTheme() As Boolean
        If SkinColorTable.ModernBackground = Color.Empty Then Return SkinUtils.IsAppDarkTheme()
        If mdlColor.GetLuminance(SkinColorTable.ModernBackground) <= 60 Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Alias for the uxtheme SetWindowTheme entry point, declared without Unicode. Both strings are
    ''' optional and default to a single space.
    ''' </summary>
    Public Declare Function DeactivateWindowThemeEx Lib "uxtheme" Alias "SetWindowTheme" (hwnd As Long,
                                                                                           Optional ByRef pszSubAppName As String = " ", Optional ByRef pszSubIdList As String = " ") As Integer

    ''' <summary>
    ''' Unicode declaration of the same entry point. A Nothing string argument is passed as a null
    ''' pointer.
    ''' </summary>
    Public Declare Unicode Function SetWindowTheme Lib "uxtheme" (ByVal hWnd As IntPtr, ByVal textSubAppName As String, ByVal textSubIdList As String) As Integer

    ''' <summary>
    ''' Gives the control the "explorer" sub-application theme through SetWindowTheme. Any exception
    ''' from the call is caught and dropped, and the returned result is not checked, so a failure is
    ''' silent.
    ''' </summary>
    Public Sub ApplyExplorerTheme(ControlHandle As IntPtr)
        Try
            SetWindowTheme(ControlHandle, "explorer", Nothing)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Does nothing before Windows 11. Each mode sets a DWM backdrop and the dark-title-bar flag.
    ''' Only MatchNPSTheme can turn the dark title bar on, and only when IsDarkTheme is True; that
    ''' mode also switches the backdrop off. Calling it again after a skin change makes the title
    ''' bar follow the new IsDarkTheme result.
    ''' </summary>
    Public Sub SetTitleBarFromSettings(frm As Form)
        If IsWin11OrNewer() = False Then Exit Sub
        ' ReadSetting returns the stored mode, or MatchNPSTheme when none is stored. A stored
        ' value that matches no case leaves the window untouched.
        Select Case mdlSettings.NPSSettings.ReadSetting("Interface.TitleBarMode", NPSTitleBarMode.MatchNPSTheme)
            Case NPSTitleBarMode.MatchNPSTheme
                DWM.SetWindowBackdropType(frm, DWM.DwmSystemBackdropType.None)
                DWM.SetWindowDarkTitlebar(frm, IsDarkTheme())
            Case NPSTitleBarMode.MatchAccentColor
                DWM.SetWindowBackdropType(frm, DWM.DwmSystemBackdropType.Auto)
                DWM.SetWindowDarkTitlebar(frm, False)
            Case NPSTitleBarMode.AcrylicMaterial
                DWM.SetWindowBackdropType(frm, DWM.DwmSystemBackdropType.Acrylic)
                DWM.SetWindowDarkTitlebar(frm, False)
            Case NPSTitleBarMode.MicaMaterial
                DWM.SetWindowBackdropType(frm, DWM.DwmSystemBackdropType.Mica)
                DWM.SetWindowDarkTitlebar(frm, False)
            Case NPSTitleBarMode.TabbedMaterial
                DWM.SetWindowBackdropType(frm, DWM.DwmSystemBackdropType.Tabbed)
                DWM.SetWindowDarkTitlebar(frm, False)
            Case NPSTitleBarMode.Default
                DWM.SetWindowBackdropType(frm, DWM.DwmSystemBackdropType.Auto)
                DWM.SetWindowDarkTitlebar(frm, False)
        End Select
    End Sub
    ''' <summary>
    ''' Reports a title bar colour for the current settings and active state. Before Windows 11,
    ''' only MatchAccentColor gives a colour other than white, and only for the active state.
    ''' </summary>
    Public Function GetSystemMatchTitleBarColor(Optional Inactive As Boolean = False) As Color
        If IsWin11OrNewer() = False Then
            Select Case NPSSettings.ReadSetting("Interface.TitleBarMode", NPSTitleBarMode.MatchNPSTheme)
                Case NPSTitleBarMode.MatchAccentColor
                    If Inactive = False Then
                        Return ResolveColor("aerobase")
                    Else
                        Return Color.White
                    End If
                Case Else
                    Return Color.White
            End Select
        End If
        ' From Windows 11, MatchNPSTheme gives Color.Black when active and the resolved "#2B2B2B"
        ' when inactive in a dark skin, and white in a light one. MatchAccentColor resolves
        ' "aerobase" when active. Every other mode, Default and the backdrop materials included,
        ' returns the fixed resolved strings below.
        Select Case NPSSettings.ReadSetting("Interface.TitleBarMode", NPSTitleBarMode.MatchNPSTheme)
            Case NPSTitleBarMode.MatchNPSTheme
                If IsDarkTheme() Then
                    If Inactive = False Then
                        Return Color.Black
                    Else
                        Return ResolveColor("#2B2B2B")
                    End If
                Else
                    Return Color.White
                End If
            Case NPSTitleBarMode.MatchAccentColor
                If Inactive = False Then
                    Return ResolveColor("aerobase")
                Else
                    Return ResolveColor("#F3F3F3")
                End If
            Case Else
                If Inactive = False Then
                    Return ResolveColor("#EFF4F9")
                Else
                    Return ResolveColor("#F3F3F3")
                End If
        End Select
        Return Color.White
    End Function

    ''' <summary>
    ''' Colours a control so it blends with a panel gradient behind it. pst is the control's
    ''' vertical centre divided by half the panel height, so 0 is the top edge, 1 the midpoint and 2
    ''' the bottom. Example: in a panel 200 high, a control with Top 30 and Height 40 has its centre
    ''' at 50, pst is 50 / 100 = 0.5, and the second branch blends Middle with Begin at weight
    ''' 127.5. A centre at 150 gives pst 1.5 and blends End with Middle at the same weight.
    ''' </summary>
    Public Sub MatchGradientBackground(ByRef ctl As Control, Optional CustomOffset As Integer = Integer.MinValue, Optional CustomHeight As Integer = Integer.MinValue)
        ' Only a direct Panel parent is handled; any other parent leaves BackColor unchanged.
        If TypeOf ctl.Parent Is Panel Then
            Dim pnl As Panel = ctl.Parent
            Dim pst As Double
            ' Integer.MinValue marks an argument as not supplied. CustomOffset then falls back to
            ' ctl.Top and CustomHeight to the panel's client height, so a caller can place the
            ' colour as if the control sat elsewhere or the panel were taller. Both IIf branches
            ' are evaluated, and the / operator yields a Double, so a half-pixel centre keeps its
            ' fraction.
            pst = ((IIf(CustomOffset <> Integer.MinValue, CustomOffset, ctl.Top) + (ctl.Height / 2)) / (IIf(CustomHeight <> Integer.MinValue, CustomHeight, pnl.ClientRectangle.Height) / 2))
            ' At pst = 1 the first branch runs with weight 0. Each weight is 255 times the
            ' distance from the nearer anchor, passed to ToBounds with limits 0 and 255 before
            ' blending, which matters for controls that extend past the panel's edges.
            If pst >= 1 Then
                ctl.BackColor = BlendColors(SkinColorTable.PanelGradientEnd, SkinColorTable.PanelGradientMiddle, ToBounds(255 * (pst - 1), 0, 255))
            Else
                ctl.BackColor = BlendColors(SkinColorTable.PanelGradientMiddle, SkinColorTable.PanelGradientBegin, ToBounds(255 * pst, 0, 255))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies an appropriate skin for Buttons when the NPS Flat Buttons setting is enabled.
    ''' </summary>
    ''' <param name="cmd"></param>
    Public Sub SetFlatAppearance(cmd As Button)
        ' Unlike SetControlSkinColors, this uses the Modern accent colours and gives the border
        ' the fill colour. It does not check the flat-button setting itself, so callers decide
        ' when to apply it.
        cmd.BackColor = SkinColorTable.ModernAccentBackground
        cmd.ForeColor = SkinColorTable.ModernAccentForeground
        cmd.FlatAppearance.BorderColor = SkinColorTable.ModernAccentBackground
        cmd.FlatStyle = FlatStyle.Flat
    End Sub

    ''' <summary>
    ''' Sets the form's own background to WindowBase, then recolours every child control through
    ''' SetControlSkinColors with the module's current table.
    ''' </summary>
    Public Sub ApplyControlSkin(ByRef frm As Form)
        frm.BackColor = SkinColorTable.WindowBase
        SetControlSkinColors(frm)
    End Sub

    ''' <summary>
    ''' Sets skin colors for controls recursively (buttons, controls (in general), and MenuStrip
    ''' </summary>
    ''' <param name="container"></param>
    ''' <param name="force"></param>
    Public Sub SetControlSkinColors(ByRef container As Control, Optional force As Boolean = False) ' extra color cleanups
        ' Passes the module table explicitly; the overload below takes any table, so the same walk
        ' can run with a table that is not the active one.
        SetControlSkinColors(container, SkinColorTable, force)
    End Sub

    ''' <summary>
    ''' Walks the container's controls depth-first. Buttons follow the flat-button rules. Every
    ''' other control only has its ForeColor replaced with ControlText, and only when
    ''' ControlColorCanChange accepts the current colour, which leaves deliberately coloured labels
    ''' alone. FlatButtons overrides SkinFlatButtons: True forces flat styling, False forces the
    ''' standard style, and UseDefault follows the skin. Inside this method, the SkinColorTable
    ''' parameter hides the module field of the same name.
    ''' </summary>
    Public Sub SetControlSkinColors(ByRef container As Control, SkinColorTable As NPSProfessionalColorTableEx, Optional force As Boolean = False, Optional FlatButtons As TriState = TriState.UseDefault)
        force = False
        For Each ctl As Control In container.Controls
            If TypeOf ctl Is Button Then
                ' Example: with SkinFlatButtons True and FlatButtons UseDefault the condition
                ' holds. With SkinFlatButtons False it holds only for TriState.True.
                If (SkinFlatButtons And FlatButtons <> TriState.False) Or FlatButtons = TriState.True Then
                    ' Only buttons currently in Popup style are converted. The other branch puts
                    ' every button into Popup style, so a button set to standard by one pass
                    ' becomes eligible again when a later pass has flat buttons on. Buttons the
                    ' form set to another style stay as they are during a flat pass.
                    If DirectCast(ctl, Button).FlatStyle = FlatStyle.Popup Or force Then
                        DirectCast(ctl, Button).FlatStyle = FlatStyle.Flat
                        DirectCast(ctl, Button).BackColor = SkinColorTable.FlatButtonBackground
                        DirectCast(ctl, Button).ForeColor = SkinColorTable.FlatButtonText
                        DirectCast(ctl, Button).FlatAppearance.BorderColor = SkinColorTable.FlatButtonBorder
                        DirectCast(ctl, Button).FlatAppearance.BorderSize = 1
                        DirectCast(ctl, Button).FlatAppearance.MouseDownBackColor = SkinColorTable.FlatButtonPressed
                        DirectCast(ctl, Button).FlatAppearance.MouseOverBackColor = SkinColorTable.FlatButtonSelected
                    End If
                Else
                    ' Standard style: Popup marks the button for a later flat pass, and
                    ' UseVisualStyleBackColor with the system control colours lets the visual
                    ' style paint it.
                    DirectCast(ctl, Button).FlatStyle = FlatStyle.Popup
                    DirectCast(ctl, Button).BackColor = SystemColors.Control
                    DirectCast(ctl, Button).UseVisualStyleBackColor = True
                    DirectCast(ctl, Button).ForeColor = SystemColors.ControlText
                End If
            Else
                If ControlColorCanChange(ctl.ForeColor) Or force Then
                    ctl.ForeColor = SkinColorTable.ControlText
                End If
            End If

            ' Recursion happens for every control with children, buttons included. It passes the
            ' same table and FlatButtons value, so the whole tree follows one rule.
            If ctl.Controls.Count > 0 Then SetControlSkinColors(ctl, SkinColorTable, force, FlatButtons)
            ' A MenuStrip's items are not Controls, so they need the separate ToolStripItem walk
            ' in SetExtraToolstripColors.
            If TypeOf ctl Is MenuStrip Then 'Extra color cleanups * Finds Extra Color Overrides *
                For Each mnu As ToolStripItem In DirectCast(ctl, MenuStrip).Items
                    SetExtraToolstripColors(mnu, SkinColorTable, force)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Accepts only colours that look like untouched defaults: system ControlText, black, white, or
    ''' the previous skin's ControlText. System.Drawing.Color equality also compares how a colour
    ''' was created, so a named Black and an ARGB-built black are not equal here.
    ''' </summary>
    Private Function ControlColorCanChange(col As Color) As Boolean
        If col = SystemColors.ControlText Then Return True
        If col = Color.Black Then Return True
        If col = Color.White Then Return True
        ' Without this check, a theme change would leave controls stuck on the old skin's text
        ' colour, since that colour is none of the fixed defaults above.
        If col = PreviousControlTextColor Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Sets skin colors for additional items, usually called from SetControlSkinColors.
    ''' </summary>
    ''' <param name="ts">Additional item to apply skin colors to. Can be recursive.
    ''' Supported items include MenuItems, DropDownButtons and SplitButtons.</param>
    ''' <param name="force">Force override items that already have custom colors.</param>
    Private Sub SetExtraToolstripColors(ByRef ts As ToolStripItem, Optional force As Boolean = False)
        ' Uses the module table. SetControlSkinColors calls the overload below directly with its
        ' own table.
        SetExtraToolstripColors(ts, SkinColorTable, force)
    End Sub

    Private Sub SetExtraToolstripColors(ByRef ts As ToolStripItem, SkinColorTable As NPSProfessionalColorTableEx, Optional force As Boolean = False)
        ' TypeOf on a Nothing reference is False, so this test is what skips a Nothing item; any
        ' other argument passes it.
        If TypeOf ts Is ToolStripItem Then
            With ts
                ' ForeColor becomes MenuText only for items whose BackColor is still
                ' SystemColors.Control and whose ForeColor is neither Red nor Blue. Items with a
                ' custom background or one of those two text colours keep their look. force skips
                ' both tests.
                If (.BackColor = SystemColors.Control And (.ForeColor <> Color.Red And .ForeColor <> Color.Blue)) Or force Then
                    .ForeColor = SkinColorTable.MenuText
                End If

                ' Menu items, drop-down buttons and split buttons each expose DropDownItems on
                ' their own type, so each needs its own cast. The recursion reaches nested menus
                ' of any depth.
                If TypeOf ts Is ToolStripMenuItem Then 'extra cleanups * Recursive in Menus Only
                    For Each m As ToolStripItem In DirectCast(ts, ToolStripMenuItem).DropDownItems
                        SetExtraToolstripColors(m, SkinColorTable, force)
                    Next
                End If
                If TypeOf ts Is ToolStripDropDownButton Then
                    For Each m As ToolStripItem In DirectCast(ts, ToolStripDropDownButton).DropDownItems
                        SetExtraToolstripColors(m, SkinColorTable, force)
                    Next
                End If
                If TypeOf ts Is ToolStripSplitButton Then
                    For Each m As ToolStripItem In DirectCast(ts, ToolStripSplitButton).DropDownItems
                        SetExtraToolstripColors(m, SkinColorTable, force)
                    Next
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Fills the panel's client area with one solid colour: PanelGradientInactive when the inactive
    ''' effect applies, otherwise PanelGradientMiddle. The Graphics argument is used as given and is
    ''' not disposed here; the brushes are disposed by Using.
    ''' </summary>
    Public Sub DrawPanelGradient(Panel As Panel, Graphics As Graphics, Optional GradientMode As LinearGradientMode = LinearGradientMode.Vertical)
        If NPSSettings.ReadSetting("Interface.EnableInactiveEffects", False) = True Then
            ' The inactive colour is used only when the skin defines one and the panel's form is
            ' not Form.ActiveForm. For example, while another application has focus, ActiveForm is
            ' Nothing and the inactive colour is drawn.
            If Not SkinColorTable.PanelGradientInactive = Color.Empty AndAlso Form.ActiveForm IsNot Panel.FindForm() Then
                Using b As New SolidBrush(SkinColorTable.PanelGradientInactive)
                    Graphics.FillRectangle(b, Panel.ClientRectangle)
                End Using
                Exit Sub
            End If
        End If
        Using b As New SolidBrush(SkinColorTable.PanelGradientMiddle)
            Graphics.FillRectangle(b, Panel.ClientRectangle)
        End Using
    End Sub


    ''' <summary>
    ''' Initializes a ProfessionalColorTable class with the current settings!
    ''' </summary>
    Public Sub LoadSkinSettings()
        ' Order matters here: the scheme is resolved to a file, the file is opened, the old
        ' ControlText is saved, the table is replaced, and only then are renderers built from the
        ' new table. Any exception is reported through ShowError and leaves whatever state had
        ' already been set.
        Try
            Debug.Print("Loading skin settings...")
            ' The scheme name is the Skins subfolder, kept as written (folder names are case-sensitive here).
            Dim ColorScheme As String = mdlSettings.NPSSettings.ReadSettingString("Interface", "ColorScheme", "")
            Dim [Variant] As String = mdlSettings.NPSSettings.ReadSettingString("Interface", "SchemeVariant", "")
            Dim ThemeMode As NPSDarkMode = mdlSettings.NPSSettings.ReadSetting("Interface.SchemeMode", NPSDarkMode.Auto)
            ' An empty result sends the code into the fallback search below.
            Dim ForcedSkinFile As String = SkinUtils.GetSkinFilePath(ColorScheme, [Variant], ThemeMode)

            ' Fallback: the mode is reset to Auto and the Skins folder is probed in a fixed order.
            ' The order is Acrylic Fire (light, dark or plain file), then Acrylic System, then
            ' Elegant Fire, then Elegant System, and the first hit picks the scheme and variant.
            ' Example: with only Elegant's System.light.ini present, ColorScheme becomes Elegant
            ' and Variant becomes System.
            If ForcedSkinFile = "" Then
                ThemeMode = NPSDarkMode.Auto
                If IO.File.Exists(mdlAppCore.NPSDir("Skins", False, False) & "Acrylic" & PathSeparator & "Fire.light.ini") Or
                    IO.File.Exists(mdlAppCore.NPSDir("Skins", False, False) & "Acrylic" & PathSeparator & "Fire.dark.ini") Then
                    ColorScheme = "Acrylic"
                    [Variant] = "Fire"
                ElseIf IO.File.Exists(mdlAppCore.NPSDir("Skins", False, False) & "Acrylic" & PathSeparator & "Fire.ini") Then
                    ColorScheme = "Acrylic"
                    [Variant] = "Fire"
                ElseIf IO.File.Exists(mdlAppCore.NPSDir("Skins", False, False) & "Acrylic" & PathSeparator & "System.light.ini") Then
                    ColorScheme = "Acrylic"
                    [Variant] = "System"
                ElseIf IO.File.Exists(mdlAppCore.NPSDir("Skins", False, False) & "Elegant" & PathSeparator & "Fire.light.ini") Then
                    ColorScheme = "Elegant"
                    [Variant] = "Fire"
                ElseIf IO.File.Exists(mdlAppCore.NPSDir("Skins", False, False) & "Elegant" & PathSeparator & "System.light.ini") Then
                    ColorScheme = "Elegant"
                    [Variant] = "System"
                End If
                ' The choice is written back even when no probe matched. In that case the values
                ' read from settings are stored again, with the mode now Auto.
                mdlSettings.NPSSettings.WriteSetting("Interface", "ColorScheme", ColorScheme)
                mdlSettings.NPSSettings.WriteSetting("Interface", "SchemeVariant", [Variant])
                mdlSettings.NPSSettings.WriteSetting("Interface.SchemeMode", ThemeMode)
                ForcedSkinFile = SkinUtils.GetSkinFilePath(ColorScheme, [Variant], ThemeMode)
            End If

            Dim SkinCfg As INIFile = Nothing
            ' A path that does not exist leaves SkinCfg Nothing and clears ColorScheme. That sends
            ' LoadSkinFromFile down its no-scheme path, where SkinCfg is never read.
            If IO.File.Exists(ForcedSkinFile) Then
                SkinCfg = New INIFile(ForcedSkinFile, True)
            Else
                ColorScheme = "" 'reset theme because file couldn't be opened
            End If

            ' Must come before the table is replaced, so ControlColorCanChange can recognise
            ' controls still painted with the outgoing text colour.
            PreviousControlTextColor = SkinColorTable.ControlText
            ' LoadSkinFromFile also sets SkinPanelGradients and SkinFlatButtons, and sets the
            ' renderers for the no-scheme and special cases. SkinFlatButtons is then set again
            ' below.
            SkinColorTable = LoadSkinFromFile(SkinCfg, ColorScheme, False)

            ' With no scheme, or in safe mode, the system renderers set by LoadSkinFromFile stay
            ' in place and only the flags are fixed here.
            If StartupArgs.SafeMode = True Or ColorScheme = "" Then
                SkinFlatButtons = False
                LegacyMenus = True
            Else
                ' Reached only when a skin file was opened, so SkinCfg is not Nothing here. The
                ' string read from the Options section is converted to Boolean on assignment.
                SkinFlatButtons = SkinCfg.GetString("Options", "FlatButtons", False)
                LegacyMenus = NPSSettings.ReadSettingBool("Interface", "LegacyMenus", False)
                If LegacyMenus Then
                    ' Both renderers get their own table instance, each holding a copy of the
                    ' just-loaded SkinColorTable. The borderless one differs only in its
                    ' transparent strip colours.
                    NPSProRender = New NPSProfessionalRenderer(New NPSProfessionalColorTable(SkinColorTable))
                    NPSProRenderBorderless = New NPSProfessionalRenderer(New NPSProfessionalColorTableBorderless(SkinColorTable))
                Else
                    ' NPSAcrylicColorTable's second argument is False for the normal renderer and
                    ' True for the borderless one.
                    NPSProRender = New NPSAcrylicRenderer(New NPSAcrylicColorTable(SkinColorTable, False))
                    NPSProRenderBorderless = New NPSAcrylicRenderer(New NPSAcrylicColorTable(SkinColorTable, True))
                End If
                ' RenderMode is set first because assigning ToolStripManager.RenderMode installs a
                ' fresh stock renderer of that mode. Assigning Renderer afterwards keeps
                ' NPSProRender as the manager's renderer.
                ToolStripManager.RenderMode = ToolStripManagerRenderMode.Professional
                ToolStripManager.Renderer = NPSProRender
            End If

            Debug.Print("Successfully loaded skin settings")
        Catch ex As Exception
            ShowError("LoadSkinSettings", ex, "", "", False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Fills only the window, panel, text and Modern fields, with system or fixed colours. All
    ''' ProfessionalColorTable fields are left as they were, which for a new local table means
    ''' Color.Empty and so stock colours in NPSProfessionalColorTable. ByRef writes straight into
    ''' the caller's structure.
    ''' </summary>
    Public Sub SetBasicSkinColors(ByRef sct As NPSProfessionalColorTableEx)
        sct.ModernBackground = Color.White
        sct.ModernForeground = Color.Black
        sct.ModernAccentBackground = SystemColors.Highlight
        sct.ModernAccentForeground = SystemColors.HighlightText
        sct.ModernAccentLink = SystemColors.HotTrack

        sct.WindowBase = SystemColors.Control
        sct.WindowBackground = SystemColors.Window
        sct.ApplicationWorkspace = SystemColors.AppWorkspace

        sct.PanelBorder = Color.Transparent ' this color not used if panel gradients are disabled
        sct.PanelLogicalBorder = SystemColors.ControlDark

        sct.PanelGradientBegin = SystemColors.Control
        sct.PanelGradientMiddle = SystemColors.Control
        sct.PanelGradientEnd = SystemColors.Control
        ' Empty turns off the inactive panel fill in DrawPanelGradient.
        sct.PanelGradientInactive = Color.Empty

        sct.MenuText = SystemColors.ControlText
        sct.ControlText = SystemColors.ControlText
        sct.FlatButtonText = SystemColors.ControlText

    End Sub

    ''' <summary>
    ''' Recolours the direct children of a menu item through SetMenuItemProps and does not go
    ''' deeper. On Error Resume Next means a failing item is skipped and the loop continues.
    ''' </summary>
    Public Sub SetDropdownSkin(parent As ToolStripMenuItem)
        On Error Resume Next
        If parent.DropDownItems.Count = 0 Then Exit Sub
        For Each s As ToolStripItem In parent.DropDownItems
            SetMenuItemProps(s)
        Next
    End Sub

    Public Sub SetDropdownSkin(parent As ToolStripDropDownButton)
        On Error Resume Next
        If parent.DropDownItems.Count = 0 Then Exit Sub
        For Each s As ToolStripItem In parent.DropDownItems
            SetMenuItemProps(s)
        Next
    End Sub

    Public Sub SetDropdownSkin(parent As ToolStripSplitButton)
        On Error Resume Next
        If parent.DropDownItems.Count = 0 Then Exit Sub
        For Each s As ToolStripItem In parent.DropDownItems
            SetMenuItemProps(s)
        Next
    End Sub

    ''' <summary>
    ''' Recolours the items on the strip and the children of its menu items, two levels in all;
    ''' deeper submenus are left as they are. Example: for File &gt; Recent &gt; an entry, File and
    ''' Recent are recoloured but the entry under Recent is not.
    ''' </summary>
    Public Sub SetDropdownSkin(parent As ContextMenuStrip)
        On Error Resume Next
        If parent.Items.Count = 0 Then Exit Sub
        For Each s As ToolStripItem In parent.Items
            SetMenuItemProps(s)
            If TypeOf s Is ToolStripMenuItem Then SetDropdownSkin(DirectCast(s, ToolStripMenuItem))
        Next
    End Sub

    ''' <summary>
    ''' Same two-level walk as the ContextMenuStrip overload, for any ToolStrip.
    ''' </summary>
    Public Sub SetDropdownSkin(parent As ToolStrip)
        On Error Resume Next
        If parent.Items.Count = 0 Then Exit Sub
        For Each s As ToolStripItem In parent.Items
            SetMenuItemProps(s)
            If TypeOf s Is ToolStripMenuItem Then SetDropdownSkin(DirectCast(s, ToolStripMenuItem))
        Next
    End Sub

    ''' <summary>
    ''' Sets the item's ForeColor to the module table's MenuText whatever colour it had.
    ''' SetExtraToolstripColors, by contrast, keeps custom colours.
    ''' </summary>
    Private Sub SetMenuItemProps(mnu As ToolStripItem)
        mnu.ForeColor = SkinColorTable.MenuText
        If TypeOf mnu Is ToolStripMenuItem AndAlso mnu.Image Is Nothing Then
            If DirectCast(mnu, ToolStripMenuItem).Checked Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' A blank bitmap of the given size gives an image-less item an image area like its siblings.
    ''' It is created only when Image is Nothing, so an existing image is never replaced and
    ''' repeated calls add no further bitmaps. A zero or negative size makes the Bitmap constructor
    ''' throw.
    ''' </summary>
    Public Sub SetPlaceholderImage(mnu As ToolStripItem, ImageSizeMenu As Size)
        If mnu.Image Is Nothing Then
            mnu.Image = New Bitmap(ImageSizeMenu.Width, ImageSizeMenu.Height)
        End If
    End Sub

    ''' <summary>
    ''' Besides returning the colour table, this replaces the module's renderers and
    ''' ToolStripManager.Renderer on the safe-mode and special-name paths, and it sets the module's
    ''' panel and flat-button flags. All of this happens even when the call is for a preview, but a
    ''' preview leaves the renderers that the file-based path would clear.
    ''' SkinCfg is read only on the file-based path, so it may be Nothing otherwise.
    ''' </summary>
    Public Function LoadSkinFromFile(SkinCfg As INIFile, SchemeName As String, Optional ForPreview As Boolean = False) As NPSProfessionalColorTableEx
        'this function will, among other things, also load the render instance.

        If StartupArgs.SafeMode = True Or SchemeName = "" Then 'system theme rules in safemode or no config
            ' Safe mode or an empty name: system renderers for normal and borderless strips,
            ' system render mode, both skin flags off, and a basic table from SetBasicSkinColors.
            ' SkinCfg is not touched on this path.
            NPSProRender = New ToolStripSystemRenderer
            NPSProRenderBorderless = New NPSSystemRendererBorderless
            ToolStripManager.Renderer = NPSProRender
            ToolStripManager.RenderMode = ToolStripManagerRenderMode.System

            ' A new local structure, so every field SetBasicSkinColors leaves alone is
            ' Color.Empty.
            Dim sct1 As NPSProfessionalColorTableEx
            SkinPanelGradients = False
            SkinFlatButtons = False
            SetBasicSkinColors(sct1)
            Return sct1
        End If

        Dim sct As NPSProfessionalColorTableEx

        If SchemeName = "" Then
            'Placeholder scheme name
            SchemeName = "(professional)"
        End If

        ' The renderers are cleared first, unless for a preview. A scheme name other than the two
        ' special ones leaves both Nothing here, and LoadSkinSettings builds them once the table
        ' has been stored.
        If Not ForPreview Then
            NPSProRender = Nothing
            NPSProRenderBorderless = Nothing
        End If

        ' (system) replaces the renderers here as well, even for a preview.
        If SchemeName = "(system)" Then
            NPSProRender = New ToolStripSystemRenderer
            NPSProRenderBorderless = New NPSSystemRendererBorderless
            ToolStripManager.Renderer = NPSProRender
            ToolStripManager.RenderMode = ToolStripManagerRenderMode.System
        ElseIf SchemeName = "(professional)" Then
            ' UseDefault True makes all NPSProfessionalColorTable instances return stock colours,
            ' so the borderless renderer built next is stock apart from its transparent strip
            ' colours. It is built from the module's SkinColorTable as it stands during this call,
            ' not from the table being built.
            UseDefault = True
            NPSProRender = New ToolStripProfessionalRenderer
            NPSProRenderBorderless = New ToolStripProfessionalRenderer(New NPSProfessionalColorTableBorderless(SkinColorTable))
            ToolStripManager.Renderer = NPSProRender
            ToolStripManager.RenderMode = ToolStripManagerRenderMode.Professional
        Else
            ' A file-based scheme turns UseDefault off, so skin colours take effect again in every
            ' existing NPSProfessionalColorTable, including ones still held by older renderers.
            UseDefault = False
        End If

        If SchemeName = "" Or SchemeName = "(system)" Or SchemeName = "(professional)" Then
            SkinPanelGradients = False
            SkinFlatButtons = False
            SetBasicSkinColors(sct)
        Else
            ' From here on, SkinCfg must be an open INI file. Each entry is read from the
            ' ColorTable section with the default shown and converted by ResolveColor.
            SkinPanelGradients = NPSSettings.ReadSettingBool("Interface", "PanelGradient", True)
            sct.WindowBase = ResolveColor(SkinCfg.GetString("ColorTable", "WindowBase", ConvertColor(SystemColors.Control, NPSColorFormat.ARGB)))
            sct.WindowBackground = ResolveColor(SkinCfg.GetString("ColorTable", "WindowBackground", ConvertColor(SystemColors.Window, NPSColorFormat.ARGB)))
            ' Derived defaults depend on entries read earlier, so the order of these lines
            ' matters; a field read before it is assigned would still be Color.Empty. Example: a
            ' skin that defines WindowBase and WindowBackground but not ApplicationWorkspace gets
            ' their blend at weight 128.
            sct.ApplicationWorkspace = ResolveColor(SkinCfg.GetString("ColorTable", "ApplicationWorkspace", ConvertColor(BlendColors(sct.WindowBase, sct.WindowBackground, 128), NPSColorFormat.ARGB)))
            sct.PanelBorder = ResolveColor(SkinCfg.GetString("ColorTable", "PanelBorder", ""))
            sct.PanelLogicalBorder = ResolveColor(SkinCfg.GetString("ColorTable", "PanelLogicalBorder", ""))
            sct.PanelGradientBegin = ResolveColor(SkinCfg.GetString("ColorTable", "PanelGradientBegin", ""))
            sct.PanelGradientMiddle = ResolveColor(SkinCfg.GetString("ColorTable", "PanelGradientMiddle", ""))
            sct.PanelGradientEnd = ResolveColor(SkinCfg.GetString("ColorTable", "PanelGradientEnd", ""))
            sct.PanelGradientInactive = ResolveColor(SkinCfg.GetString("ColorTable", "PanelGradientInactive", ""))
            sct.ButtonCheckedGradientBegin = ResolveColor(SkinCfg.GetString("ColorTable", "ButtonCheckedGradientBegin", ""))
            sct.ButtonCheckedGradientEnd = ResolveColor(SkinCfg.GetString("ColorTable", "ButtonCheckedGradientEnd", ""))
            sct.ButtonCheckedGradientMiddle = ResolveColor(SkinCfg.GetString("ColorTable", "ButtonCheckedGradientMiddle", ""))
            sct.ButtonCheckedHighlight = ResolveColor(SkinCfg.GetString("ColorTable", "ButtonCheckedHighlight", ""))
            sct.ButtonCheckedHighlightBorder = ResolveColor(SkinCfg.GetString("ColorTable", "ButtonCheckedHighlightBorder", ""))
            sct.ButtonPressedBorder = ResolveColor(SkinCfg.GetString("ColorTable", "ButtonPressedBorder", ""))
            sct.ButtonPressedGradientBegin = ResolveColor(SkinCfg.GetString("ColorTable", "ButtonPressedGradientBegin", ""))
            sct.ButtonPressedGradientEnd = ResolveColor(SkinCfg.GetString("ColorTable", "ButtonPressedGradientEnd", ""))
            sct.ButtonPressedGradientMiddle = ResolveColor(SkinCfg.GetString("ColorTable", "ButtonPressedGradientMiddle", ""))
            sct.ButtonPressedHighlight = ResolveColor(SkinCfg.GetString("ColorTable", "ButtonPressedHighlight", ""))
            sct.ButtonPressedHighlightBorder = ResolveColor(SkinCfg.GetString("ColorTable", "ButtonPressedHighlightBorder", ""))
            sct.ButtonSelectedBorder = ResolveColor(SkinCfg.GetString("ColorTable", "ButtonSelectedBorder", ""))
            sct.ButtonSelectedGradientBegin = ResolveColor(SkinCfg.GetString("ColorTable", "ButtonSelectedGradientBegin", ""))
            sct.ButtonSelectedGradientEnd = ResolveColor(SkinCfg.GetString("ColorTable", "ButtonSelectedGradientEnd", ""))
            sct.ButtonSelectedGradientMiddle = ResolveColor(SkinCfg.GetString("ColorTable", "ButtonSelectedGradientMiddle", ""))
            sct.ButtonSelectedHighlight = ResolveColor(SkinCfg.GetString("ColorTable", "ButtonSelectedHighlight", ""))
            sct.ButtonSelectedHighlightBorder = ResolveColor(SkinCfg.GetString("ColorTable", "ButtonSelectedHighlightBorder", ""))
            sct.CheckBackground = ResolveColor(SkinCfg.GetString("ColorTable", "CheckBackground", ""))
            sct.CheckPressedBackground = ResolveColor(SkinCfg.GetString("ColorTable", "CheckPressedBackground", ""))
            sct.CheckSelectedBackground = ResolveColor(SkinCfg.GetString("ColorTable", "CheckSelectedBackground", ""))
            sct.GripDark = ResolveColor(SkinCfg.GetString("ColorTable", "GripDark", ""))
            sct.GripLight = ResolveColor(SkinCfg.GetString("ColorTable", "GripLight", ""))
            sct.ImageMarginGradientBegin = ResolveColor(SkinCfg.GetString("ColorTable", "ImageMarginGradientBegin", ""))
            sct.ImageMarginGradientEnd = ResolveColor(SkinCfg.GetString("ColorTable", "ImageMarginGradientEnd", ""))
            sct.ImageMarginGradientMiddle = ResolveColor(SkinCfg.GetString("ColorTable", "ImageMarginGradientMiddle", ""))
            sct.ImageMarginRevealedGradientBegin = ResolveColor(SkinCfg.GetString("ColorTable", "ImageMarginRevealedGradientBegin", ""))
            sct.ImageMarginRevealedGradientEnd = ResolveColor(SkinCfg.GetString("ColorTable", "ImageMarginRevealedGradientEnd", ""))
            sct.ImageMarginRevealedGradientMiddle = ResolveColor(SkinCfg.GetString("ColorTable", "ImageMarginRevealedGradientMiddle", ""))
            sct.MenuBorder = ResolveColor(SkinCfg.GetString("ColorTable", "MenuBorder", ""))
            sct.MenuItemBorder = ResolveColor(SkinCfg.GetString("ColorTable", "MenuItemBorder", ""))
            sct.MenuItemPressedGradientBegin = ResolveColor(SkinCfg.GetString("ColorTable", "MenuItemPressedGradientBegin", ""))
            sct.MenuItemPressedGradientEnd = ResolveColor(SkinCfg.GetString("ColorTable", "MenuItemPressedGradientEnd", ""))
            sct.MenuItemPressedGradientMiddle = ResolveColor(SkinCfg.GetString("ColorTable", "MenuItemPressedGradientMiddle", ""))
            sct.MenuItemSelected = ResolveColor(SkinCfg.GetString("ColorTable", "MenuItemSelected", ""))
            sct.MenuItemSelectedGradientBegin = ResolveColor(SkinCfg.GetString("ColorTable", "MenuItemSelectedGradientBegin", ""))
            sct.MenuItemSelectedGradientEnd = ResolveColor(SkinCfg.GetString("ColorTable", "MenuItemSelectedGradientEnd", ""))
            sct.MenuStripGradientBegin = ResolveColor(SkinCfg.GetString("ColorTable", "MenuStripGradientBegin", ""))
            sct.MenuStripGradientEnd = ResolveColor(SkinCfg.GetString("ColorTable", "MenuStripGradientEnd", ""))
            sct.OverflowButtonGradientBegin = ResolveColor(SkinCfg.GetString("ColorTable", "OverflowButtonGradientBegin", ""))
            sct.OverflowButtonGradientEnd = ResolveColor(SkinCfg.GetString("ColorTable", "OverflowButtonGradientEnd", ""))
            sct.OverflowButtonGradientMiddle = ResolveColor(SkinCfg.GetString("ColorTable", "OverflowButtonGradientMiddle", ""))
            sct.RaftingContainerGradientBegin = ResolveColor(SkinCfg.GetString("ColorTable", "RaftingContainerGradientBegin", ""))
            sct.RaftingContainerGradientEnd = ResolveColor(SkinCfg.GetString("ColorTable", "RaftingContainerGradientEnd", ""))
            sct.SeparatorDark = ResolveColor(SkinCfg.GetString("ColorTable", "SeparatorDark", ""))
            sct.SeparatorLight = ResolveColor(SkinCfg.GetString("ColorTable", "SeparatorLight", ""))
            sct.StatusStripGradientBegin = ResolveColor(SkinCfg.GetString("ColorTable", "StatusStripGradientBegin", ""))
            sct.StatusStripGradientEnd = ResolveColor(SkinCfg.GetString("ColorTable", "StatusStripGradientEnd", ""))
            sct.ToolStripBorder = ResolveColor(SkinCfg.GetString("ColorTable", "ToolStripBorder", ""))
            sct.ToolStripContentPanelGradientBegin = ResolveColor(SkinCfg.GetString("ColorTable", "ToolStripContentPanelGradientBegin", ""))
            sct.ToolStripContentPanelGradientEnd = ResolveColor(SkinCfg.GetString("ColorTable", "ToolStripContentPanelGradientEnd", ""))
            sct.ToolStripDropDownBackground = ResolveColor(SkinCfg.GetString("ColorTable", "ToolStripDropDownBackground", ""))
            sct.ToolStripGradientBegin = ResolveColor(SkinCfg.GetString("ColorTable", "ToolStripGradientBegin", ""))
            sct.ToolStripGradientEnd = ResolveColor(SkinCfg.GetString("ColorTable", "ToolStripGradientEnd", ""))
            sct.ToolStripGradientMiddle = ResolveColor(SkinCfg.GetString("ColorTable", "ToolStripGradientMiddle", ""))
            sct.ToolStripPanelGradientBegin = ResolveColor(SkinCfg.GetString("ColorTable", "ToolStripPanelGradientBegin", ""))
            sct.ToolStripPanelGradientEnd = ResolveColor(SkinCfg.GetString("ColorTable", "ToolStripPanelGradientEnd", ""))
            ' DialogControls falls back to WindowBase, written out through ColorFormatters.HTML
            ' and resolved back.
            sct.DialogControls = ResolveColor(SkinCfg.GetString("ColorTable", "DialogControls", ColorFormatters.HTML.ColorToHTML(sct.WindowBase, False)))
            sct.MenuText = ResolveColor(SkinCfg.GetString("ColorTable", "MenuText", ""))
            sct.ControlText = ResolveColor(SkinCfg.GetString("ColorTable", "ControlText", ""))
            ' StatusStripText falls back to MenuText, which must therefore be read first.
            sct.StatusStripText = ResolveColor(SkinCfg.GetString("ColorTable", "StatusStripText", mdlColor.ConvertColor(sct.MenuText, NPSColorFormat.ARGB)))
            'NPS extra color module
            sct.FlatButtonText = ResolveColor(SkinCfg.GetString("ColorTable", "FlatButtonText", ""))
            sct.FlatButtonBorder = ResolveColor(SkinCfg.GetString("ColorTable", "FlatButtonBorder", ""))
            sct.FlatButtonBackground = ResolveColor(SkinCfg.GetString("ColorTable", "FlatButtonBackground", ""))
            sct.FlatButtonSelected = ResolveColor(SkinCfg.GetString("ColorTable", "FlatButtonSelected", ""))
            sct.FlatButtonPressed = ResolveColor(SkinCfg.GetString("ColorTable", "FlatButtonPressed", ""))
            ' The Modern colours default to the named White and Black, which the accent defaults
            ' below blend from.
            sct.ModernBackground = ResolveColor(SkinCfg.GetString("ColorTable", "ModernBackground", "White"))
            sct.ModernForeground = ResolveColor(SkinCfg.GetString("ColorTable", "ModernForeground", "Black"))
            ' The accent background falls back to ButtonPressedBorder. The hover and pressed
            ' variants blend it with ModernForeground and ModernBackground at weight 220, and the
            ' accent foreground falls back to GetReadableTextColor of ButtonPressedBorder. Moving
            ' these reads above ButtonPressedBorder or the Modern pair would make the defaults
            ' start from Color.Empty.
            sct.ModernAccentBackground = ResolveColor(SkinCfg.GetString("ColorTable", "ModernAccentBackground", ConvertColor(sct.ButtonPressedBorder, NPSColorFormat.ARGB)))
            sct.ModernAccentBackgroundHover = ResolveColor(SkinCfg.GetString("ColorTable", "ModernAccentBackgroundHover", ConvertColor(BlendColors(sct.ModernAccentBackground, sct.ModernForeground, 220), NPSColorFormat.ARGB)))
            sct.ModernAccentBackgroundPressed = ResolveColor(SkinCfg.GetString("ColorTable", "ModernAccentBackgroundPressed", ConvertColor(BlendColors(sct.ModernAccentBackground, sct.ModernBackground, 220), NPSColorFormat.ARGB)))
            sct.ModernAccentForeground = ResolveColor(SkinCfg.GetString("ColorTable", "ModernAccentForeground", ConvertColor(GetReadableTextColor(sct.ButtonPressedBorder, -1), NPSColorFormat.ARGB)))
            ' Link falls back to the accent background, and SubtleHover falls back to a 232-weight
            ' blend of the Modern background and foreground.
            sct.ModernAccentLink = ResolveColor(SkinCfg.GetString("ColorTable", "ModernAccentLink", ConvertColor(sct.ModernAccentBackground, NPSColorFormat.ARGB)))
            sct.ModernAccentLinkHover = ResolveColor(SkinCfg.GetString("ColorTable", "ModernAccentLinkHover", "#aaa"))
            sct.ModernAccentSubtleHover = ResolveColor(SkinCfg.GetString("ColorTable", "ModernAccentSubtleHover", ConvertColor(BlendColors(sct.ModernBackground, sct.ModernForeground, 232), NPSColorFormat.ARGB)))
        End If

        ' Applies on every path that reaches here: whenever panel gradients are off, including the
        ' basic and special schemes, the panel border is transparent.
        If SkinPanelGradients = False Then
            sct.PanelBorder = Color.Transparent
        End If

        Return sct

    End Function

    ''' <summary>
    ''' Fills an HTML or CSS template with the active skin: each $SkinColors.Name$ token is replaced
    ''' by that colour in HTML notation through mdlStrings.ReplaceMany. RowHover has no field of its
    ''' own and is a 192-weight blend of ModernBackground and ModernAccentBackground. The
    ''' ForegroundHover and ForegroundPressed tokens both map to ModernAccentForeground.
    ''' </summary>
    Public Function ReplaceCSSVars(Document As String) As String
        Dim vrs As New List(Of Tuple(Of String, String)) From {
            Tuple.Create("$SkinColors.WindowBase$", mdlColor.ConvertColor(SkinColorTable.WindowBase, NPSColorFormat.HTML)),
            Tuple.Create("$SkinColors.WindowBackground$", mdlColor.ConvertColor(SkinColorTable.WindowBackground, NPSColorFormat.HTML)),
            Tuple.Create("$SkinColors.ApplicationWorkspace$", mdlColor.ConvertColor(SkinColorTable.ApplicationWorkspace, NPSColorFormat.HTML)),
            Tuple.Create("$SkinColors.PanelGradientMiddle$", mdlColor.ConvertColor(SkinColorTable.PanelGradientMiddle, NPSColorFormat.HTML)),
            Tuple.Create("$SkinColors.ButtonCheckedGradientMiddle$", mdlColor.ConvertColor(SkinColorTable.ButtonCheckedGradientMiddle, NPSColorFormat.HTML)),
            Tuple.Create("$SkinColors.ButtonPressedGradientMiddle$", mdlColor.ConvertColor(SkinColorTable.ButtonPressedGradientMiddle, NPSColorFormat.HTML)),
            Tuple.Create("$SkinColors.ButtonSelectedBorder$", mdlColor.ConvertColor(SkinColorTable.ButtonSelectedBorder, NPSColorFormat.HTML)),
            Tuple.Create("$SkinColors.ControlText$", mdlColor.ConvertColor(SkinColorTable.ControlText, NPSColorFormat.HTML)),
            Tuple.Create("$SkinColors.RowHover$", mdlColor.ConvertColor(BlendColors(SkinColorTable.ModernBackground, SkinColorTable.ModernAccentBackground, 192), NPSColorFormat.HTML)),
            Tuple.Create("$SkinColors.ModernBackground$", mdlColor.ConvertColor(SkinColorTable.ModernBackground, NPSColorFormat.HTML)),
            Tuple.Create("$SkinColors.ModernForeground$", mdlColor.ConvertColor(SkinColorTable.ModernForeground, NPSColorFormat.HTML)),
            Tuple.Create("$SkinColors.ModernAccentBackground$", mdlColor.ConvertColor(SkinColorTable.ModernAccentBackground, NPSColorFormat.HTML)),
            Tuple.Create("$SkinColors.ModernAccentBackgroundHover$", mdlColor.ConvertColor(SkinColorTable.ModernAccentBackgroundHover, NPSColorFormat.HTML)),
            Tuple.Create("$SkinColors.ModernAccentBackgroundPressed$", mdlColor.ConvertColor(SkinColorTable.ModernAccentBackgroundPressed, NPSColorFormat.HTML)),
            Tuple.Create("$SkinColors.ModernAccentForeground$", mdlColor.ConvertColor(SkinColorTable.ModernAccentForeground, NPSColorFormat.HTML)),
            Tuple.Create("$SkinColors.ModernAccentForegroundHover$", mdlColor.ConvertColor(SkinColorTable.ModernAccentForeground, NPSColorFormat.HTML)),
            Tuple.Create("$SkinColors.ModernAccentForegroundPressed$", mdlColor.ConvertColor(SkinColorTable.ModernAccentForeground, NPSColorFormat.HTML)),
            Tuple.Create("$SkinColors.ModernAccentLink$", mdlColor.ConvertColor(SkinColorTable.ModernAccentLink, NPSColorFormat.HTML)),
            Tuple.Create("$SkinColors.ModernAccentLinkHover$", mdlColor.ConvertColor(SkinColorTable.ModernAccentLinkHover, NPSColorFormat.HTML)),
            Tuple.Create("$SkinColors.ModernAccentSubtleHover$", mdlColor.ConvertColor(SkinColorTable.ModernAccentSubtleHover, NPSColorFormat.HTML))
}
        Return mdlStrings.ReplaceMany(Document, vrs.ToList)
    End Function

    ''' <summary>
    ''' Writes a copy of the current scheme's ColorTable section with every colour resolved to
    ''' SpacedARGB form, and drops all other sections. The scheme and variant come from settings.
    ''' </summary>
    Public Sub SaveResolvedColorScheme(Filename As String, Optional SchemeMode As NPSDarkMode = NPSDarkMode.Auto)
        On Error GoTo ErrorHandler
        Dim SkinFile As String = NPSSettings.ReadSettingString("Interface", "ColorScheme", "")
        Dim [Variant] As String = NPSSettings.ReadSettingString("Interface", "SchemeVariant", "")
        ' NPSDarkMode.Auto is 0, the value Nothing stands for, so both the default argument and an
        ' explicit Auto read the stored mode. Light or Dark are used as passed.
        If SchemeMode = Nothing Then SchemeMode = NPSSettings.ReadSetting("Interface.SchemeMode", NPSDarkMode.Auto)
        Dim sr As New IO.StreamReader(SkinUtils.GetSkinFilePath(SkinFile, [Variant], SchemeMode))
        Dim sw As New IO.StreamWriter(Filename)
        Dim InColorTable As Boolean
        Do While sr.Peek <> -1
            Dim Line As String = sr.ReadLine()
            ' All spaces are removed before parsing, so "Key = value" and "Key=value" parse the
            ' same. The header match ignores case, and the header is written back in one fixed
            ' case.
            Line = Replace(Line, " ", "")
            If LCase(Line) = "[colortable]" Then
                sw.WriteLine("[ColorTable]")
                InColorTable = True
            ElseIf Left(Line, 1) = "[" Then
                InColorTable = False
            ElseIf Not Line = "" Then
                If InColorTable Then
                    ' The name is the part before "=" and the value the part after it. The value
                    ' goes through ResolveColor and ConvertColor, so it is written in SpacedARGB
                    ' form whatever notation the source used.
                    Dim Vari As String = UpUntil(Line, "=", 0) 'variable name
                    Dim colRaw As String = UpAfter(Line, "=") 'color
                    sw.WriteLine(Vari & "=" & ConvertColor(ResolveColor(colRaw), NPSColorFormat.SpacedARGB))
                End If
            End If
        Loop
        sr.Close()
        sw.Close()
        Exit Sub
' On any error, the streams that were opened are closed and the error is shown in a message box;
' the output file may be left partly written.
ErrorHandler:
        If sr IsNot Nothing Then sr.Close()
        If sw IsNot Nothing Then sw.Close()
        MsgBox("error happen!" & Err.Description & " " & Err.Number)
    End Sub


End Module
