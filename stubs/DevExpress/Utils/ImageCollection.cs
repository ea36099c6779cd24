// Stands in for DevExpress.Utils.ImageCollection: a component that holds a list of images of one size.
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.Utils
{
    public class ImageCollection : Component, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public ImageCollection() { }
        public ImageCollection(IContainer container) : this() { container?.Add(this); }

        public List<Image> Images { get; } = new List<Image>();
        public Size ImageSize { get; set; } = new Size(16, 16);
        public object ImageStream { get; set; }
        public int Count => Images.Count;
        public Image this[int index] => index >= 0 && index < Images.Count ? Images[index] : null;
        public void AddImage(Image image) { Images.Add(image); }
        public void Clear() { Images.Clear(); }
    }
}
