' Stand-in for the DevComponents DotNetBar library: the enumerations the suite uses.
' Only the named values the code uses; designer code also casts plain numbers to them.

Namespace DevComponents.DotNetBar

    <Flags()> _
    Public Enum eBorderSide
        Left = 1
        Right = 2
        Bottom = 8
    End Enum

    Public Enum eBorderType
        SingleLine
    End Enum

    Public Enum eButtonColor
        BlueWithBackground
        OrangeWithBackground
    End Enum

    Public Enum eButtonStyle
        ImageAndText
    End Enum

    Public Enum eCheckBoxStyle
        CheckBox
        RadioButton
    End Enum

    Public Enum eColorSchemePart
        BarBackground
        BarBackground2
        BarDockedBorder
        ItemText
        PanelBackground
        PanelBackground2
        PanelBorder
        PanelText
        TabItemText
    End Enum

    Public Enum eCornerType
        Rounded
    End Enum

    Public Enum eDotNetBarStyle
        Office2007
    End Enum

    Public Enum eHorizontalItemsAlignment
        Center
    End Enum

    Public Enum eHotTrackingStyle
        Image
    End Enum

    Public Enum eImagePosition
        Right
    End Enum

    Public Enum eShortcut
        AltDown
    End Enum

    Public Enum eStyleBorderType
        Solid
        Etched
        RaisedInner
    End Enum

    Public Enum eStyleTextAlignment
        Near
        Center
    End Enum

    Public Enum eTabLayoutType
        FixedWithNavigationBox
    End Enum

    Public Enum eTabStripStyle
        [Default]
    End Enum

    Public Enum eTooltipColor
        Gray
    End Enum

    Public Enum eVerticalItemsAlignment
        Middle
    End Enum

    ''' <summary>Auto lets the wizard decide from the page position; True/False force the button state.</summary>
    Public Enum eWizardButtonState
        Auto
        [True]
        [False]
    End Enum

    Public Enum eWizardStyle
        Office2007
    End Enum

End Namespace

Namespace DevComponents.DotNetBar.Rendering

    Public Enum eOffice2007ColorScheme
        Black
        Blue
        Silver
        VistaGlass
    End Enum

End Namespace

Namespace DevComponents.Editors

    ''' <summary>Same numbers as System.Windows.Forms.DateTimePickerFormat.</summary>
    Public Enum eDateTimePickerFormat
        [Long] = 1
        Custom = 8
    End Enum

    Public Enum eHorizontalAlignment
        Center
    End Enum

End Namespace
