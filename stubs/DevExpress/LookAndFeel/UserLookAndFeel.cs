// Stands in for DevExpress.LookAndFeel (UserLookAndFeel, DefaultLookAndFeel): keeps the chosen skin name and style;
// nothing is painted by it.
using System;
using System.ComponentModel;

namespace DevExpress.LookAndFeel
{
    public enum LookAndFeelStyle { Flat, UltraFlat, Style3D, Office2003, Skin, WindowsXP = 4 }

    public class UserLookAndFeel
    {
        string skinName = "DevExpress Style";
        UserLookAndFeel parent;
        public UserLookAndFeel() { }

        public static UserLookAndFeel Default { get; } = new UserLookAndFeel();
        // A control's look follows the default look unless a parent is set.
        public UserLookAndFeel ParentLookAndFeel { get { return parent ?? (this == Default ? null : Default); } set { parent = value; } }
        public bool UseDefaultLookAndFeel { get; set; } = true;
        public bool UseWindowsXPTheme { get; set; }
        public LookAndFeelStyle Style { get; set; } = LookAndFeelStyle.Skin;
        public string SkinName { get { return skinName; } set { skinName = value; } }
        UserLookAndFeel Active => UseDefaultLookAndFeel && this != Default ? (ParentLookAndFeel ?? Default) : this;
        public string ActiveSkinName => Active.SkinName;

        public void SetSkinStyle(string skinName) { Style = LookAndFeelStyle.Skin; UseDefaultLookAndFeel = false; SkinName = skinName; }
        public void SetFlatStyle() { SetStyle(LookAndFeelStyle.Flat, false); }
        public void SetOffice2003Style() { SetStyle(LookAndFeelStyle.Office2003, false); }
        public void SetWindowsXPStyle() { SetStyle(LookAndFeelStyle.Style3D, true); }
        public void SetStyle(LookAndFeelStyle style, bool useWindowsXPTheme, bool useDefaultLookAndFeel = false)
        { Style = style; UseWindowsXPTheme = useWindowsXPTheme; UseDefaultLookAndFeel = useDefaultLookAndFeel; }

    }

    public class DefaultLookAndFeel : Component
    {
        public DefaultLookAndFeel() { }
        public DefaultLookAndFeel(IContainer container) : this() { container?.Add(this); }
        public UserLookAndFeel LookAndFeel => UserLookAndFeel.Default;
    }
}
