// Stands in for the DevExpress.XtraEditors.Controls enums.
namespace DevExpress.XtraEditors.Controls
{
    public enum BorderStyles { Default, NoBorder, Simple, Flat, HotFlat, UltraFlat, Style3D, Office2003, Office = Office2003 }
    public enum TextEditStyles { Standard, DisableTextEditor, HideTextEditor }
    // 021's light table names its Plus button by the value 4 (and Combo by 2).
    public enum ButtonPredefines { Glyph, Ellipsis, Combo, DropDown, Plus, Delete, Left, Right, Up, Down, OK, Close, Minus, Redo, Undo, Search, Clear, SpinUp, SpinDown, SpinLeft, SpinRight }
    public enum PictureSizeMode { Clip, Stretch, Zoom, Squeeze, StretchHorizontal, StretchVertical, StretchImage = Stretch }
    public enum CheckStyles { Standard, Radio, UserDefined, Style1, Style2, Style3, Style4, Style5, Style6, Style7, Style8, Style9, Style10, Style11, Style12, Style13, Style14, Style15, Style16 }
    public enum ShowDropDown { Never, SingleClick, DoubleClick }
    public enum ProgressViewStyle { Solid, Broken }
    public enum EditValueChangedFiringMode { Default, Buffered }
    public enum SearchMode { OnlyInPopup, AutoComplete, AutoFilter, AutoSearch }
}

namespace DevExpress.XtraEditors.Controls
{
}
