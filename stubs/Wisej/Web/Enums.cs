// Stand-in for the Wisej.Web enumerations that the portal and its control kit use.
using System;

namespace Wisej.Web
{
    public enum DockStyle { None, Top, Bottom, Left, Right, Fill }

    [Flags]
    public enum AnchorStyles { None = 0, Top = 1, Bottom = 2, Left = 4, Right = 8 }

    public enum SizeType { AutoSize, Absolute, Percent, Percentage, Static }

    public enum AutoSizeMode { GrowOnly, GrowAndShrink }

    public enum AutoScaleMode { None, Font, Dpi, Inherit }

    public enum BorderStyle { None, Solid, FixedSingle, Fixed3D, Dashed, Dotted, Double }

    public enum LabelPosition { Top, Left, Right, Bottom, Inside }

    public enum LeftRightAlignment { Left, Right }

    public enum HorizontalAlignment { Left, Right, Center }

    public enum VerticalAlignment { Top, Middle, Bottom }

    public enum Orientation { Horizontal, Vertical }

    public enum FlowDirection { LeftToRight, TopDown, RightToLeft, BottomUp }

    public enum FlexLayoutStyle { Horizontal, Vertical, Wrap }

    public enum ScrollBars { None, Horizontal, Vertical, Both }

    public enum TextBoxType { Text, Password, Number, Email, Tel, Url, Date, DateTime, Time, Color, Search, Month, Week, Range }

    public enum CharacterCasing { Normal, Upper, Lower }

    public enum PictureBoxSizeMode { Normal, StretchImage, AutoSize, CenterImage, Zoom, Cover }

    public enum ImageLayout { None, Tile, Center, Stretch, Zoom, OriginalSize, Cover, TileX, TileY }

    public enum ComboBoxStyle { Simple, DropDown, DropDownList }

    public enum AutoCompleteMode { None, Suggest, Append, SuggestAppend }

    public enum CheckState { Unchecked, Checked, Indeterminate }

    public enum Appearance { Normal, Button, Switch }

    public enum DateTimePickerFormat { Long = 1, Short = 2, Time = 4, Custom = 8 }

    public enum DialogResult { None, OK, Cancel, Abort, Retry, Ignore, Yes, No }

    public enum MessageBoxButtons { OK, OKCancel, AbortRetryIgnore, YesNoCancel, YesNo, RetryCancel }

    public enum MessageBoxIcon { None = 0, Hand = 16, Stop = 16, Error = 16, Question = 32, Exclamation = 48, Warning = 48, Asterisk = 64, Information = 64 }

    public enum MessageBoxDefaultButton { Button1 = 0, Button2 = 256, Button3 = 512 }

    public enum FormStartPosition { Manual, CenterScreen, WindowsDefaultLocation, WindowsDefaultBounds, CenterParent }

    public enum FormBorderStyle { None, FixedSingle, Fixed3D, FixedDialog, Sizable, FixedToolWindow, SizableToolWindow }

    public enum FormWindowState { Normal, Minimized, Maximized }

    public enum CloseReason { None, WindowsShutDown, MdiFormClosing, UserClosing, TaskManagerClosing, FormOwnerClosing, ApplicationExitCall }

    public enum TabAlignment { Top, Bottom, Left, Right }

    public enum TabSizeMode { Normal, FillToRight, Fixed, Fill }

    public enum TabControlAction { Selecting, Selected, Deselecting, Deselected }

    public enum ToolBarTextAlign { Underneath, Right }

    public enum ToolBarButtonSizeMode { Auto, Fixed }

    public enum ToolBarButtonStyle { PushButton, ToggleButton, Separator, DropDownButton }

    public enum ErrorBlinkStyle { BlinkIfDifferentError, AlwaysBlink, NeverBlink }

    public enum AnimationTiming { Linear, Ease, EaseIn, EaseOut, EaseInOut }

    public enum SortOrder { None, Ascending, Descending }

    public enum MouseButtons { None = 0, Left = 0x100000, Right = 0x200000, Middle = 0x400000 }

