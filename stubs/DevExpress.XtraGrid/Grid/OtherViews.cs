// Stands in for the banded, layout (card gallery) and card views of DevExpress.XtraGrid: they show their columns as
// the grid view does, in one row per record; bands and layout fields keep the settings the designers give them.
using System;
using System.Collections;
using System.Drawing;
using DevExpress.Utils;
using DevExpress.XtraLayout;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;

namespace DevExpress.XtraGrid.Views.BandedGrid
{
    public class BandedGridColumn : GridColumn
    {
    }

    public class GridBand
    {
        public GridBand() { Columns = new BandedGridColumnCollection(); }
        public string Name { get; set; }
        public string Caption { get; set; }
        public bool Visible { get; set; } = true;
        public int Width { get; set; } = 75;
        public BandedGridColumnCollection Columns { get; private set; }
    }

    public class BandedGridColumnCollection : CollectionBase
    {
        internal BandedGridColumnCollection() { }
        public int Add(BandedGridColumn c) { return List.Add(c); }
    }
    public class GridBandCollection : CollectionBase
    {
        public int Add(GridBand b) { return List.Add(b); }
        public void AddRange(GridBand[] bands) { foreach (var b in bands) Add(b); }
    }

    public class BandedGridView : GridView
    {
        public BandedGridView() { }
        public GridBandCollection Bands { get; } = new GridBandCollection();
        internal protected override GridColumn CreateColumn() { return new BandedGridColumn(); }
    }
    public class AdvBandedGridView : BandedGridView
    {
        public AdvBandedGridView() { }
    }
}

namespace DevExpress.XtraGrid.Views.Layout
{
    public enum LayoutViewMode { SingleRecord, Row, Column, MultiRow, MultiColumn, Carousel }
    public enum ScrollBarOrientation { Default, Horizontal, Vertical }

    public class LayoutViewField : LayoutControlItem
    {
        public int EditorPreferredWidth { get; set; }
    }

    public class LayoutViewCard : LayoutControlGroup { }

    public class LayoutViewOptionsView
    {
        public LayoutViewMode ViewMode { get; set; }
    }
    public class LayoutViewOptionsMultiRecordMode
    {
        public ScrollBarOrientation MultiRowScrollBarOrientation { get; set; }
    }
    public class LayoutViewAppearances : GridViewAppearances
    {
        public AppearanceObject CardCaption { get; } = new AppearanceObject();
        public AppearanceObject FocusedCardCaption { get; } = new AppearanceObject();
        public AppearanceObject SelectedCardCaption { get; } = new AppearanceObject();
        public AppearanceObject HideSelectionCardCaption { get; } = new AppearanceObject();
        public AppearanceObject SeparatorLine { get; } = new AppearanceObject();
        public AppearanceObject FieldValue { get; } = new AppearanceObject();
        public AppearanceObject FieldCaption { get; } = new AppearanceObject();
        public AppearanceObject EmptySpace { get; } = new AppearanceObject();
    }

    public class LayoutView : ColumnView
    {
        public LayoutView() { }
        public LayoutViewOptionsView OptionsView { get; } = new LayoutViewOptionsView();
        public LayoutViewOptionsMultiRecordMode OptionsMultiRecordMode { get; } = new LayoutViewOptionsMultiRecordMode();
        public LayoutViewCard TemplateCard { get; set; } = new LayoutViewCard();
        public Size CardMinSize { get; set; }
        public LayoutGroupItemCollection HiddenItems { get; } = new LayoutControlGroup().Items;
        internal protected override GridColumn CreateColumn() { return new Columns.LayoutViewColumn(); }
    }
}

namespace DevExpress.XtraGrid.Columns
{
    public class LayoutViewColumn : GridColumn
    {
        public DevExpress.XtraGrid.Views.Layout.LayoutViewField LayoutViewField { get; set; }
    }
}

namespace DevExpress.XtraGrid.Views.Card
{
    public class CardView : ColumnView
    {
        public CardView() { }
        public Layout.LayoutViewAppearances Appearance { get; } = new Layout.LayoutViewAppearances();
        public int FocusedCardTopFieldIndex { get; set; }
        public int DetailHeight { get; set; } = 350;
        public ScrollVisibility VertScrollVisibility { get; set; }
    }
}
