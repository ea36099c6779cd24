// Stands in for DevExpress.Skins: the skin manager keeps the names of the registered skins; nothing is painted.
using System.Collections.Generic;

namespace DevExpress.Skins
{
    public class SkinContainer
    {
        public SkinContainer(string skinName) { SkinName = skinName; }
        public string SkinName { get; }
    }

    public class SkinManager
    {
        public static SkinManager Default { get; } = new SkinManager();
        SkinManager()
        {
            foreach (var n in new[] { "DevExpress Style", "Caramel", "Money Twins", "Lilian", "The Asphalt World", "iMaginary", "Black", "Blue", "Office 2007 Blue", "Office 2007 Black", "Office 2007 Silver" })
                Skins.Add(new SkinContainer(n));
        }
        public List<SkinContainer> Skins { get; } = new List<SkinContainer>();
        public void RegisterSkin(string name) { if (!Skins.Exists(s => s.SkinName == name)) Skins.Add(new SkinContainer(name)); }
        public static void EnableFormSkinsIfNotVista() { }
    }
}
