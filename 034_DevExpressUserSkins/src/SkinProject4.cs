/*
 * Exposes a fixed pair of skin-related strings through a read-only property.
 */
namespace DevExpress.UserSkins {
    public class SkinProject4 {
        public SkinProject4() {
        }
        public string[] SkinInfo1 {
            get {
                // Each read returns a new array, so changes by callers never persist.
                return new string[]{"MySkin_Black1", "myskin_black1."};
            }
        }
    }
}
