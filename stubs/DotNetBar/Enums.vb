' Stand-in for the third-party DevComponents DotNetBar library (not available): the enumerations the
' programs set. Only the values they use.
Namespace DotNetBar

    ''' <summary>Border of a PanelStyle; 0 (not set) draws none.</summary>
    Public Enum eBorderType
        RaisedInner = 1
        SingleLine
    End Enum

    ''' <summary>
    ''' Parts of the colour scheme, see SchemeColor. 0 (not set) and numbers without a name, such as
    ''' the 62 the designers write, stand for the explicit colour set beside the part.
    ''' </summary>
    Public Enum eColorSchemePart
        BarBackground = 1
        BarDockedBorder
        ItemPressedBackground
        ItemPressedBackground2
        ItemText
        PanelBackground
        PanelBackground2
        PanelBorder
        PanelText
    End Enum

    Public Enum eCornerType
        Square
    End Enum

    ''' <summary>Kept only; the designers also write CType(9, eDotNetBarStyle).</summary>
    Public Enum eDotNetBarStyle
        Office2007
        Office2010
        OfficeMobile2014
        StyleManagerControlled
    End Enum

    Public Enum eShortcut
        F2
    End Enum

    Public Enum eSplitterStyle
        Office2007
    End Enum

    Public Enum eToastGlowColor
        Blue
        Red
    End Enum

    Public Enum eToastPosition
        MiddleCenter
        MiddleLeft
    End Enum

End Namespace
