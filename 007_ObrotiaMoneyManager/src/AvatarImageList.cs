/*
 * Holds two fixed avatar image lists and looks up avatars by index. A static constructor fills
 * both lists once, before any member is first used. The second list is a copy of the first with
 * one extra image at the end, which getImage returns when an index falls outside the first list.
 * Callers can take either whole list to bind to controls, or fetch a single image.
 */
using System.Windows.Forms;
using System.Drawing;

namespace Obrotia.MoneyManager {
    public static class AvatarImageList {

        /// <summary>
        /// 25 images: avatars 1 to 12, each followed by its "f" variant, then Jetdog. Avatar n sits
        /// at index 2(n-1) and its variant at 2(n-1)+1, so Avatar3 is at 4 and Avatar3f at 5.
        /// Jetdog is at 24.
        /// </summary>
        private static ImageList imageList;
        /// <summary>
        /// Same 25 images in the same order, with AvatarMissing appended at index 25.
        /// </summary>
        private static ImageList imageListWithError;
        
        static AvatarImageList() {


            imageList = new ImageList();
            imageListWithError = new ImageList();
            imageList.Images.Clear();
            imageListWithError.Images.Clear();

            // Colour depth and size are set before any image is added, so each image is stored at
            // 56x71 with 32-bit colour.
            imageList.ColorDepth = ColorDepth.Depth32Bit;
            imageListWithError.ColorDepth = ColorDepth.Depth32Bit;
            imageList.ImageSize = new Size(56, 71);
            imageListWithError.ImageSize = new Size(56, 71);


            imageList.Images.Add(Properties.Resources.Avatar1);
            imageList.Images.Add(Properties.Resources.Avatar1f);

            imageList.Images.Add(Properties.Resources.Avatar2);
            imageList.Images.Add(Properties.Resources.Avatar2f);

            imageList.Images.Add(Properties.Resources.Avatar3);
            imageList.Images.Add(Properties.Resources.Avatar3f);

            imageList.Images.Add(Properties.Resources.Avatar4);
            imageList.Images.Add(Properties.Resources.Avatar4f);

            imageList.Images.Add(Properties.Resources.Avatar5);
            imageList.Images.Add(Properties.Resources.Avatar5f);

            imageList.Images.Add(Properties.Resources.Avatar6);
            imageList.Images.Add(Properties.Resources.Avatar6f);

            imageList.Images.Add(Properties.Resources.Avatar7);
            imageList.Images.Add(Properties.Resources.Avatar7f);

            imageList.Images.Add(Properties.Resources.Avatar8);
            imageList.Images.Add(Properties.Resources.Avatar8f);

            imageList.Images.Add(Properties.Resources.Avatar9);
            imageList.Images.Add(Properties.Resources.Avatar9f);

            imageList.Images.Add(Properties.Resources.Avatar10);
            imageList.Images.Add(Properties.Resources.Avatar10f);

            imageList.Images.Add(Properties.Resources.Avatar11);
            imageList.Images.Add(Properties.Resources.Avatar11f);


            imageList.Images.Add(Properties.Resources.Avatar12);
            imageList.Images.Add(Properties.Resources.Avatar12f);

            imageList.Images.Add(Properties.Resources.Jetdog);


            // These adds must stay in step with the ones above. Indexes 0 to 24 must mean the same
            // avatar in both lists, or the two lists will show different images for one index.
            imageListWithError.Images.Add(Properties.Resources.Avatar1);
            imageListWithError.Images.Add(Properties.Resources.Avatar1f);

            imageListWithError.Images.Add(Properties.Resources.Avatar2);
            imageListWithError.Images.Add(Properties.Resources.Avatar2f);

            imageListWithError.Images.Add(Properties.Resources.Avatar3);
            imageListWithError.Images.Add(Properties.Resources.Avatar3f);

            imageListWithError.Images.Add(Properties.Resources.Avatar4);
            imageListWithError.Images.Add(Properties.Resources.Avatar4f);

            imageListWithError.Images.Add(Properties.Resources.Avatar5);
            imageListWithError.Images.Add(Properties.Resources.Avatar5f);

            imageListWithError.Images.Add(Properties.Resources.Avatar6);
            imageListWithError.Images.Add(Properties.Resources.Avatar6f);

            imageListWithError.Images.Add(Properties.Resources.Avatar7);
            imageListWithError.Images.Add(Properties.Resources.Avatar7f);

            imageListWithError.Images.Add(Properties.Resources.Avatar8);
            imageListWithError.Images.Add(Properties.Resources.Avatar8f);

            imageListWithError.Images.Add(Properties.Resources.Avatar9);
            imageListWithError.Images.Add(Properties.Resources.Avatar9f);

            imageListWithError.Images.Add(Properties.Resources.Avatar10);
            imageListWithError.Images.Add(Properties.Resources.Avatar10f);

            imageListWithError.Images.Add(Properties.Resources.Avatar11);
            imageListWithError.Images.Add(Properties.Resources.Avatar11f);


            imageListWithError.Images.Add(Properties.Resources.Avatar12);
            imageListWithError.Images.Add(Properties.Resources.Avatar12f);

            imageListWithError.Images.Add(Properties.Resources.Jetdog);

            // This must stay the last add, because getImage reads the fallback from the final
            // slot.
            imageListWithError.Images.Add(Properties.Resources.AvatarMissing);
            
        }


        static public ImageList getList() {
            return imageList;
        }

        /// <summary>
        /// Returns the avatar at index when 0 &lt;= index &lt; 25. Any other value gives
        /// AvatarMissing: -1 fails the first test, and 25 fails the count test since 25 &gt; 25 is
        /// false.
        /// </summary>
        static public Image getImage(int index) {
            if (index > -1 && imageList.Images.Count > index) {
                return imageList.Images[index];
            } else {
               // Count-1 is 25 here, the slot of AvatarMissing, which only this list holds.
               return imageListWithError.Images[imageListWithError.Images.Count-1];
            }
        }

        static public ImageList getListWithErrorImage() {
            return imageListWithError;
        }


    }

}
