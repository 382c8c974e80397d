// Stand-in for DevExpress XtraTreeList: options, appearances, hit info, event arguments and enums of the
// TreeList stand-in.
using System;
using System.Drawing;
using DevExpress.Utils;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;

namespace DevExpress.XtraTreeList
{
    public enum ShowButtonModeEnum { Default, ShowAlways, ShowForFocusedRow, ShowForFocusedCell, ShowOnlyInEditor }

    public enum HitInfoType { None, Empty, Cell, Button, StateImage, Column, RowIndicator, Row }

    public class TreeListHitInfo
    {
        public HitInfoType HitInfoType { get; internal set; }
        public TreeListNode Node { get; internal set; }
        internal TreeListColumn Column { get; set; }
    }

    public class NodeEventArgs : EventArgs
    {
        public NodeEventArgs(TreeListNode node) { Node = node; }
        public TreeListNode Node { get; }
    }

    public delegate void NodeEventHandler(object sender, NodeEventArgs e);

    public class GetStateImageEventArgs : NodeEventArgs
    {
        public GetStateImageEventArgs(TreeListNode node) : base(node) { NodeImageIndex = node.StateImageIndex; }
        public int NodeImageIndex { get; set; }
    }

    public delegate void GetStateImageEventHandler(object sender, GetStateImageEventArgs e);

    public abstract class TreeListOptionsBase
    {
        internal TreeList Owner;
        protected void Changed() => Owner?.LayoutChanged();
    }

    public class TreeListOptionsBehavior : TreeListOptionsBase
    {
        bool editable = true, dragNodes;
        public bool AutoFocusNewNode { get; set; }
        public bool AutoMoveRowFocus { get; set; }
        public bool AutoNodeHeight { get; set; } = true;
        public bool Editable { get => editable; set { editable = value; Changed(); } }
        public bool DragNodes { get => dragNodes; set { dragNodes = value; Changed(); } }
    }

    public class TreeListOptionsMenu : TreeListOptionsBase
    {
        public bool EnableColumnMenu { get; set; } = true;
        public bool EnableFooterMenu { get; set; } = true;
    }

    public class TreeListOptionsView : TreeListOptionsBase
    {
        bool showButtons = true, showColumns = true, showHorzLines = true, showIndicator = true, showVertLines = true;
        public bool EnableAppearanceEvenRow { get; set; }
        public bool EnableAppearanceOddRow { get; set; }
        public bool ShowButtons { get => showButtons; set { showButtons = value; Changed(); } }
        public bool ShowColumns { get => showColumns; set { showColumns = value; Changed(); } }
        public bool ShowHorzLines { get => showHorzLines; set { showHorzLines = value; Changed(); } }
        public bool ShowIndicator { get => showIndicator; set { showIndicator = value; Changed(); } }
        public bool ShowVertLines { get => showVertLines; set { showVertLines = value; Changed(); } }
    }

    /// <summary>Appearance of the tree's parts; stored, not applied.</summary>
    public class TreeListAppearanceCollection
    {
        public AppearanceObject Empty { get; } = new AppearanceObject();
        public AppearanceObject EvenRow { get; } = new AppearanceObject();
        public AppearanceObject FocusedCell { get; } = new AppearanceObject();
        public AppearanceObject FocusedRow { get; } = new AppearanceObject();
        public AppearanceObject FooterPanel { get; } = new AppearanceObject();
        public AppearanceObject GroupButton { get; } = new AppearanceObject();
        public AppearanceObject GroupFooter { get; } = new AppearanceObject();
        public AppearanceObject HeaderPanel { get; } = new AppearanceObject();
        public AppearanceObject HideSelectionRow { get; } = new AppearanceObject();
        public AppearanceObject HorzLine { get; } = new AppearanceObject();
        public AppearanceObject OddRow { get; } = new AppearanceObject();
        public AppearanceObject Preview { get; } = new AppearanceObject();
        public AppearanceObject Row { get; } = new AppearanceObject();
        public AppearanceObject SelectedRow { get; } = new AppearanceObject();
        public AppearanceObject TreeLine { get; } = new AppearanceObject();
        public AppearanceObject VertLine { get; } = new AppearanceObject();
    }
}
