using System;
using System.Windows.Forms;

namespace Ralvenor.VoyagerLibrary.Core.WinForms.Persistance
{
    public class SaveInformation
    {
        /// <summary>Appended to the control name in the storage keys.</summary>
        public string AdditionalPrefix { get; set; }
    }

    [Flags]
    public enum ZoomOrientation
    {
        Horizontal = 1,
        Vertical = 2
    }

    public class RestoreInformation
    {
        /// <summary>Zero or less means no limit.</summary>
        public int MaxZoomPixelHorizontal { get; set; }
        public int MaxZoomPixelVertical { get; set; }
        /// <summary>Null counts as true.</summary>
        public bool? SetNegativeCoordinatesToZero { get; set; }
        public bool AutoCorrectPositionAndSize { get; set; }
        public int SuggestZoomPercent { get; set; }
        public int SuggestZoomPercentHorizontal { get; set; }
        public int SuggestZoomPercentVertical { get; set; }
        public FormWindowState SuggestState { get; set; } = FormWindowState.Normal;
        public bool RespectWindowRatio { get; set; }
        public ZoomOrientation ZoomOrientation { get; set; } = ZoomOrientation.Horizontal | ZoomOrientation.Vertical;
        public bool AllowSplitterPercentageRestore { get; set; } = true;
    }

    public class RestoreResult
    {
        public static RestoreResult Empty => new RestoreResult();

        public bool DidMoveForm { get; set; }
    }
}
