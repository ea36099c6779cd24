// Stands in for the DevExpress.Utils layout event types (a saved layout's version check) and the
// DevExpress.Utils.Drawing enums that the controls share.
using System;

namespace DevExpress.Utils
{
    public enum GroupElementLocation { AfterText }

    public class LayoutAllowEventArgs : EventArgs
    {
        public LayoutAllowEventArgs(string previousVersion) { PreviousVersion = previousVersion; }
        public string PreviousVersion { get; }
        public bool Allow { get; set; } = true;
    }
    public delegate void LayoutAllowEventHandler(object sender, LayoutAllowEventArgs e);

    public class LayoutUpgadeEventArgs : EventArgs
    {
        public LayoutUpgadeEventArgs(string previousVersion) { PreviousVersion = previousVersion; }
        public string PreviousVersion { get; }
    }
    public delegate void LayoutUpgadeEventHandler(object sender, LayoutUpgadeEventArgs e);

    public class ImageCollectionStreamer { }
}

namespace DevExpress.Utils.Drawing
{
    public enum ImageLayoutMode { Default, ZoomInside }
}
