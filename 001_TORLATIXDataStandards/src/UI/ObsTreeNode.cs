/*
 * Holds a tree node for the Aga.Controls tree model that carries observation data alongside its
 * display text. The data is a type string, key, code, observation text, icon and leaf flag. All of
 * it is set through the constructor, and every item except the leaf flag can be changed later
 * through properties.
 */
using System;
using System.ComponentModel;
using System.Drawing;

namespace TORLATIX.Data.Standards.UI
{
    internal class ObsTreeNode : Aga.Controls.Tree.Node
	{
        private string m_Type = null;
        private Guid m_Key = Guid.Empty;
        private string m_Code = null;
        private string m_obsText = null;
        public Image m_Icon = null;
        private bool m_isLeaf = false;

		public ObsTreeNode(string text, string type, Guid key, string code, string obsText, Image icon, bool isLeaf) : base(text)
		{
            m_Type = type;
            m_Key = key;
            m_Code = code;
            m_obsText = obsText;
            m_Icon = icon;
            m_isLeaf = isLeaf;
		}

        public string Type
        {
            get { return m_Type; }
            set { m_Type = value; }
        }
        public Guid Key
        {
            get { return m_Key; }
            set { m_Key = value; }
        }
        public override string Text
        {
            get { return base.Text; }
            set { base.Text = value; }
        }
		public string Code
		{
			get { return m_Code; }
			set { m_Code = value; }
		}
		public string ObsText
		{
			get { return m_obsText; }
			set { m_obsText = value; }
		}
		internal Image Icon
		{
			get { return m_Icon; }
			set { m_Icon = value; }
		}
        /// <summary>
        /// Has no setter, so the leaf state is fixed by the constructor argument for the node's
        /// lifetime.
        /// </summary>
        [ReadOnly(true)]
        public override bool IsLeaf
        {
            get { return m_isLeaf; }
        }
        
        /// <summary>
        /// Not an override, so it applies only to calls through an ObsTreeNode reference.
        /// </summary>
        public Type GetType()
        {
            return typeof(ObsTreeNode);
        }
	}
}
