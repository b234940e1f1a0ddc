// Stand-in for the Krypton Toolkit enumerations that the desktop sets (their values only select looks).
using System;

namespace Krypton.Toolkit
{
    public enum PaletteRelativeAlign { Inherit = -1, Near = 0, Center = 1, Far = 2 }
    public enum PaletteRelativeEdgeAlign { Inherit = -1, Near = 0, Far = 1 }
    public enum RelativePositionAlign { Near, Center, Far }
    public enum PaletteRectangleAlign { Inherit, Local, Control, Form }

    [Flags]
    public enum PaletteDrawBorders
    {
        /// <summary>
        /// Only a few combined edges have names here, whereas the Krypton enum names every
        /// combination of the four edges; any other combination still works as an or-ed value.
        /// </summary>
        None = 0, Top = 1, Bottom = 2, Left = 4, Right = 8,
        TopBottom = 3, LeftRight = 12, All = 15, Inherit = 16
    }

    public enum InheritBool { Inherit, True, False }
    public enum PaletteGraphicsHint { Inherit, None, AntiAlias, HighQuality }
    public enum PaletteImageStyle { Inherit, Stretch, CenterMiddle, TileFlipXY, TopLeft, TopMiddle, TopRight, CenterLeft, CenterRight, BottomLeft, BottomMiddle, BottomRight, Tile, TileFlipX, TileFlipY }
    public enum PaletteTextTrim { Inherit, Hide, Character, Word, EllipsisCharacter, EllipsisWord, EllipsisPath }
    public enum PaletteColorStyle { Inherit, Solid, Sigma, HalfCut, QuarterPhase, OneNote, Rounded, Linear, Switch25, Switch33, Switch50, Switch90, Rounding2, Rounding3, Rounding4, Rounding5, Dashed, GlassNormalFull, GlassTrackingFull }

    public enum PaletteMode
    {
        Global, ProfessionalSystem, ProfessionalOffice2003,
        Office2007Blue, Office2007Silver, Office2007Black,
        Office2010Blue, Office2010Silver, Office2010Black,
        Office2013White, SparkleBlue, SparkleOrange, SparklePurple, Custom
    }

    public enum LabelStyle
    {
        NormalControl, NormalPanel, TitleControl, TitlePanel, BoldControl, BoldPanel,
        ItalicControl, ItalicPanel, AlternateControl, AlternatePanel, ToolTip, SuperTip, KeyTip,
        Custom1, Custom2, Custom3
    }

    public enum PaletteBackStyle
    {
        ControlClient, ControlAlternate, ControlGroupBox, ControlToolTip, ControlRibbon,
        PanelClient, PanelAlternate, PanelRibbonInactive, PanelCustom1,
        FormMain, FormClient, FormCustom1,
        GridBackgroundList, GridBackgroundSheet, GridBackgroundCustom1, GridBackgroundCustom2, GridBackgroundCustom3,
        FormClientGridLowProfile, HeaderPrimary, HeaderSecondary, ButtonStandalone, ButtonLowProfile
    }

    public enum PaletteBorderStyle
    {
        ControlClient, ControlAlternate, ControlGroupBox, FormMain, FormClient,
        GridDataCellBorderList, GridBackgroundSheet, GridBackgroundList, HeaderPrimary, HeaderSecondary, ButtonStandalone
    }

    public enum PaletteButtonStyle
    {
        Inherit, Standalone, Alternate, LowProfile, BreadCrumb, ListItem, Command, ButtonSpec,
        Cluster, Gallery, NavigatorStack, NavigatorOverflow, NavigatorMini, InputControl, Form, FormClose,
        Custom1, Custom2, Custom3
    }

    public enum ButtonStyle
    {
        Standalone, Alternate, LowProfile, BreadCrumb, ListItem, Command, ButtonSpec,
        Cluster, Gallery, NavigatorStack, NavigatorOverflow, NavigatorMini, InputControl, Form, FormClose,
        Custom1, Custom2, Custom3
    }

    public enum PaletteButtonSpecStyle
    {
        Generic, Close, Context, Next, Previous, ArrowLeft, ArrowRight, ArrowUp, ArrowDown,
        DropDown, PinVertical, PinHorizontal, FormClose, FormMin, FormMax, FormRestore,
        PendantClose, PendantMin, PendantRestore, WorkspaceMaximize, WorkspaceRestore,
        RibbonMinimize, RibbonExpand, New, Open, Save, Cut, Copy, Paste, Undo, Redo
    }

    public enum PaletteButtonOrientation { Inherit, Auto, FixedTop, FixedBottom, FixedLeft, FixedRight }
    public enum ButtonOrientation { Auto, FixedTop, FixedBottom, FixedLeft, FixedRight }
    public enum VisualOrientation { Top, Bottom, Left, Right }
    public enum TabStyle { HighProfile, StandardProfile, LowProfile, OneNote, Dock, DockAutoHidden, Custom1, Custom2, Custom3 }
    public enum TabBorderStyle
    {
        SquareEqualSmall, SquareEqualMedium, SquareEqualLarge, SquareOutsizeSmall, SquareOutsizeMedium, SquareOutsizeLarge,
        RoundedEqualSmall, RoundedEqualMedium, RoundedEqualLarge, RoundedOutsizeSmall, RoundedOutsizeMedium, RoundedOutsizeLarge,
        SlantEqualNear, SlantEqualFar, SlantEqualBoth, SlantOutsizeNear, SlantOutsizeFar, SlantOutsizeBoth, OneNote, SmoothEqual, SmoothOutsize, DockEqual, DockOutsize
    }
    public enum HeaderStyle { Primary, Secondary, DockInactive, DockActive, Form, Calendar, Custom1, Custom2 }
    public enum ButtonEnabled { Container, True, False }
    public enum ButtonCheckState { NotCheckButton, Checked, Unchecked }
    public enum DataGridViewStyle { List, Sheet, Custom1, Custom2, Custom3, Mixed }
    public enum InputControlStyle { Standalone, Ribbon, Custom1, Custom2, Custom3, PanelClient, PanelAlternate }
    public enum GroupBoxStyle { Standalone, Custom1, Custom2, Custom3 }
    public enum PaletteContentStyle { LabelNormalControl, ButtonStandalone, HeaderPrimary, InputControlStandalone }

    [Flags]
    public enum TaskDialogButtons { None = 0, OK = 1, Yes = 2, No = 4, Cancel = 8, Retry = 16, Close = 32 }

    public enum KryptonMessageBoxButtons { OK, OKCancel, AbortRetryIgnore, YesNoCancel, YesNo, RetryCancel }
    public enum KryptonMessageBoxIcon { None, Hand, Question, Exclamation, Asterisk, Stop, Error, Warning, Information }
}
