// Stand-in for the Aga.Controls TreeViewAdv library (TreeModel, Node): a model of nodes whose
// changes are reported to the TreeViewAdv showing it. Only the members callers use.
using System;
using System.Collections.ObjectModel;

namespace Aga.Controls.Tree
{
    /// <summary>
    /// Each change to a Nodes collection here reports the whole owner through one StructureChanged,
    /// and adding a node that already has a parent only resets Parent. Aga.Controls instead takes
    /// the node out of its old parent's Nodes first and raises NodesInserted or NodesRemoved.
    /// </summary>
    public class TreeModel
    {
        private readonly Node m_root;

        public TreeModel()
        {
            m_root = new Node();
            m_root.Model = this;
        }

        /// <summary>The top-level nodes.</summary>
        public Collection<Node> Nodes
        {
            get { return m_root.Nodes; }
        }

        internal Node Root
        {
            get { return m_root; }
        }

        /// <summary>Raised with the parent whose children changed (Root for the top level).</summary>
        internal event Action<Node> StructureChanged;

        internal void OnStructureChanged(Node parent)
        {
            if (StructureChanged != null)
                StructureChanged(parent);
        }
    }

    public class Node
    {
        private string m_text;
        private readonly NodeCollection m_nodes;
        internal TreeModel Model;

        public Node() : this(string.Empty)
        {
        }

        public Node(string text)
        {
            m_text = text;
            m_nodes = new NodeCollection(this);
        }

        public virtual string Text
        {
            get { return m_text; }
            set { m_text = value; }
        }

        public virtual bool IsLeaf
        {
            get { return false; }
        }

        public Node Parent { get; internal set; }

        public object Tag { get; set; }

        public Collection<Node> Nodes
        {
            get { return m_nodes; }
        }

        internal TreeModel FindModel()
        {
            Node n = this;
            while (n.Parent != null)
                n = n.Parent;
            return n.Model;
        }

        private sealed class NodeCollection : Collection<Node>
        {
            private readonly Node m_owner;

            public NodeCollection(Node owner)
            {
                m_owner = owner;
            }

            protected override void InsertItem(int index, Node item)
            {
                item.Parent = m_owner;
                base.InsertItem(index, item);
                Changed();
            }

            protected override void RemoveItem(int index)
            {
                this[index].Parent = null;
                base.RemoveItem(index);
                Changed();
            }

            protected override void SetItem(int index, Node item)
            {
                this[index].Parent = null;
                item.Parent = m_owner;
                base.SetItem(index, item);
                Changed();
            }

            protected override void ClearItems()
            {
                foreach (Node n in this)
                    n.Parent = null;
                base.ClearItems();
                Changed();
            }

            private void Changed()
            {
                TreeModel model = m_owner.FindModel();
                if (model != null)
                    model.OnStructureChanged(m_owner);
            }
        }
    }
}
