using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Reflection;
using System.Windows.Forms;

namespace Obrotia.MoneyManager.Properties
{
    /// <summary>
    /// The forms' own resources (window icons, image lists, pictures). No art ships with the part: each is blank.
    /// </summary>
    internal class BlankResources : ComponentResourceManager
    {
        public BlankResources(Type type) : base(type)
        {
        }

        public override object GetObject(string name)
        {
            return GetObject(name, null);
        }

        public override object GetObject(string name, CultureInfo culture)
        {
            if (name.EndsWith("Icon"))
            {
                return Icon.FromHandle(new Bitmap(16, 16).GetHicon());
            }
            if (name.EndsWith("ImageStream"))
            {
                // An image list of blank 16 x 16 images, as many as the designer names.
                Image[] images = new Image[8];
                ImageList list = new ImageList();
                for (int i = 0; i < images.Length; i++)
                {
                    images[i] = new Bitmap(16, 16);
                    list.Images.Add(images[i]);
                }
                ImageListStreamer stream = list.ImageStream;
                // Mono's stream of a list holds no images of its own, and a list given it stays empty: it gets them here.
                FieldInfo field = typeof(ImageListStreamer).GetField("images", BindingFlags.NonPublic | BindingFlags.Instance);
                if (field != null && field.GetValue(stream) == null)
                {
                    field.SetValue(stream, images);
                    typeof(ImageListStreamer).GetField("image_size", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(stream, new Size(16, 16));
                }
                return stream;
            }
            return new Bitmap(32, 32);
        }
    }
}
