// Stand-in for the Aga.Controls TreeViewAdv library (TreeViewAdv, TreeNodeAdv, TreeColumn): a
// Control hosting a WinForms TreeView that shows a TreeModel, loads children on demand through
// Expanding and reports selection changes. Only the members callers use.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Windows.Forms;
using Aga.Controls.Tree.NodeControls;

namespace Aga.Controls.Tree
{
    /// <summary>
    /// A TreeViewAdv here is a standard WinForms TreeView plus a one-line header label, and it
    /// rebuilds the children of a node on each StructureChanged. The Aga.Controls TreeViewAdv draws
    /// its rows and columns itself.
    /// </summary>
    public enum TreeSelectionMode
    {
        Single,
        Multi,
        MultiSameParent
    }

    public class TreeNodeAdv
    {
        internal TreeNodeAdv(Node node)
        {
            Tag = node;
        }

        /// <summary>The model node shown by this tree node.</summary>
        public object Tag { get; private set; }
    }

    public class TreeViewAdvEventArgs : EventArgs
    {
        public TreeViewAdvEventArgs(TreeNodeAdv node)
        {
            Node = node;
        }

        public TreeNodeAdv Node { get; private set; }
    }

    public class TreeColumn
    {
        public TreeColumn()
        {
            Header = string.Empty;
            Width = 50;
        }

        public string Header { get; set; }
        public int Width { get; set; }
    }

    public class TreeViewAdv : Control
    {
        private const string PLACEHOLDER = "\u0001";
        private readonly TreeView m_tree = new TreeView();
        private readonly Label m_header = new Label();
        private readonly ImageList m_images = new ImageList();
        private readonly Dictionary<Node, TreeNode> m_map = new Dictionary<Node, TreeNode>();
        private readonly Collection<TreeColumn> m_columns = new Collection<TreeColumn>();
        private readonly Collection<NodeControl> m_nodeControls = new Collection<NodeControl>();
        private TreeModel m_model;
        private bool m_useColumns;

        public event EventHandler SelectionChanged;
        public event EventHandler<TreeViewAdvEventArgs> Expanding;

        public TreeViewAdv()
        {
            m_tree.Dock = DockStyle.Fill;
            m_tree.HideSelection = false;
            m_tree.ImageList = m_images;
            m_tree.BeforeExpand += Tree_BeforeExpand;
            m_tree.AfterSelect += Tree_AfterSelect;
            m_header.Dock = DockStyle.Top;
            m_header.Height = 20;
            m_header.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            m_header.Visible = false;
            Controls.Add(m_tree);
            Controls.Add(m_header);
        }

        public System.Windows.Forms.BorderStyle BorderStyle
        {
            get { return m_tree.BorderStyle; }
            set { m_tree.BorderStyle = value; }
        }

        /// <summary>
        /// DragDropMarkColor is only stored, since nothing here draws drag marks, whereas
        /// TreeViewAdv paints its drop mark in this color.
        /// </summary>
        public Color DragDropMarkColor { get; set; }

        public Color LineColor
        {
            get { return m_tree.LineColor; }
            set { m_tree.LineColor = value; }
        }

        public bool FullRowSelect
        {
            get { return m_tree.FullRowSelect; }
            set { m_tree.FullRowSelect = value; }
        }

        public bool LoadOnDemand { get; set; }

        /// <summary>
        /// SelectionMode is only stored. The hosted TreeView selects one node at a time, so Multi
        /// and MultiSameParent act as Single, unlike in TreeViewAdv.
        /// </summary>
        public TreeSelectionMode SelectionMode { get; set; }

        public bool ShowLines
        {
            get { return m_tree.ShowLines; }
            set { m_tree.ShowLines = value; }
        }

        public int RowHeight
        {
            get { return m_tree.ItemHeight; }
            set { m_tree.ItemHeight = value; }
        }

        public bool UseColumns
        {
            get { return m_useColumns; }
            set { m_useColumns = value; UpdateHeader(); }
        }

        public Collection<TreeColumn> Columns
        {
            get { return m_columns; }
        }

        public Collection<NodeControl> NodeControls
        {
            get { return m_nodeControls; }
        }

        public TreeModel Model
        {
            get { return m_model; }
            set
            {
                if (m_model != null)
                    m_model.StructureChanged -= Model_StructureChanged;
                m_model = value;
                if (m_model != null)
                    m_model.StructureChanged += Model_StructureChanged;
                m_map.Clear();
                m_tree.Nodes.Clear();
                if (m_model != null)
                    Model_StructureChanged(m_model.Root);
            }
        }

