using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Reflection;
using System.Windows.Forms;

namespace BrowserMaske.Properties
{
    /// <summary>
    /// The mask's pictures; no art ships with the part, so each is a blank image of its size.
    /// </summary>
    internal static class Resources
    {
        internal static Bitmap littleman { get { return new Bitmap(90, 86); } }
        internal static Bitmap Firefox_small { get { return new Bitmap(32, 32); } }
        internal static Bitmap ie_logo_small { get { return new Bitmap(32, 32); } }
        internal static Bitmap Chrome_small { get { return new Bitmap(32, 32); } }
    }

    /// <summary>
    /// The forms' own resources (window and tray icons, image lists, pictures, texts) of the browser
    /// tool's screens: each is blank, as the tree holds no art.
    /// </summary>
    public class BlankResources : ComponentResourceManager
    {
        private readonly string[] icons;

        /// <param name="icons">Names of the icons among the resources, besides those ending in "Icon".</param>
        public BlankResources(Type type, params string[] icons) : base(type)
        {
            this.icons = icons;
        }

        public override string GetString(string name)
        {
            return string.Empty;
        }

        public override string GetString(string name, CultureInfo culture)
        {
            return string.Empty;
        }

        public override object GetObject(string name)
        {
            return GetObject(name, null);
        }

        public override object GetObject(string name, CultureInfo culture)
        {
            if (name.EndsWith("Icon") || Array.IndexOf(icons, name) >= 0)
                return Icon.FromHandle(new Bitmap(16, 16).GetHicon());
            if (!name.EndsWith("ImageStream"))
                return new Bitmap(32, 32);
            // An image list of blank 16 x 16 images, as many as the designers name.
            var images = new Image[5];
            var list = new ImageList();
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
    }
}
