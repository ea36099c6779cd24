// Stands in for the DevExpress.UserSkins skin libraries: Register() adds their skin names to the skin manager.
using DevExpress.Skins;

namespace DevExpress.UserSkins
{
    public static class BonusSkins
    {
        public static void Register()
        {
            foreach (var n in new[] { "Coffee", "Liquid Sky", "London Liquid Sky", "Glass Oceans", "Stardust", "Xmas 2008 Blue", "Valentine", "McSkin", "Summer 2008", "Pumpkin", "Dark Side", "Springtime", "Darkroom", "Foggy", "High Contrast", "Seven", "Seven Classic", "Sharp", "Sharp Plus" })
                SkinManager.Default.RegisterSkin(n);
        }
    }

    public static class OfficeSkins
    {
        public static void Register()
        {
            foreach (var n in new[] { "Office 2007 Blue", "Office 2007 Black", "Office 2007 Silver", "Office 2007 Green", "Office 2007 Pink", "Office 2010 Blue", "Office 2010 Black", "Office 2010 Silver" })
                SkinManager.Default.RegisterSkin(n);
        }
    }
}