        public TreeNodeAdv SelectedNode
        {
            get
            {
                TreeNode tn = m_tree.SelectedNode;
                return tn == null ? null : (TreeNodeAdv)tn.Tag;
            }
            set
            {
                TreeNode tn = null;
                if (value != null)
                    m_map.TryGetValue((Node)value.Tag, out tn);
                m_tree.SelectedNode = tn;
            }
        }

        public void BeginUpdate()
        {
            m_tree.BeginUpdate();
        }

        public void EndUpdate()
        {
            UpdateHeader();
            m_tree.EndUpdate();
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            m_tree.Focus();
        }

        /// <summary>
        /// Only the first column's Header is shown, in one label across the whole width, and Width
        /// is ignored; TreeViewAdv draws a header for each column at its Width.
        /// </summary>
        private void UpdateHeader()
        {
            m_header.Visible = m_useColumns && m_columns.Count > 0;
            if (m_columns.Count > 0)
                m_header.Text = m_columns[0].Header;
        }

        /// <summary>Rebuilds the tree nodes under the changed model node.</summary>
        private void Model_StructureChanged(Node parent)
        {
            TreeNodeCollection target;
            if (parent == m_model.Root)
                target = m_tree.Nodes;
            else
            {
                TreeNode parentNode;
                if (!m_map.TryGetValue(parent, out parentNode))
                    return; // not shown yet
                target = parentNode.Nodes;
            }
            foreach (TreeNode old in target)
                Unmap(old);
            target.Clear();
            foreach (Node child in parent.Nodes)
                target.Add(Build(child));
        }

        private void Unmap(TreeNode tn)
        {
            TreeNodeAdv adv = tn.Tag as TreeNodeAdv;
            if (adv != null)
                m_map.Remove((Node)adv.Tag);
            foreach (TreeNode child in tn.Nodes)
                Unmap(child);
        }

        private TreeNode Build(Node node)
        {
            TreeNodeAdv adv = new TreeNodeAdv(node);
            TreeNode tn = new TreeNode(TextOf(adv, node));
            tn.Tag = adv;
            Image icon = IconOf(adv);
            if (icon != null)
            {
                string key = "n" + m_images.Images.Count;
                m_images.Images.Add(key, icon);
                tn.ImageKey = key;
                tn.SelectedImageKey = key;
            }
            m_map[node] = tn;
            foreach (Node child in node.Nodes)
                tn.Nodes.Add(Build(child));
            if (node.Nodes.Count == 0 && !node.IsLeaf && LoadOnDemand)
                tn.Nodes.Add(PLACEHOLDER); // shows the expander until Expanding loads the children
            return tn;
        }

        /// <summary>
        /// The text comes from the first NodeTextBox whose bound value is not null, and Column is
        /// ignored; TreeViewAdv draws every node control in its own column.
        /// </summary>
        private string TextOf(TreeNodeAdv adv, Node node)
        {
            foreach (NodeControl nc in m_nodeControls)
            {
                NodeTextBox tb = nc as NodeTextBox;
                if (tb != null)
                {
                    object v = tb.GetValue(adv);
                    if (v != null)
                        return v.ToString();
                }
            }
            return node.Text;
        }

        private Image IconOf(TreeNodeAdv adv)
        {
            foreach (NodeControl nc in m_nodeControls)
            {
                NodeStateIcon si = nc as NodeStateIcon;
                if (si != null)
                    return si.GetValue(adv) as Image;
            }
            return null;
        }

        private void Tree_BeforeExpand(object sender, TreeViewCancelEventArgs e)
        {
            TreeNodeAdv adv = (TreeNodeAdv)e.Node.Tag;
            if (Expanding != null)
                Expanding(this, new TreeViewAdvEventArgs(adv));
            // Children still missing after Expanding: drop the expander placeholder.
            if (e.Node.Nodes.Count == 1 && e.Node.Nodes[0].Tag == null && e.Node.Nodes[0].Text == PLACEHOLDER)
                e.Node.Nodes.Clear();
        }

        private void Tree_AfterSelect(object sender, TreeViewEventArgs e)
        {
            if (SelectionChanged != null)
                SelectionChanged(this, EventArgs.Empty);
        }
    }
}
