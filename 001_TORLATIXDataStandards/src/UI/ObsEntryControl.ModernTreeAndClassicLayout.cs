/*
 * Builds and drives the code-selection UI of the entry control. It has a tree of code classes,
 * base codes and two levels of character extensions, filled as nodes expand, plus the classic
 * toolstrip-and-panel layout and a vertical command strip. Tree events go to the *Node_Click
 * methods, which store the chosen item in m_codeClass, m_baseCode, m_charExt1 or m_charExt2 and
 * clear deeper selections unless m_presetMode is set. They also fill the observation code, text
 * and tooltip, and build the quantity form when the item lists no children. Quantity inputs live
 * in Panel2 of m_quantContainer, so the subparameter and toggle-list layouts remove and re-add
 * their caption and input there on each change.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;  // unfortunately neccessary for Aga tree control
using Aga.Controls.Tree;

namespace TORLATIX.Data.Standards.UI 
{
    /// =======================================================
    /// <summary>
    /// Database ObsEntry User Control
    /// </summary>
    public partial class ObsEntryControl : UserControl
    {
        /// -----------------------------------------------------
        /// <summary>
        /// ModernSubparamLayout
        /// </summary>
        /// <param name="memo"></param>
        private void ModernSubparamLayout(ObsQuantValue memo)
        {
            // Shows or hides the m_o1Value caption and input according to the item chosen in the
            // memo value's combo box. memo.Input must be a ComboBox whose items are ListItem
            // objects. The selected item's Param_ID is looked up in m_params: a match places a
            // fresh, empty m_o1Value field for that parameter, while no match takes the field
            // away.
            ComboBox comboBox = (ComboBox)memo.Input;

            try
            {
                ListItem item = (ListItem)comboBox.SelectedItem;
                Param param = Param.FindByParamID(m_params, item.Param_ID);
                if (param != null)
                {
                    // Records the current m_memValue text in m_memoFmt before the subparameter
                    // field is rebuilt.
                    m_memoFmt.OriginalText = m_memValue.ToString();
                    // Without removing the previous pair first, picking another item would add a
                    // second caption and input at the same rows.
                    if (m_o1Value.InUse) // subparam layout must be dynamic
                    {
                        m_quantContainer.Panel2.Controls.Remove(m_o1Value.Caption);
                        m_quantContainer.Panel2.Controls.Remove(m_o1Value.Input);
                    }
                    m_o1Value.Parameter1 = param;
                    // The field is reset for the new parameter, so no earlier value carries over
                    // into it.
                    m_o1Value.OriginalValue = null;
                    m_o1Value.TextValue = "";
                    m_o1Value.InUse = true;

                    //create & place it:
                    Label c1 = m_o1Value.CreateLabel();
                    // Caption and input take consecutive rows starting at row m_bakzPos. With
                    // m_bakzPos 3 and m_quantHeight 24, the caption sits at y 72 and the input at
                    // y 96. Tab indexes follow the same pair: m_bakzIndex and m_bakzIndex + 1.
                    c1.Location = new Point(0, m_bakzPos * m_quantHeight);
                    c1.Size = new Size(m_quantWidth, m_quantHeight);
                    c1.Dock = DockStyle.None;
                    c1.TabIndex = m_bakzIndex;

                    Control c2 = m_o1Value.Create(m_profile);
                    c2.Location = new Point(0, (m_bakzPos + 1) * m_quantHeight);
                    c2.Size = new Size(m_quantWidth, m_quantWidth);
                    c2.Dock = DockStyle.None;
                    c2.TabIndex = m_bakzIndex + 1;

                    m_quantContainer.Panel2.Controls.Add(c1);
                    m_quantContainer.Panel2.Controls.Add(c2);
                    m_o1Value.Visible = true;
                }
                else
                {
                    // No matching parameter: the field is marked unused and its controls are taken
                    // out of the panel. Removing a control that isn't in the collection leaves the
                    // collection as it is.
                    m_o1Value.InUse = false;
                    m_quantContainer.Panel2.Controls.Remove(m_o1Value.Caption);
                    m_quantContainer.Panel2.Controls.Remove(m_o1Value.Input);
                }
            }
            catch (CatalogError ce)
            {
                // Only CatalogError is caught here and handed to CatalogError._throw at
                // ErrorLevel.Medium. Other exceptions, such as a failed cast, reach the caller.
                CatalogError._throw(this, ce, ErrorLevel.Medium); 
            }
        }

        /// -----------------------------------------------------
        /// <summary>
        /// Align subbox for switching BaseCode of ExtensionChar
        /// </summary>
        /// <param name="char1"></param>
        private void ModernToggleListLayout(ObsQuantValue char1)
        {
            // Fills the m_c2Value combo with every entry of char1's combo except the selected one,
            // so the second choice can't repeat the first. The second field is placed at rows
            // m_dandasPos and m_dandasPos + 1.
            ComboBox comboBox = (ComboBox)char1.Input;

            try
            {
                // The array holds one slot fewer than the combo because the selected entry is
                // skipped. With entries A, B, C, D and C selected, items becomes A, B, D. This
                // sizing requires the selected item to be one of the combo's own entries.
                ListItem[] items = new ListItem[comboBox.Items.Count - 1];

                int i = 0;
                for (int j = 0; j < comboBox.Items.Count; j++)
                    if ((ListItem)comboBox.Items[j] != (ListItem)(comboBox.SelectedItem))
                        items[i++] = (ListItem)comboBox.Items[j];

                // A combo with a single entry leaves items empty, so the second field is removed
                // rather than shown with nothing to pick.
                if (items.Length > 0)
                {
                    if (m_c2Value.InUse) // subparam layout must be dynamic
                    {
                        m_quantContainer.Panel2.Controls.Remove(m_c2Value.Caption);
                        m_quantContainer.Panel2.Controls.Remove(m_c2Value.Input);
                    }
                    // The second field takes its parameter from m_c1Value, not from char1, and
                    // starts empty.
                    m_c2Value.Parameter1 = m_c1Value.Parameter1;
                    m_c2Value.OriginalValue = null;
                    m_c2Value.TextValue = "";
                    m_c2Value.InUse = true;
                    
                    //create & place it:
                    Label c1 = m_c2Value.CreateLabel();
                    // Same two-row placement as the subparameter field, here from row m_dandasPos,
                    // with tab indexes m_dandasIndex and m_dandasIndex + 1.
                    c1.Location = new Point(0, m_dandasPos * m_quantHeight);
                    c1.Size = new Size(m_quantWidth, m_quantHeight);
                    c1.Dock = DockStyle.None;
                    c1.TabIndex = m_dandasIndex;

                    ComboBox c2 = (ComboBox)m_c2Value.Create(m_profile);
                    c2.Location = new Point(0, (m_dandasPos + 1) * m_quantHeight);
                    c2.Size = new Size(m_quantWidth, m_quantWidth);
                    c2.Dock = DockStyle.None;
                    c2.TabIndex = m_dandasIndex + 1;

                    // Binding the filtered array as DataSource shows the property named by
                    // ListItem.CAPTION_PROPERTY. The property named by CatalogRow.ITEM_PROPERTY
                    // becomes the selected value.
                    c2.DataSource = items;
                    c2.DisplayMember = ListItem.CAPTION_PROPERTY;
                    c2.ValueMember = CatalogRow.ITEM_PROPERTY;

                    m_quantContainer.Panel2.Controls.Add(c1);
                    m_quantContainer.Panel2.Controls.Add(c2);
                    m_c2Value.Visible = true;
                }
                else
                {
                    m_c2Value.InUse = false;
                    m_quantContainer.Panel2.Controls.Remove(m_c2Value.Caption);
                    m_quantContainer.Panel2.Controls.Remove(m_c2Value.Input);
                }
            }
            catch (CatalogError ce)
            {
                CatalogError._throw(this, ce, ErrorLevel.Medium);
            }

        }

        /// -----------------------------------------------------
        /// <summary>
        /// Modern Command
        /// </summary>
        /// <param name="tabIndex"></param>
        /// <returns></returns>
        private int ModernCmdLayout(int tabIndex)
        {
            // Builds the vertical command strip docked at the right edge, with OK, Cancel and
            // Delete buttons and an optional Rate button. bottomHeight is the space below
            // m_topLabel, and every button height is derived from it. The method returns 0 on
            // every path.
            int bottomHeight = Height - m_topLabel.Bottom; 

            // Modern: construct command strip
            //==============================
            m_cmdStrip = new ToolStrip();
            m_cmdStrip.SuspendLayout();
            m_cmdStrip.Name = "stripCommand";
            // Dock Right lets the layout engine place and stretch the strip, so this Location and
            // Size only hold until the first layout pass.
            m_cmdStrip.Location = new Point(Width - m_buttonWidth, Height - bottomHeight);
            m_cmdStrip.Size = new Size(m_buttonHeight, bottomHeight);
            m_cmdStrip.GripStyle = ToolStripGripStyle.Hidden;
            m_cmdStrip.TabIndex = 2;
            m_cmdStrip.Text = "";
            m_cmdStrip.AutoSize = false;
            m_cmdStrip.Dock = DockStyle.Right;
            // Buttons stack top to bottom. Items that don't fit go to the overflow menu instead of
            // being clipped.
            m_cmdStrip.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow;
            m_cmdStrip.AllowMerge = false;
            // The ImageIndex values below index into imageCmd: 0 for OK, 1 for Cancel, 6 for
            // Delete and 7 for Rate.
            m_cmdStrip.ImageList = imageCmd;
            m_cmdStrip.ImageScalingSize = new System.Drawing.Size(32, 32);

         

            // OK
            //===
            m_buttonOK = new ToolStripButton();
            m_buttonOK.Name = "m_buttonOK";
            // Each button caption is its command text with ObsQuantValue.SHORTCUT_DELIM appended.
            m_buttonOK.Text = CMD_OK_TEXT + ObsQuantValue.SHORTCUT_DELIM;
            m_buttonOK.ToolTipText = "";
            m_buttonOK.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            m_buttonOK.TextImageRelation = TextImageRelation.TextAboveImage;
            // Three equal buttons share the height below the label. With bottomHeight 480, each is
            // 480 / 3 - 10 = 150 pixels tall, which leaves room for the 6-pixel separators.
            m_buttonOK.Size = new Size(m_buttonHeight, bottomHeight / 3 - 10);
            m_buttonOK.AutoSize = false;
            m_buttonOK.ImageIndex = 0;
            // All command buttons, including Rate, use the one CommandButton_Click handler.
            m_buttonOK.Click += new EventHandler(CommandButton_Click);

            // CANCEL
            //=======
            ToolStripSeparator separatorModern1 = new ToolStripSeparator();
            separatorModern1.Name = "separator1";
            separatorModern1.Size = new Size(m_buttonHeight, 6);
            separatorModern1.AutoSize = false;

            ToolStripButton buttonCancelModern = new ToolStripButton();
            buttonCancelModern.Name = "buttonCancel";
            buttonCancelModern.Text = CMD_CANCEL_TEXT + ObsQuantValue.SHORTCUT_DELIM;
            buttonCancelModern.ToolTipText = "";
            buttonCancelModern.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            buttonCancelModern.TextImageRelation = TextImageRelation.TextAboveImage;
            buttonCancelModern.Size = new Size(m_buttonHeight, bottomHeight / 3 - 10);
            buttonCancelModern.AutoSize = false;
            buttonCancelModern.ImageIndex = 1;
            buttonCancelModern.Click += new EventHandler(CommandButton_Click);

            // DELETE
            //=======
            ToolStripSeparator separatorModern2 = new ToolStripSeparator();
            separatorModern2.Name = "separator2";
            separatorModern2.Size = new Size(m_buttonHeight, 6);
            separatorModern2.AutoSize = false;

            ToolStripButton buttonDeleteModern = new ToolStripButton();
            buttonDeleteModern.Name = "buttonDelete";
            buttonDeleteModern.Text = CMD_DEL_TEXT + ObsQuantValue.SHORTCUT_DELIM;
            buttonDeleteModern.ToolTipText ="";
            buttonDeleteModern.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            buttonDeleteModern.TextImageRelation = TextImageRelation.TextAboveImage;
            buttonDeleteModern.Size = new Size(m_buttonHeight, bottomHeight / 3 - 10);
            buttonDeleteModern.AutoSize = false;
            buttonDeleteModern.ImageIndex = 6;
            buttonDeleteModern.Click += new EventHandler(CommandButton_Click);

            // The order of this array is the top-to-bottom order in the vertical stack.
            m_cmdStrip.Items.AddRange(new ToolStripItem[]{
                m_buttonOK, 
                separatorModern1, 
                buttonCancelModern, 
                separatorModern2, 
                buttonDeleteModern}
            );

            // Rate...
            //========
            if ((m_buttonMask & 128L) != 0)
            {
                // divider
                ToolStripSeparator separatorModern3 = new ToolStripSeparator();
                // The Rate button and its divider are added only when m_buttonMask has the bit
                // with value 128 set.
                separatorModern3.Name = "separator3";
                separatorModern3.Size = new Size(m_buttonHeight, 6);
                separatorModern3.AutoSize = false;

                ToolStripButton buttonRate = new ToolStripButton();
                buttonRate.Name = "buttonRate";
                buttonRate.Text = CMD_RATE_TEXT + ObsQuantValue.SHORTCUT_DELIM;
                buttonRate.ToolTipText ="";
                buttonRate.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
                buttonRate.TextImageRelation = TextImageRelation.TextAboveImage;
                // Rate is shorter than the other buttons: with bottomHeight 480 it is 480 / 4 - 20
                // = 100 pixels, against 150 for the others.
                buttonRate.Size = new Size(m_buttonHeight, bottomHeight / 4 - 20);
                buttonRate.AutoSize = false;
                buttonRate.ImageIndex = 7;
                buttonRate.Click += new EventHandler(CommandButton_Click);

                m_cmdStrip.Items.AddRange(new ToolStripItem[]{
                separatorModern3, 
                buttonRate
            });
            }

            return 0;
        }

        /// <summary>
        /// Loads the child items of a tree node when it is expanded.
        /// </summary>
        private void ModernTree_Expanding(object sender, TreeViewAdvEventArgs e)
        {
            // Fills a node's children as the TreeViewAdv expands it. e.Node.Tag holds the model
            // node, which must be an ObsTreeNode. Its Type picks the list method, and the
            // looked-up item is stored in the matching field, so expanding also changes
            // m_codeClass, m_baseCode, m_charExt1 or m_charExt2.
            try
            {
                ObsTreeNode objectNode = (ObsTreeNode)e.Node.Tag;


                // Code class nodes get base codes, and base code nodes get first-level extensions.
                // Both extension levels are filled by ModernExtension2List. Any other Type loads
                // nothing.
                switch (objectNode.Type)
                {
                    case TREEVIEW_CC:

                        m_codeClass = m_currentBase.CodeClassByKey(objectNode.Key);
                        ModernBaseCodeList(objectNode, m_codeClass);
                        break;
                    case TREEVIEW_BC:
                        m_baseCode = m_currentBase.BaseCodeByKey(objectNode.Key);
                        ModernExtension1List(objectNode, m_baseCode);
                        break;
                    case TREEVIEW_E1:
                        m_charExt1 = m_currentBase.CharExtByKey(objectNode.Key);
                        ModernExtension2List(objectNode, m_charExt1);
                        break;
                    case TREEVIEW_E2:
                        // Items at both extension levels are found through
                        // m_currentBase.CharExtByKey with the node's key.
                        m_charExt2 = m_currentBase.CharExtByKey(objectNode.Key);
                        ModernExtension2List(objectNode, m_charExt2);
                        break;
                }

                


            }
            catch (CatalogError ce)
            {
                CatalogError._throw(this, ce, ErrorLevel.Medium);
            }

          
        }


        /// <summary>
        /// Applies the item of the selected tree node.
        /// </summary>
        private void ModernTree_SelectionChanged(object sender, EventArgs e)
        {

            try
            {
                // Runs the same handler a click would, with the selected node's ObsTreeNode as
                // sender and null EventArgs.
                TreeNodeAdv selectedNode = ((TreeViewAdv)sender).SelectedNode;
                // An empty selection applies nothing and keeps the current item fields.
                if (selectedNode == null)
                    return;

                ObsTreeNode objectNode = (ObsTreeNode)selectedNode.Tag;


                switch (objectNode.Type)
                {
                    case TREEVIEW_CC:
                        
                        ModernCodeClassNode_Click(objectNode, null);

                        break;
                    case TREEVIEW_BC:
                        
                        ModernBaseCodeNode_Click(objectNode, null);
                        

                        break;
                    case TREEVIEW_E1:
                        ModernExtension1Node_Click(objectNode, null);
                        
                        break;
                    case TREEVIEW_E2:
                        ModernExtension2Node_Click(objectNode, null);
                        
                        break;
                }


            }
            catch (CatalogError ce)
            {
                CatalogError._throw(this, ce, ErrorLevel.Medium);
            }
        }

       

        /// -----------------------------------------------------
        /// <summary>
        /// ModernCodeClassList
        /// </summary>
        /// <param name="fromCatalog"></param>
        /// <param name="classes"></param>
        private void ModernCodeClassList(Catalog fromCatalog, CodeClass[] classes)
        {
            // Adds one root node per code class to m_codeModel. With no classes, the selection is
            // cleared and the catalog's base codes are listed at root level instead.
            bool isVoid = classes.Length <= 0; 
            if (!isVoid)
            {
                // BeginUpdate and EndUpdate bracket the adds, so the view redraws once after the
                // loop rather than once per node.
                m_codeView.BeginUpdate();

                int tempIconType;
                Image tempIconImage;
                bool tempIsLast;
                string tempItem;

                for (int ic = 0; ic < classes.Length; ic++)
                {

                    // MapClassIcon turns the class's Icon_ID into an index in imageClass, and that
                    // image is copied into a 16 x 16 bitmap for the tree.
                    tempIconType = MapClassIcon(classes[ic].Icon_ID);
                    tempIconImage = new System.Drawing.Bitmap(imageClass.Images[tempIconType], new Size(16, 16));
                    // A class with no base codes is flagged as last; base codes and first-level
                    // extensions follow the same rule below.
                    tempIsLast = classes[ic].BaseCodes().Length <= 0;
                    tempItem = classes[ic].Item;


                    // Code class nodes carry no code or observation text; only the key is kept,
                    // and later lookups use it.
                    Node theNode = new ObsTreeNode(tempItem, TREEVIEW_CC, classes[ic].Key, null, null, tempIconImage, tempIsLast);
                    m_codeModel.Nodes.Add(theNode);
                }
                
                
                m_codeView.EndUpdate();
            }
            else
            {
                try
                {

                    // Reached with an empty class array. ModernCodeClassNode_Click(null, null)
                    // clears m_codeClass and the dependent state, then ModernBaseCodeList(null,
                    // null) lists m_catalog's base codes as root nodes.
                    CodeClass tempClass = fromCatalog.CodeClasses(false)[0];
                    ModernCodeClassNode_Click(null, null);
                    ModernBaseCodeList(null, null);
                }
                catch (CatalogError ce)
                {
                    CatalogError._throw(this, ce, ErrorLevel.Medium);
                }
            }
        }

        /// -----------------------------------------------------
        /// <summary>
        /// ModernCodeClassNode_Click
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ModernCodeClassNode_Click(object sender, EventArgs e)
        {
            

                // Sets the current code class in one of three ways: from a CodeClass, from an
                // ObsTreeNode whose key is looked up in m_catalog, or to null when sender is null.
                // It then empties the observation code, text, tooltip and quantity panel, and
                // notifies listeners for a class that isn't virtual.
                ObsTreeNode node = null;
                if (sender != null)
                {
                    // Only an exact CodeClass type match is taken as a class; any other non-null
                    // sender is cast to ObsTreeNode.
                    if (sender.GetType().Equals(typeof(CodeClass)))
                    {
                        m_codeClass = (CodeClass)sender;
                    } 
                    else
                    { 
                        node = (ObsTreeNode)sender;
                        m_codeClass = m_catalog.CodeClassByKey(node.Key);
                    }
                }
                else
                    m_codeClass = null;

                // Outside preset mode, a new class discards the quantities and every deeper
                // selection. In preset mode those fields are left as they are.
                if (!m_presetMode)
                {
                    ResetQuants();

                    m_baseCode = null;
                    m_charExt1 = null;
                    m_charExt2 = null;
                }
                // A code class has no code or text of its own, so both inputs and the format's
                // original text are emptied.
                m_obsValue.InitialText = "";
                m_txtValue.InitialText = m_textFmt.OriginalText = "";
                m_toolTip.SetToolTip(m_obsText, "");
                // Removes every quantity control; selecting a class never builds a quantity form.
                m_quantContainer.Panel2.Controls.Clear();

                if (m_codeClass != null)
                {
                    // No change is reported for a null or virtual class.
                    if (!m_codeClass.IsVirtual)
                        NotifyItemChanged(ObsEntryTypeFlag.CodeClass, m_codeClass);
                }
            
        }

        /// -----------------------------------------------------
        /// <summary>
        /// ModernBaseCodeList
        /// </summary>
        /// <param name="fromNode"></param>
        /// <param name="fromCodeClass"></param>
        private void ModernBaseCodeList(ObsTreeNode fromNode, CodeClass fromCodeClass)
        {
            // Lists base codes under fromNode, or at root level when fromNode is null; a null
            // fromCodeClass takes them from m_catalog. When the sorted list comes back empty, the
            // first base code of the unsorted call is opened directly, so its extensions or
            // quantities appear without a tree level.
            BaseCode[] codes = null;

            if (fromCodeClass != null)
                codes = fromCodeClass.BaseCodes(true, m_itemSortOrder);
            else
                codes = m_catalog.BaseCodes(true, m_itemSortOrder);

            bool isVoid = codes.Length <= 0;

            if (!isVoid)
            {
                // All base code nodes share imageClass image 17 at 16 x 16; the two extension
                // levels use images 18 and 19.
                Image iconImage = new System.Drawing.Bitmap(imageClass.Images[17], new Size(16, 16));
                m_codeView.BeginUpdate();
                // Existing children are removed first, so expanding the same node again rebuilds
                // its list rather than duplicating it.
                if (fromNode != null)
                    fromNode.Nodes.Clear();

                bool tempIsLast;
                string tempItem;
                for (int bs = 0; bs < codes.Length; bs++)
                {
                    tempIsLast = codes[bs].CharExts().Length <= 0;
                    // m_showCodeList chooses ItemEx over Item as the node text.
                    if (m_showCodeList)
                        tempItem = codes[bs].ItemEx;
                    else
                        tempItem = codes[bs].Item;

                    // Besides the key, base code nodes keep the code and the observation text.
                    Node theNode = new ObsTreeNode(tempItem, TREEVIEW_BC, codes[bs].Key, codes[bs].Code, codes[bs].ObsText, iconImage, tempIsLast);
                    if (fromNode != null)
                        fromNode.Nodes.Add(theNode);
                    else
                        m_codeModel.Nodes.Add(theNode);
                }
                m_codeView.EndUpdate();
            }
            else
            {
                // Meintnance Layout...
                //=====================
                try
                {
                    // With no base codes listed, this takes the first one from the unsorted call
                    // and opens it directly; a null fromCodeClass takes it from m_catalog.
                    BaseCode tempCode = (fromCodeClass == null ?
                        m_catalog.BaseCodes(false, m_itemSortOrder) : fromCodeClass.BaseCodes(false))[0];
                    // Passing the BaseCode itself, not a node, makes ModernBaseCodeNode_Click set
                    // m_baseCode directly and list its extensions at root level.
                    ModernBaseCodeNode_Click(tempCode, null);
                }
                catch (CatalogError ce)
                {
                    CatalogError._throw(this, ce, ErrorLevel.Medium);
                }
            }
        }

        /// -----------------------------------------------------
        /// <summary>
        /// ModernBaseCodeNode_Click
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ModernBaseCodeNode_Click(object sender, EventArgs e)
        {
            // Makes a base code current from a BaseCode or from an ObsTreeNode, and fills the
            // observation code, text and tooltip from it. It then lists the code's first-level
            // extensions or, when there are none, lays out the Basic quantity form. sender must
            // not be null, since its GetType is called first.
            ObsTreeNode node = null;
            if (sender.GetType().Equals(typeof(BaseCode)))
            {
                m_baseCode = (BaseCode)sender;
            }
            else if (m_codeClass != null)
            {
                // A node key is looked up in m_codeClass when a class is current, otherwise in the
                // whole catalog, as when base codes were listed at root level.
                node = (ObsTreeNode)sender;
                m_baseCode = m_codeClass.BaseCodeByKey(node.Key);
            }
            else
            {
                node = (ObsTreeNode)sender;
                m_baseCode = m_catalog.BaseCodeByKey(node.Key);
            }
                

            // Outside preset mode, the quantities and both extension selections are cleared;
            // m_codeClass stays.
            if (!m_presetMode)
            {
                ResetQuants();
                m_charExt1 = null;
                m_charExt2 = null;
            }
            
            // m_textFmt.OriginalText gets the same observation text as the text input's initial
            // value.
            m_obsValue.InitialText = m_baseCode.Code;
            m_txtValue.InitialText = m_textFmt.OriginalText = m_baseCode.ObsText;
            // The tooltip on m_obsText joins the observation text with what Hints returns for the
            // remarks.
            m_toolTip.SetToolTip(m_obsText, m_baseCode.ObsText + Hints(m_baseCode.Remarks));

            // The panel is emptied before the extension check, so a base code with extensions
            // leaves it empty until one of them is chosen.
            m_quantContainer.Panel2.Controls.Clear();

            // ModernExtension1List returns how many extensions it listed; zero means this base
            // code ends the path and gets the Basic form. With a BaseCode sender, node is null and
            // the extensions go to the root of m_codeModel.
            if (ModernExtension1List(node, m_baseCode) <= 0)
                ModernQuantLayout(FormMode.Basic);

            // Virtual base codes update the inputs but raise no change notification.
            if (!m_baseCode.IsVirtual)
                NotifyItemChanged(ObsEntryTypeFlag.BaseCode, m_baseCode);

        }

        /// -----------------------------------------------------
        /// <summary>
        /// ModernExtension1List
        /// </summary>
        /// <param name="fromNode"></param>
        /// <param name="fromBaseCode"></param>
        /// <returns></returns>
        private int ModernExtension1List(ObsTreeNode fromNode, BaseCode fromBaseCode)
        {
            // Adds fromBaseCode's first-level extensions, sorted by m_itemSortOrder, under
            // fromNode and returns their count. With none, the tree is left untouched and 0 is
            // returned.
            CharExt[] c1 = fromBaseCode.CharExts(m_itemSortOrder);

            //*NOTE: the line above is always successful
            
            if (c1.Length > 0)
            {
                Image iconImage = new System.Drawing.Bitmap(imageClass.Images[18], new Size(16, 16));
                m_codeView.BeginUpdate();
                // A BaseCode opened directly passes a null node, and its extensions are then
                // added at root level.
                if (fromNode != null)
                    fromNode.Nodes.Clear();

                bool tempIsLast;
                string tempItem;
                for (int c1s = 0; c1s < c1.Length; c1s++)
                {
                    // An extension with no extensions of its own is flagged last.
                    tempIsLast = c1[c1s].CharExts().Length <= 0;
                    if (m_showCodeList)
                        tempItem = c1[c1s].ItemEx;
                    else
                        tempItem = c1[c1s].Item;

                    Node theNode = new ObsTreeNode(tempItem, TREEVIEW_E1, c1[c1s].Key, c1[c1s].Code, c1[c1s].ObsText, iconImage, tempIsLast);
                    if (fromNode != null)
                        fromNode.Nodes.Add(theNode);
                    else
                        m_codeModel.Nodes.Add(theNode);
                }
                m_codeView.EndUpdate();
            }
            return c1.Length;
        }


        /// -----------------------------------------------------
        /// <summary>
        /// ModernExtension1Node_Click
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ModernExtension1Node_Click(object sender, EventArgs e)
        {
            // Same pattern one level down. A CharExt sets m_charExt1 directly, while a node key is
            // resolved through m_baseCode, which must already be set. Without second-level
            // extensions, the Extension1 quantity form is laid out.
            ObsTreeNode node = null;
            
            if (sender.GetType().Equals(typeof(CharExt)))
            {
                m_charExt1 = (CharExt)sender;
            }
            else
            {
                node = (ObsTreeNode)sender;
                m_charExt1 = m_baseCode.CharExtByKey(node.Key);
            }
                
            // Outside preset mode, only the quantities and m_charExt2 are cleared; the base code
            // and class stay.
            if (!m_presetMode)
            {
                ResetQuants();
                m_charExt2 = null;
            }
            
            m_obsValue.InitialText = m_charExt1.Code;
            m_txtValue.InitialText = m_textFmt.OriginalText = m_charExt1.ObsText;
            m_toolTip.SetToolTip(m_obsText, m_charExt1.ObsText + Hints(m_charExt1.Remarks));

            m_quantContainer.Panel2.Controls.Clear();

            // A count of zero means m_charExt1 ends the path, so the Extension1 form is built.
            if (ModernExtension2List(node, m_charExt1) <= 0)
                ModernQuantLayout(FormMode.Extension1);

            if (!m_charExt1.IsVirtual)
                NotifyItemChanged(ObsEntryTypeFlag.Extension1, m_charExt1);

             
        }

        /// -----------------------------------------------------
        /// <summary>
        /// ModernExtension2List
        /// </summary>
        /// <param name="fromNode"></param>
        /// <param name="fromCharExt"></param>
        /// <returns></returns>
        private int ModernExtension2List(ObsTreeNode fromNode, CharExt fromCharExt)
        {
            // Adds fromCharExt's extensions, sorted by m_itemSortOrder, under fromNode and returns
            // their count. fromNode must be non-null whenever fromCharExt has extensions, since
            // its children are cleared and filled directly.
            CharExt[] c2 = fromCharExt.CharExts(m_itemSortOrder);

            //*NOTE: the line above is always successful
            if (c2.Length > 0)
            {
                Image iconImage = new System.Drawing.Bitmap(imageClass.Images[19], new Size(16, 16));
                // Every node at this level is flagged last, whether or not its extension has
                // children of its own.
                bool tempIsLast = true;
                m_codeView.BeginUpdate();
                fromNode.Nodes.Clear();

                string tempItem;
                for (int c2s = 0; c2s < c2.Length; c2s++)
                {
                    if (m_showCodeList)
                        tempItem = c2[c2s].ItemEx;
                    else
                        tempItem = c2[c2s].Item;

                    Node theNode = new ObsTreeNode(tempItem, TREEVIEW_E2, c2[c2s].Key, c2[c2s].Code, c2[c2s].ObsText, iconImage, tempIsLast);
                    fromNode.Nodes.Add(theNode);
                }
                m_codeView.EndUpdate();
            }

            return c2.Length;
        }

        /// -----------------------------------------------------
        /// <summary>
        /// ModernExtension2Node_Click
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ModernExtension2Node_Click(object sender, EventArgs e)
        {
            // Deepest selection: sets m_charExt2 from a CharExt, or from a node key looked up in
            // m_charExt1, which must already be set. It then always lays out the Extension2
            // quantity form.
            ObsTreeNode node = null;
            if (sender.GetType().Equals(typeof(CharExt)))
            {
                m_charExt2 = (CharExt)sender;
            }
            else
            {
                node = (ObsTreeNode)sender;
                m_charExt2 = m_charExt1.CharExtByKey(node.Key);
            }

            // Outside preset mode, only the quantities are cleared; all higher selections stay.
            if (!m_presetMode)
            {
                ResetQuants();
            }
                
            m_obsValue.InitialText = m_charExt2.Code;
            m_txtValue.InitialText = m_textFmt.OriginalText = m_charExt2.ObsText;
            m_toolTip.SetToolTip(m_obsText, m_charExt2.ObsText + Hints(m_charExt2.Remarks));
            m_quantContainer.Panel2.Controls.Clear();

            ModernQuantLayout(FormMode.Extension2);

            if (!m_charExt2.IsVirtual)
                NotifyItemChanged(ObsEntryTypeFlag.Extension2, m_charExt2);
        }

        /// -----------------------------------------------------
        /// <summary>
        /// Classic layout is about list ordering of items
        /// </summary>
        private void ClassicLayout() 
        {
            // Builds the classic layout. A class toolstrip runs across the top, with the top label
            // below it and a vertical base code strip and spacer label on the left. The
            // observation panel follows, the quantity split container fills the rest, and a
            // command panel sits on the right. Layout is suspended while each part is built and
            // resumed at the end.
            SuspendLayout(); 
            
            // tabIndex is post-incremented, so the class strip gets 0, the top label 1, the base
            // code strip 2, the left label 3, the observation panel 4, the quantity container 5
            // and the command panel 6.
            int tabIndex = 0;
            
            // Strip #1: for construcing classes

            // OLD STYLE
            //==========
            m_classStrip = new ToolStrip();
            m_classStrip.SuspendLayout();
            m_classStrip.Name = "stripCodeClass";
            m_classStrip.Location = new Point(0, 0);
            m_classStrip.Size = new Size(Width, m_buttonHeight);
            m_classStrip.GripStyle = ToolStripGripStyle.Hidden;
            m_classStrip.TabIndex = tabIndex++;
            m_classStrip.Text = "";
            m_classStrip.AutoSize = false;
            m_classStrip.Dock = DockStyle.Top;
            m_classStrip.LayoutStyle = ToolStripLayoutStyle.HorizontalStackWithOverflow;
            m_classStrip.AllowMerge = false;
            m_classStrip.ImageList = imageClass;
            m_classStrip.ImageScalingSize = new System.Drawing.Size(32, 32);
            

            // #0: shows the full name of BaseCode and containes hints
            BuildTopLabel(tabIndex++);

            // #2: for basecodes & extensions

            // OLD STYLE
            //==========
            m_baseCodeStrip = new ToolStrip();
            // This strip is placed below m_topLabel, so BuildTopLabel must run before it.
            m_baseCodeStrip.SuspendLayout();
            m_baseCodeStrip.Name = "stripBaseCode";
            m_baseCodeStrip.Location = new Point(0, m_topLabel.Bottom);
            // Width is one button plus WIDTH_SPACING; height is all of the control below the top
            // label.
            m_baseCodeStrip.Size = new Size(m_buttonWidth + WIDTH_SPACING, Height - m_topLabel.Bottom);
            m_baseCodeStrip.GripStyle = ToolStripGripStyle.Hidden;
            m_baseCodeStrip.TabIndex = tabIndex++;
            m_baseCodeStrip.Text = "";
            m_baseCodeStrip.AutoSize = false;
            m_baseCodeStrip.Dock = DockStyle.Left;
            m_baseCodeStrip.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow;
            m_baseCodeStrip.AllowMerge = false;
            m_baseCodeStrip.ImageScalingSize = new System.Drawing.Size(32, 32);
            

            // #4.2: separator
            m_leftLabel = new Label();
            m_leftLabel.Name = "labelLeft";
            // A 20-pixel spacer sits just right of the base code strip and matches its height.
            m_leftLabel.Location = new Point(m_baseCodeStrip.Right, m_topLabel.Bottom);
            m_leftLabel.Size = new Size(20, m_baseCodeStrip.Height); 
            m_leftLabel.TabIndex = tabIndex++;
            m_leftLabel.Text = "";
            m_leftLabel.Dock = DockStyle.Left;
            m_leftLabel.BorderStyle = BorderStyle.None;
            m_leftLabel.BackColor = Color.LightSalmon;

            // #4.3: Panel
            int rightWidth = ClassicObsPanel(tabIndex++);
            
            //Panel 4.4
            //=========
            m_quantContainer = new SplitContainer();
            // The quantity container sits below m_obsPanel and takes the width ClassicObsPanel
            // returned, so that call must come first.
            m_quantContainer.SuspendLayout();
            m_quantContainer.Name = "containerQuant";
            m_quantContainer.Location = new Point(m_leftLabel.Right, m_obsPanel.Bottom);
            m_quantContainer.Size = new Size(rightWidth, m_baseCodeStrip.Height - m_obsPanel.Height);
            m_quantContainer.TabIndex = tabIndex++;
            m_quantContainer.Dock =DockStyle.Fill;
            m_quantContainer.BorderStyle = BorderStyle.Fixed3D;
            // Panel1 may shrink to zero and the splitter is fixed at 0, so Panel2, where the
            // quantity controls are added, takes the width. Panel2 keeps at least two button
            // widths.
            m_quantContainer.Panel1MinSize = 0;
            m_quantContainer.Panel2MinSize = 2 * m_buttonWidth;
            m_quantContainer.SplitterDistance = 0;
            m_quantContainer.IsSplitterFixed = true;

            //Panel 4.4.1
            //===========
            m_charContainer = new SplitContainer();
            // m_charContainer fills Panel1 of the quantity container, which starts at zero width.
            m_charContainer.SuspendLayout();
            m_charContainer.Name = "containerChar";
            m_charContainer.Location = new Point(0,0);
            m_charContainer.Size = new Size(m_quantContainer.Panel1.Width, m_quantContainer.Panel1.Height);
            m_charContainer.TabIndex = 0;
            m_charContainer.Dock = DockStyle.Fill;
            m_charContainer.BorderStyle = BorderStyle.Fixed3D;
            m_charContainer.Orientation = Orientation.Horizontal;
            // Panel1 keeps at least a quarter of the quantity height: 100 pixels for a 400-pixel
            // container. The splitter is requested at the full height and fixed, which pushes
            // Panel2 toward zero.
            m_charContainer.Panel1MinSize = m_quantContainer.Height / 4;
            m_charContainer.Panel2MinSize = 0;
            m_charContainer.SplitterDistance = m_quantContainer.Height;
            m_charContainer.IsSplitterFixed = true;
            m_quantContainer.Panel1.Controls.Add(m_charContainer);


            // #5: command panels
            //===================
            m_cmdPanel = new Panel();
            m_cmdPanel.SuspendLayout();
            m_cmdPanel.Name = "panelCommand";
            // Placed at the right edge below the top label, one button height plus half of
            // WIDTH_SPACING wide; Dock Right then manages its place.
            m_cmdPanel.Location = new Point(Width - m_buttonHeight - WIDTH_SPACING / 2, m_topLabel.Bottom);
            m_cmdPanel.Size = new Size(m_buttonHeight + WIDTH_SPACING / 2, m_topLabel.Bottom);
            m_cmdPanel.BorderStyle = BorderStyle.None;
            m_cmdPanel.TabIndex = tabIndex++;
            m_cmdPanel.Dock = DockStyle.Right;

            // The command strip is added to this panel after ClassicCmdLayout runs.
            int bottomHeight = ClassicCmdLayout(0);
 
            m_cmdPanel.Controls.Add(m_cmdStrip);

            // This is the tooltip the node click handlers later fill with hints for m_obsText.
            // ShowAlways lets it appear even when the form isn't active.
            m_toolTip = new ToolTip();
            m_toolTip.IsBalloon = false;
            m_toolTip.ShowAlways = true;
            m_toolTip.ToolTipIcon = ToolTipIcon.Info;
            m_toolTip.ToolTipTitle = "Hints...";

            // WinForms docks controls from the last added to the first. So m_classStrip takes the
            // top edge first, then m_topLabel, the right command panel and the left strips, and
            // m_quantContainer, added first, fills what remains. Changing this order changes the
            // layout.
            Controls.Add(m_quantContainer);
            Controls.Add(m_obsPanel);
            Controls.Add(m_leftLabel);
            Controls.Add(m_baseCodeStrip);
            Controls.Add(m_cmdPanel);
            Controls.Add(m_topLabel);
            Controls.Add(m_classStrip);

            // UserControl
            //============
            m_classStrip.ResumeLayout(false);
            // Children resume without an immediate layout, and the single PerformLayout at the end
            // lays everything out in one pass.
            m_baseCodeStrip.ResumeLayout(false);
            m_obsPanel.ResumeLayout(false);
            m_quantContainer.ResumeLayout(false);
            m_charContainer.ResumeLayout(false);
            m_cmdStrip.ResumeLayout(false);
            m_cmdPanel.ResumeLayout(false);
            ResumeLayout(false);
            PerformLayout();

        }
    }
}
