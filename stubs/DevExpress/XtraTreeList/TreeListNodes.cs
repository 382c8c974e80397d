// Stand-in for DevExpress XtraTreeList: nodes of the TreeList stand-in (bound records or unbound values).
using System;
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.XtraTreeList.Nodes
{
    public class TreeListNode
    {
        internal object[] values;      // unbound mode: one value per column (by absolute index)
        internal object record;        // bound mode: the record
        internal int Generation;       // bound mode: which build of the tree made the node
        bool expanded;

        internal TreeListNode(TreeList owner, int id, TreeListNode parent)
        {
            TreeList = owner;
            Id = id;
            ParentNode = parent;
            Nodes = new TreeListNodes(owner, this);
            StateImageIndex = -1;
        }

        public TreeList TreeList { get; }
        /// <summary>In bound mode the index of the node's record in the data source.</summary>
        public int Id { get; internal set; }
        public object Tag { get; set; }
        public TreeListNode ParentNode { get; internal set; }
        public TreeListNodes Nodes { get; }
        public bool HasChildren => Nodes.Count > 0;
        int stateImageIndex;
        public int StateImageIndex
        {
            get => stateImageIndex;
            set { if (stateImageIndex != value) { stateImageIndex = value; TreeList?.NodeChanged(); } }
        }

        public bool Expanded
        {
            get => expanded;
            set { if (expanded != value) { expanded = value; TreeList?.LayoutChanged(); } }
        }

        internal int Level => ParentNode == null ? 0 : ParentNode.Level + 1;

        internal bool IsDescendantOf(TreeListNode other)
        {
            for (TreeListNode p = ParentNode; p != null; p = p.ParentNode) if (p == other) return true;
            return false;
        }
    }

    public class TreeListNodes : IEnumerable
    {
        readonly List<TreeListNode> items = new List<TreeListNode>();
        readonly TreeList owner;

        internal TreeListNodes(TreeList owner, TreeListNode parent) { this.owner = owner; ParentNode = parent; }

        internal TreeListNode ParentNode { get; }
        public int Count => items.Count;
        public TreeListNode this[int index] => items[index];
        public IEnumerator GetEnumerator() => items.ToArray().GetEnumerator();

        public void Clear()
        {
            if (ParentNode == null && owner != null) owner.ClearNodes();
            else { items.Clear(); owner?.LayoutChanged(); }
        }

        internal void AddInternal(TreeListNode node) { items.Add(node); node.ParentNode = ParentNode; }
        internal void RemoveInternal(TreeListNode node) => items.Remove(node);
        internal void ClearInternal() => items.Clear();
        internal void Sort(Comparison<TreeListNode> cmp)
        {
            // stable sort keeps the source order of equal keys
            var keyed = new List<KeyValuePair<int, TreeListNode>>();
            for (int i = 0; i < items.Count; i++) keyed.Add(new KeyValuePair<int, TreeListNode>(i, items[i]));
            keyed.Sort((a, b) => { int c = cmp(a.Value, b.Value); return c != 0 ? c : a.Key.CompareTo(b.Key); });
            items.Clear();
            foreach (var kv in keyed) items.Add(kv.Value);
        }
    }
}
