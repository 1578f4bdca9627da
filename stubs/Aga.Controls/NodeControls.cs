// Stand-in for the Aga.Controls TreeViewAdv library (node controls): they name the node property
// a TreeViewAdv shows as text or icon. Only the members callers use.
using System.Reflection;

namespace Aga.Controls.Tree.NodeControls
{
    public abstract class NodeControl
    {
        /// <summary>Index of the column the control is drawn in.</summary>
        public int Column { get; set; }
    }

    public abstract class BindableControl : NodeControl
    {
        public string DataPropertyName { get; set; }

        /// <summary>Value of the bound public property of the node's model object, or null.</summary>
        public object GetValue(TreeNodeAdv node)
        {
            if (node == null || node.Tag == null || string.IsNullOrEmpty(DataPropertyName))
                return null;
            PropertyInfo pi = node.Tag.GetType().GetProperty(DataPropertyName,
                BindingFlags.Public | BindingFlags.Instance);
            return pi == null ? null : pi.GetValue(node.Tag, null);
        }
    }

    public class NodeTextBox : BindableControl
    {
    }

    public class NodeStateIcon : BindableControl
    {
    }
}
