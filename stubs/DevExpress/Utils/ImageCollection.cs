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
        public Image this[int index] => index >= 0 && index < Images.Count ? Images[index] : null;
    }
}
