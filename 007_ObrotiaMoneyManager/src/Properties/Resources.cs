using System.Drawing;

namespace Obrotia.MoneyManager.Properties
{
    /// <summary>
    /// The program's pictures and icons. No art ships with the part: each is a blank placeholder of its size.
    /// </summary>
    internal static class Resources
    {
        internal static Bitmap Accessories_Dictionary_64 { get { return Blank(64); } }
        internal static Bitmap Add { get { return Blank(32); } }
        internal static Bitmap Add_Blue16 { get { return Blank(16); } }
        internal static Bitmap Address_Book { get { return Blank(32); } }
        internal static Bitmap Avatar1 { get { return Blank(64); } }
        internal static Bitmap Avatar10 { get { return Blank(64); } }
        internal static Bitmap Avatar10f { get { return Blank(64); } }
        internal static Bitmap Avatar11 { get { return Blank(64); } }
        internal static Bitmap Avatar11f { get { return Blank(64); } }
        internal static Bitmap Avatar12 { get { return Blank(64); } }
        internal static Bitmap Avatar12f { get { return Blank(64); } }
        internal static Bitmap Avatar1f { get { return Blank(64); } }
        internal static Bitmap Avatar2 { get { return Blank(64); } }
        internal static Bitmap Avatar2f { get { return Blank(64); } }
        internal static Bitmap Avatar3 { get { return Blank(64); } }
        internal static Bitmap Avatar3f { get { return Blank(64); } }
        internal static Bitmap Avatar4 { get { return Blank(64); } }
        internal static Bitmap Avatar4f { get { return Blank(64); } }
        internal static Bitmap Avatar5 { get { return Blank(64); } }
        internal static Bitmap Avatar5f { get { return Blank(64); } }
        internal static Bitmap Avatar6 { get { return Blank(64); } }
        internal static Bitmap Avatar6f { get { return Blank(64); } }
        internal static Bitmap Avatar7 { get { return Blank(64); } }
        internal static Bitmap Avatar7f { get { return Blank(64); } }
        internal static Bitmap Avatar8 { get { return Blank(64); } }
        internal static Bitmap Avatar8f { get { return Blank(64); } }
        internal static Bitmap Avatar9 { get { return Blank(64); } }
        internal static Bitmap Avatar9f { get { return Blank(64); } }
        internal static Bitmap AvatarMissing { get { return Blank(64); } }
        internal static Bitmap Blue16 { get { return Blank(16); } }
        internal static Bitmap CHF4 { get { return Blank(32); } }
        internal static Bitmap Calendar_256 { get { return Blank(256); } }
        internal static Bitmap Credit_cards_128 { get { return Blank(128); } }
        internal static Bitmap Creditcard_128 { get { return Blank(128); } }
        internal static Bitmap Delete { get { return Blank(32); } }
        internal static Bitmap Dialog_Apply_32 { get { return Blank(32); } }
        internal static Bitmap Directory_128 { get { return Blank(128); } }
        internal static Bitmap Edit { get { return Blank(32); } }
        internal static Bitmap EditText { get { return Blank(32); } }
        internal static Bitmap Export_128 { get { return Blank(128); } }
        internal static Bitmap Family_128 { get { return Blank(128); } }
        internal static Bitmap Fotolia_24000999_S { get { return Blank(32); } }
        internal static Bitmap Fotolia_26492662_XS { get { return Blank(32); } }
        internal static Bitmap Gnome_Applications_Office_64 { get { return Blank(64); } }
        internal static Bitmap Gnome_Emblem_Default_64 { get { return Blank(64); } }
        internal static Bitmap Gnome_Emblem_Important_32 { get { return Blank(32); } }
        internal static Bitmap Gnome_Process_Stop_32 { get { return Blank(32); } }
        internal static Bitmap Gnome_Process_Stop_64 { get { return Blank(64); } }
        internal static Bitmap Gnome_Stock_Person_641 { get { return Blank(64); } }
        internal static Bitmap Gnome_System_Users_64 { get { return Blank(64); } }
        internal static Bitmap Gnome_View_Refresh_32 { get { return Blank(32); } }
        internal static Bitmap Gray16 { get { return Blank(16); } }
        internal static Bitmap Green16 { get { return Blank(16); } }
        internal static Bitmap Help { get { return Blank(32); } }
        internal static Bitmap Import_128 { get { return Blank(128); } }
        internal static Bitmap Important { get { return Blank(32); } }
        internal static Bitmap Info { get { return Blank(32); } }
        internal static Bitmap Jetdog { get { return Blank(64); } }
        internal static Bitmap LongLine { get { return Blank(32); } }
        internal static Bitmap Mobile_File_Manager_32 { get { return Blank(32); } }
        internal static Bitmap ReadBook { get { return Blank(32); } }
        internal static Bitmap Red16 { get { return Blank(16); } }
        internal static Bitmap Search_32 { get { return Blank(32); } }
        internal static Bitmap Start { get { return Blank(32); } }
        internal static Bitmap TransactionView { get { return Blank(32); } }
        internal static Bitmap Upgrade_big { get { return Blank(32); } }
        internal static Bitmap WriteBook { get { return Blank(32); } }
        internal static Bitmap Yellow16 { get { return Blank(16); } }
        internal static Bitmap ani_loading { get { return Blank(32); } }
        internal static Bitmap dollar { get { return Blank(32); } }
        internal static Bitmap euro1 { get { return Blank(32); } }
        internal static Bitmap play { get { return Blank(32); } }
        internal static Bitmap pound { get { return Blank(32); } }
        internal static Bitmap stop { get { return Blank(32); } }
        internal static Bitmap view_tree { get { return Blank(32); } }
        internal static Bitmap yen { get { return Blank(32); } }
        internal static Icon sparfuchsIcon { get { return Icon.FromHandle(Blank(16).GetHicon()); } }

        private static Bitmap Blank(int size)
        {
            return new Bitmap(size, size);
        }
    }
}