    public enum SummaryType { None, Sum, Average, Count, Min, Max, Custom }

    public enum SummaryRowPosition { Above, Below, Parent, Top, Bottom, TopFrozen, BottomFrozen }

    public enum DataGridViewSelectionMode { CellSelect, FullRowSelect, FullColumnSelect, RowHeaderSelect, ColumnHeaderSelect }

    public enum DataGridViewAutoSizeColumnsMode { None = 1, ColumnHeader = 2, AllCellsExceptHeader = 4, AllCells = 6, DisplayedCellsExceptHeader = 8, DisplayedCells = 10, Fill = 16 }

    public enum DataGridViewAutoSizeColumnMode { NotSet = 0, None = 1, ColumnHeader = 2, AllCellsExceptHeader = 4, AllCells = 6, DisplayedCellsExceptHeader = 8, DisplayedCells = 10, Fill = 16 }

    public enum DataGridViewAutoSizeRowsMode { None, AllHeaders, AllCellsExceptHeaders, AllCells }

    public enum DataGridViewColumnSortMode { NotSortable, Automatic, Programmatic }

    public enum DataGridViewContentAlignment { NotSet = 0, TopLeft = 1, TopCenter = 2, TopRight = 4, MiddleLeft = 16, MiddleCenter = 32, MiddleRight = 64, BottomLeft = 256, BottomCenter = 512, BottomRight = 1024 }

    public enum DataGridViewTriState { NotSet, True, False }

    public enum DataGridViewEditMode { EditOnEnter, EditOnKeystroke, EditOnKeystrokeOrF2, EditOnF2, EditProgrammatically }

    [Flags]
    public enum DataGridViewDataErrorContexts { Formatting = 1, Display = 2, PreferredSize = 4, RowDeletion = 8, Parsing = 256, Commit = 512, InitialValueRestoration = 1024, LeaveControl = 2048, CurrentCellChange = 4096, Scroll = 8192, ClipboardContent = 16384 }

    /// <summary>
    /// This stub's Keys lists only part of the key set: letters, digits, number pad, F1 to F12,
    /// navigation and editing keys, and the Shift, Control and Alt modifiers. The Wisej Keys
    /// enumeration, which follows the Windows Forms one, also has members such as F13 to F24, the
    /// Windows keys, the browser and media keys and the OEM punctuation keys. Those names do not
    /// exist here.
    /// </summary>
    [Flags]
    public enum Keys
    {
        None = 0,
        LButton = 1, RButton = 2, Cancel = 3, MButton = 4,
        Back = 8, Tab = 9, LineFeed = 10, Clear = 12, Return = 13, Enter = 13,
        ShiftKey = 16, ControlKey = 17, Menu = 18, Pause = 19, Capital = 20, CapsLock = 20,
        Escape = 27, Space = 32, PageUp = 33, Prior = 33, PageDown = 34, Next = 34, End = 35, Home = 36,
        Left = 37, Up = 38, Right = 39, Down = 40, Select = 41, Print = 42, Execute = 43, PrintScreen = 44, Snapshot = 44,
        Insert = 45, Delete = 46, Help = 47,
        D0 = 48, D1, D2, D3, D4, D5, D6, D7, D8, D9,
        A = 65, B, C, D, E, F, G, H, I, J, K, L, M, N, O, P, Q, R, S, T, U, V, W, X, Y, Z,
        NumPad0 = 96, NumPad1, NumPad2, NumPad3, NumPad4, NumPad5, NumPad6, NumPad7, NumPad8, NumPad9,
        Multiply = 106, Add = 107, Separator = 108, Subtract = 109, Decimal = 110, Divide = 111,
        F1 = 112, F2, F3, F4, F5, F6, F7, F8, F9, F10, F11, F12,
        KeyCode = 0xFFFF,
        Shift = 0x10000, Control = 0x20000, Alt = 0x40000, Modifiers = unchecked((int)0xFFFF0000)
    }
}
