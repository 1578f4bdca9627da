/*
 * Builds and rebuilds the observation entry layouts of the control. In extender mode a list of
 * matching codes and the parameter quantities share m_mainContainer.Panel2. In modern mode a
 * header panel for the current code sits above a split container holding a code tree and a
 * quantity pane, with a command strip docked on the right. Choosing a code in the extender list
 * resolves its base code and character extensions from the catalog, then calls
 * ExtenderQuantLayout, which stacks each in-use quantity in rows of m_quantHeight pixels. The
 * layout passes share the row and tab counters m_quantPos and m_quantIndex and record reserved
 * rows in m_bakzPos and m_dandasPos. ExtenderSubparamLayout and ExtenderToggleListLayout later
 * fill those reserved rows, so a layout pass must run before either of them.
 */
using System;
using System.Data;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

using Aga.Controls.Tree;
using Aga.Controls.Tree.NodeControls;


namespace TORLATIX.Data.Standards.UI
{
	public partial class ObsEntryControl : UserControl
	{
        #region Level extender functions

        /// <summary>
        /// (Re-)creates an observation code extender given a level at which the extension of the code begins
        /// </summary>
        /// <param name="fromLevel">outline level where extension begins as returned by <see cref="Obs_ControlSelectByWord"/></param>
        private void ExtenderQuantLayout(int fromLevel)
        {
            // Shows the wait cursor and suspends Panel2 layout while controls are rebuilt; both
            // are restored at the end whether or not any quantity was initialised.
            Cursor.Current = Cursors.WaitCursor;
            m_mainContainer.Panel2.SuspendLayout();
            // InitQuants decides from fromLevel which quantities apply. When it returns zero or
            // less, nothing is laid out and Panel2 keeps whatever controls it already holds.
            if (InitQuants(fromLevel) > 0)
            {
				// Lays out one quantity on a vertical grid. m_quantPos counts rows of
				// m_quantHeight pixels and m_quantIndex counts tab stops, and both advance as
				// controls are placed, so the order of the calls below sets both the visual order
				// and the tab order.
				Quant layoutQuant = qv => { // iterative layout code for remaining quantities
					try {
						if (qv.InUse) {
							switch (qv.QuantType) {
								// The three clock flags share one layout, and the clock style is
								// read from CurrentClockType at layout time.
								case ObsEntryTypeFlag.Clock1:
								case ObsEntryTypeFlag.Clock2:
								case ObsEntryTypeFlag.Clock: {
									qv.ClockType = CurrentClockType;
									Control c = qv.Create(m_profile);
									// A text clock takes two grid rows at full column width and
									// advances the row counter by two.
									if (qv.ClockType == ObsClockType.Text) {
										c.Location = new Point(0,m_quantPos*m_quantHeight);
										m_quantPos+=2;
										c.Size = new Size(m_quantWidth,2*m_quantHeight);
										c.Dock = DockStyle.None;
										c.TabIndex = m_quantIndex++;
										m_mainContainer.Panel2.Controls.Add(c);
										}
									else {
										// A graphic clock sits to the right of the quantity column
										// at the top, sized from the smaller of panel height and
										// column width. For example, a height of 80 and a width of
										// 300 give 80, which is below 100, so 300 is used and the
										// clock becomes 270 by 300 pixels.
										int h = Math.Min(m_mainContainer.Panel2.Height,m_quantWidth);
										if (h < 100)
											h = m_quantWidth;
										c.Location = new Point(m_quantWidth,0);
										c.Size = new Size((int)(0.9*h),h);
										c.Dock = DockStyle.None;
										c.TabIndex = m_quantIndex++;
										m_mainContainer.Panel2.Controls.Add(c);
										((ObsClockControl)c).Show();
										}
									break;
									}
                                // Takes a single row with no caption label.
                                case ObsEntryTypeFlag.AtJoint: { // default parameter which is always in use
                                    Control c = qv.Create(m_profile);
                                    c.Location = new Point(0, (m_quantPos++)*m_quantHeight);
                                    c.Size = new Size(m_quantWidth, m_quantHeight);
                                    c.Dock = DockStyle.None;
                                    c.TabIndex = m_quantIndex++;
                                    m_mainContainer.Panel2.Controls.Add(c);
                                    break;
                                    }
                                // Remarks get their label and input created but are not added to
                                // Panel2, and they advance neither the row nor the tab counter.
                                case ObsEntryTypeFlag.Remarks: { // remark field
                                    m_remValue.CreateLabel();
                                    m_remValue.Create(m_profile);
                                    break;
                                    }
                                // Other quantities take a caption row and an input row. The input
                                // narrows to leave room for an add-on: with a 300-pixel column it
                                // is 240 wide next to CntrAddOn and 150 wide next to ListAddOn.
                                default: {
                                    Label l = qv.CreateLabel();
                                    l.Location = new Point(0,(m_quantPos++)*m_quantHeight);
                                    l.Size = new Size(m_quantWidth,m_quantHeight);
                                    l.Dock = DockStyle.None;
                                    l.TabIndex = m_quantIndex++;
                                    Control c = qv.Create(m_profile);
                                    c.Location = new Point(0,(m_quantPos++)*m_quantHeight);
                                    if (qv.CntrAddOn != null)
                                        c.Size = new Size(m_quantWidth*4/5,m_quantHeight);
                                    else if (qv.ListAddOn != null)
                                        c.Size = new Size(m_quantWidth/2,m_quantHeight);
                                    else
                                        c.Size = new Size(m_quantWidth,m_quantHeight);
                                    c.Dock = DockStyle.None;
                                    c.TabIndex = m_quantIndex++;
                                    // Caption and input are added first; any add-on controls are
                                    // added without being repositioned here.
                                    m_mainContainer.Panel2.Controls.Add(l);
                                    m_mainContainer.Panel2.Controls.Add(c);
                                    if (qv.CntrAddOn != null)
                                        m_mainContainer.Panel2.Controls.Add(qv.CntrAddOn);
                                    if (qv.ListAddOn != null)
                                        m_mainContainer.Panel2.Controls.Add(qv.ListAddOn);
                                    // A memo quantity reserves the next two rows and tab indices,
                                    // recorded in m_bakzPos and m_bakzIndex.
                                    // ExtenderSubparamLayout places its caption and input there
                                    // when a memo entry is chosen.
                                    if (qv.QuantType == ObsEntryTypeFlag.Memo) {
                                        m_bakzPos = m_quantPos;
                                        m_bakzIndex = m_quantIndex;
                                        m_quantPos+= 2;
                                        m_quantIndex+= 2;
                                        }
                                    // When bit 128 of the first parameter's TypeFlags is set, two
                                    // further rows and tab indices are reserved in m_dandasPos and
                                    // m_dandasIndex for the list built by
                                    // ExtenderToggleListLayout.
                                    if ((qv.Parameter1.TypeFlags & 128L) > 0) {
                                        m_dandasPos = m_quantPos;
                                        m_dandasIndex = m_quantIndex;
                                        m_quantPos+= 2;
                                        m_quantIndex+= 2;
                                        }
                                    break;
                                    }
                                }
                            }
						else // take care to clear all right
							qv.Clear(false,true);
                        }
					catch(CatalogError err) {
						// CatalogError is caught per quantity and reported at medium level, so one
						// failing quantity does not stop the remaining calls.
						CatalogError._throw(this,err,ErrorLevel.Medium);
						}
					};
                // The same lambda serves for both initialisation and layout.
                Quant initQuant = layoutQuant; // init and layout are basically identical as far as visual appearance is concerned

                // Counters and sizes must be reset before the first call because the lambda reads
                // them. The column spans all of Panel2 minus two pixels, and the call order below
                // fixes the rows and tab order of the quantities.
                m_quantPos = 0;
                m_quantHeight = HEIGHT_SPACING + m_buttonHeight/2;
                m_quantWidth = m_mainContainer.Panel2.Width - 2;
                m_quantIndex = 0;
                // Remarks come first; they take no rows, so the parameter quantities still start
                // at row 0.
                initQuant(m_remValue);

                // loop through all parameter quantities
                initQuant(m_q1Value);
                initQuant(m_q2Value);
                initQuant(m_q3Value);
                initQuant(m_ajValue);
                initQuant(m_cdValue);
                initQuant(m_c1Value);
                initQuant(m_c2Value);
                initQuant(m_o1Value);
                initQuant(m_o2Value);
                initQuant(m_o3Value);
                initQuant(m_memValue);
                initQuant(m_clkValue);

				// step through all values a second time to actually create the controls
				foreach(ObsQuantValue qv in m_quantList)
					qv.Visible = true;

                // execute any preset values, irrespective of whether they are needed or not
                if (m_presetMode)
                    PresetQuants();
				}
			// ResumeLayout(false) re-enables layout without forcing an immediate layout pass.
			m_mainContainer.Panel2.ResumeLayout(false);
			Cursor.Current = Cursors.Default;
            }

        /// <summary>
        /// Executed when selecting a subnode of a "free memo" extender
        /// </summary>
        /// <param name="memo">the current memo-type quantity</param>
        private void ExtenderSubparamLayout(ObsQuantValue memo)
        {
            // The memo quantity's input is cast to ComboBox; any other control type throws
            // InvalidCastException here, outside the CatalogError handler.
            System.Windows.Forms.ComboBox comboMemo = (ComboBox) memo.Input;
            try {
				ListItem memoItem = (ListItem)comboMemo.SelectedItem;
				// Looks up the parameter behind the selected entry in m_params. A null result
				// means the entry has no sub-parameter, and the o1 slot is removed instead.
				Param memoParam = Param.FindByParamID(m_params,memoItem.Param_ID);
				if (memoParam != null) {
					// set up the formatting prescription if HZB_SELECTION is being used
					m_memoFmt.OriginalText = m_memValue.TextValue;
					// Removing the previous caption and input first stops repeated selections from
					// stacking duplicate controls in the reserved rows.
					if (m_o1Value.InUse) {
						m_mainContainer.Panel2.Controls.Remove(m_o1Value.Caption);
						m_mainContainer.Panel2.Controls.Remove(m_o1Value.Input);
						}
					// o1 is switched to the new parameter with no original value and empty text,
					// so no value from an earlier parameter carries over.
					m_o1Value.Parameter1 = memoParam;
					m_o1Value.OriginalValue = null;
					m_o1Value.TextValue = "";
					m_o1Value.InUse = true;
					Label label1 = m_o1Value.CreateLabel();
					// Caption and input go into the two rows and tab indices reserved by the memo
					// branch of the layout pass. m_bakzPos only holds a usable row after a layout
					// that included a memo quantity.
					label1.Location = new Point(0,m_bakzPos*m_quantHeight);
					label1.Size = new Size(m_quantWidth,m_quantHeight);
					label1.Dock = DockStyle.None;
					label1.TabIndex = m_bakzIndex;
					Control c = m_o1Value.Create(m_profile);
					c.Location = new Point(0,(m_bakzPos+1)*m_quantHeight);
					// The input is given m_quantWidth as both its width and its height.
					c.Size = new Size(m_quantWidth,m_quantWidth);
					c.Dock = DockStyle.None;
					c.TabIndex = m_bakzIndex+1;
					m_mainContainer.Panel2.Controls.Add(label1);
					m_mainContainer.Panel2.Controls.Add(c);
					m_o1Value.Visible = true;
					}
				else {
					// Without a matching parameter, o1 is marked unused and its controls are taken
					// off the panel.
					m_o1Value.InUse = false;
					m_mainContainer.Panel2.Controls.Remove(m_o1Value.Caption);
					m_mainContainer.Panel2.Controls.Remove(m_o1Value.Input);
					}
                }
            catch (CatalogError err) {
				// Catalog errors are reported at medium level instead of propagating to the
				// caller.
				CatalogError._throw(this,err,ErrorLevel.Medium);
                }
            }

        /// <summary>
        /// Executed when selecting a toggle of a toggle-switch "dandas" extender
        /// </summary>
        /// <param name="memo">the current switch-type quantity</param>
        private void ExtenderToggleListLayout(ObsQuantValue memo)
        {
            ComboBox comboList = (ComboBox) memo.Input;
            try {
                // Collects every item of the switch list except the selected one; with items A, B
                // and C and B selected, the array holds A and C.
                ListItem[] switchItems = new ListItem[comboList.Items.Count-1];
                int j = 0;
                for(int i=0; i<comboList.Items.Count; i++) {
                    if ((ListItem)comboList.Items[i] != (ListItem)comboList.SelectedItem)
                        switchItems[j++] = (ListItem)comboList.Items[i];
                    }
                // An empty result, as with a single-item list, hides the c2 slot instead of
                // showing an empty list.
                if (switchItems.Length > 0) {
                    // Removes the previous c2 controls first so reselection does not duplicate
                    // them.
                    if (m_c2Value.InUse) {
					    m_mainContainer.Panel2.Controls.Remove(m_c2Value.Caption);
					    m_mainContainer.Panel2.Controls.Remove(m_c2Value.Input);
					    }
                    // c2 reuses the switch quantity's own parameter, so the second list offers the
                    // remaining choices of the same parameter.
                    m_c2Value.Parameter1 = memo.Parameter1;
                    m_c2Value.OriginalValue = null;
				    m_c2Value.TextValue = "";
					m_c2Value.InUse = true;
					Label label1 = m_c2Value.CreateLabel();
					// Caption and list use the two rows and tab indices reserved by the bit-128
					// branch of the layout pass.
					label1.Location = new Point(0,m_dandasPos*m_quantHeight);
					label1.Size = new Size(m_quantWidth,m_quantHeight);
					label1.Dock = DockStyle.None;
					label1.TabIndex = m_dandasIndex;
					ComboBox c = (ComboBox)m_c2Value.Create(m_profile);
					c.Location = new Point(0,(m_dandasPos+1)*m_quantHeight);
					c.Size = new Size(m_quantWidth,m_quantWidth);
					c.Dock = DockStyle.None;
					c.TabIndex = m_dandasIndex+1;
					// The remaining items are bound as the data source after Create, with captions
					// for display and the item property as the value.
					c.DataSource = switchItems;
                    c.DisplayMember = ListItem.CAPTION_PROPERTY;
                    c.ValueMember = CatalogRow.ITEM_PROPERTY;
					m_mainContainer.Panel2.Controls.Add(label1);
					m_mainContainer.Panel2.Controls.Add(c);
					m_c2Value.Visible = true;
                    }
                else {
                    // With nothing left to offer, c2 is marked unused and its controls are
                    // removed.
                    m_c2Value.InUse = false;
					m_mainContainer.Panel2.Controls.Remove(m_c2Value.Caption);
					m_mainContainer.Panel2.Controls.Remove(m_c2Value.Input);
                    }
                }
            catch (CatalogError err) {
				CatalogError._throw(this,err,ErrorLevel.Medium);
                }
            }
        
        /// <summary>
        /// Adds the matching observation codes to the code selector extender
        /// </summary>
        /// <param name="rows">array of <see cref="System.Data.DataRow"/> objects from codes that matched the current observation code word</param>
        public void FillExtender(DataRow[] rows)
        {
            // Does nothing until the extender list exists. Clearing Panel2 removes every quantity
            // control left from an earlier selection, so a new list of codes starts with an empty
            // quantity area.
            if (m_extenderList != null) {
                m_extenderList.Items.Clear();
                m_mainContainer.Panel2.Controls.Clear();
                foreach(DataRow r in rows) {
                    // The subitem order Code, Item, Text, Key, Type is read back by index (0, 2, 3
                    // and 4) in extenderList_SelectedIndexChanged, so reordering here breaks that
                    // handler.
                    ListViewItem item = new ListViewItem(new string[]{r["Code"].ToString(),r["Item"].ToString(), r["Text"].ToString(),r["Key"].ToString(), r["Type"].ToString()});
                    // Colours each row by its Type value, which is also the level used when the
                    // row is selected; values outside 1 to 3 get light blue.
                    switch(Lib.ToInt(r["Type"])) {
                        case 1:
                            item.BackColor = Color.LightGreen; break;
                        case 2:
                            item.BackColor = Color.LightCoral; break;
                        case 3:
                            item.BackColor = Color.PaleGoldenrod; break;
                        default:
                            item.BackColor = Color.LightBlue; break;
                        }
                    m_extenderList.Items.Add(item);
                    }
                // A single match is selected at once, which raises the list's SelectedIndexChanged
                // event without a user click.
                if (rows.Length == 1) {
                    m_extenderList.Items[0].Selected = true;
                    }
                }
            }


        /// <summary>
        /// Called if the user selects one of the observation code extensions; switches to secondary code level.
        /// </summary>
        /// <param name="sender">the code extender control</param>
        /// <param name="e">empty argument list</param>
        /// <remarks>if <see cref="Obs_ControlSelectByWord"/> determined that three levels are needed to disambiguate the code,
        /// this event opens a third-level extender which determines whether the secondary code should be a character extension
        /// or a third level base code.
        /// </remarks>
        private void extenderList_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            ListView ctrlExt = (ListView)sender;
            m_mainContainer.SuspendLayout();
            // Panel2 is cleared on every change, including a deselection, which leaves the
            // quantity area empty.
            m_mainContainer.Panel2.Controls.Clear();
            if (ctrlExt.SelectedItems.Count > 0) {
                ListViewItem item = ctrlExt.SelectedItems[0];
                // Key must be a Guid string, since new Guid throws FormatException otherwise; Type
                // becomes the level.
                string keyValue = item.SubItems[3].Text;
                int level = Lib.ToInt(item.SubItems[4].Text);
                // Shows the code and its text and notifies listeners of the code change before the
                // catalog objects are resolved.
                m_obsValue.InitialText = item.SubItems[0].Text;
                m_txtValue.InitialText = item.SubItems[2].Text;
                NotifyItemChanged(ObsEntryTypeFlag.ObsCode, m_obsValue);
                // Level 1 keys a base code. Level 2 keys a character extension whose base code is
                // looked up. Level 3 keys a second-level extension resolved through CharExt_REF to
                // its first-level extension and then to the base code. Any other level leaves the
                // previous objects in place but still runs the layout.
                switch(level) {
                    case 1:
                        m_baseCode = m_catalog.BaseCodeByKey(new Guid(keyValue));
                        m_charExt1 = null;
                        m_charExt2 = null;
                        break;
                    case 2:
                        m_charExt1 = m_catalog.CharExtByKey(new Guid(keyValue));
                        m_baseCode = m_catalog.BaseCodeByKey(m_charExt1.BaseCode_FK);
                        m_charExt2 = null;
                        break;
                    case 3:
                        m_charExt2 = m_catalog.CharExtByKey(new Guid(keyValue));
                        m_charExt1 = m_catalog.CharExtByKey(m_charExt2.CharExt_REF);
                        m_baseCode = m_catalog.BaseCodeByKey(m_charExt1.BaseCode_FK);
                        break;
                    }
                // The level becomes fromLevel for the quantity layout.
                ExtenderQuantLayout(level);
                }
            m_mainContainer.ResumeLayout(false);
            }

        #endregion


        #region Modern functions

        /// <summary>
        /// Builds the modern layout in a fixed order: top label, header panel, split container with
        /// code tree and quantity pane, command panel and tooltip. Each container stays suspended
        /// while it is filled and is resumed at the end.
        /// </summary>
        private void ModernLayout()
        {
            this.SuspendLayout();
            int tabIndex = 0;

            BuildTopLabel(tabIndex++);
            // The returned width leaves room on the right for the command panel.
            int w = ModernObsPanel(tabIndex++);

            // Main container with a spilt container with two views (Quants and Code Selector) in <fill> dock mode
            m_quantContainer = new SplitContainer();
            m_quantContainer.SuspendLayout();
            m_quantContainer.Name = "containerQuant";
            m_quantContainer.Location = new Point(0,m_obsPanel.Bottom);
            m_quantContainer.Size = new Size(w,Height - m_obsPanel.Bottom);
            m_quantContainer.TabIndex = tabIndex++;
            m_quantContainer.Dock = DockStyle.Fill;
            m_quantContainer.BorderStyle = BorderStyle.Fixed3D;
            // Both panes have a minimum of a quarter of the control width, and the splitter starts
            // at a third; for a 900-pixel control that gives 225, 225 and 300.
            m_quantContainer.Panel1MinSize = Width/4; // code selector
            m_quantContainer.Panel2MinSize = Width/4; // quantities
            m_quantContainer.SplitterDistance = Width/3;            
            m_quantContainer.IsSplitterFixed = false;
			// The quantity pane scrolls when the stacked rows exceed its height.
			m_quantContainer.Panel2.AutoScroll = true;


			// Code Selector using TreeViewAdv
            m_codeView = new TreeViewAdv();
            m_codeView.SuspendLayout();
			m_codeView.Name = "treeViewCode";
			m_codeView.Location = new Point(0,0);
			m_codeView.Size = new Size(m_quantContainer.Width/3,m_quantContainer.Height);
			m_codeView.TabIndex = 0;
			m_codeView.Dock = DockStyle.Fill;

            m_codeView.BorderStyle = BorderStyle.None;
            m_codeView.DragDropMarkColor = Color.Black;
            m_codeView.LineColor = SystemColors.ControlDark;
            m_codeView.FullRowSelect = true;
            // With LoadOnDemand the tree fetches children when a node is expanded, and
            // ModernTree_Expanding is attached to that event below.
            m_codeView.LoadOnDemand = true;
			m_codeView.SelectionMode = TreeSelectionMode.Single;
            m_codeView.ShowLines = true;
			m_codeModel = new TreeModel();
			m_codeView.Model = m_codeModel;
			m_codeView.RowHeight = 25;
			m_codeView.SelectedNode = null;
			m_codeView.Text = "Selector";
			m_codeView.UseColumns = true;
			m_codeView.SelectionChanged+= ModernTree_SelectionChanged;
			m_codeView.Expanding+= ModernTree_Expanding;
			m_codeView.Enter+= Control_Enter;
			m_codeView.Leave+= Control_Leave;

            m_codeItem = new TreeColumn();
            // The column header starts with the tree shortcut and its delimiter.
            m_codeItem.Header = ObsQuantValue.SHORTCUT_TREE.ToString()+ObsQuantValue.SHORTCUT_DELIM+" Item:";
            m_codeItem.Width = 400;
            m_codeView.Columns.Add(m_codeItem);

            // The icon and text node controls both draw in column 0 and read the node properties
            // named "Icon" and "Text".
            m_iconType = new NodeStateIcon();
            m_iconType.DataPropertyName = "Icon";
            m_iconType.Column = 0;
            m_textItem = new NodeTextBox();
            m_textItem.DataPropertyName = "Text";
            m_textItem.Column = 0;
            m_codeView.NodeControls.Add(m_iconType); 
            m_codeView.NodeControls.Add(m_textItem); 


            m_quantContainer.Panel1.Controls.Add(m_codeView); // code view goes to the left

            // Command Area: just some buttons
            m_cmdPanel = new Panel();
            m_cmdPanel.SuspendLayout();
            m_cmdPanel.Name = "panelCommand";
            // The command panel width, m_buttonHeight + WIDTH_SPACING/2, equals the space
            // ModernObsPanel leaves free.
            m_cmdPanel.Location = new Point(Width-m_buttonHeight-WIDTH_SPACING/2,m_topLabel.Bottom);
            m_cmdPanel.Size = new Size(m_buttonHeight+WIDTH_SPACING/2,m_topLabel.Bottom);
            m_cmdPanel.BorderStyle = BorderStyle.None;
            m_cmdPanel.TabIndex = tabIndex++;
            m_cmdPanel.Dock = DockStyle.Right;
            // ModernCmdLayout fills the command strip, starting its tab indices at 0 inside the
            // panel.
            w = ModernCmdLayout(0);


            // finish off the build
            m_cmdPanel.Controls.Add(m_cmdStrip);
            m_toolTip = new ToolTip();
            m_toolTip.IsBalloon = false;
            m_toolTip.ShowAlways = true;
            m_toolTip.ToolTipIcon = ToolTipIcon.Info;
            m_toolTip.ToolTipTitle = "Hints...";

            // add all the containers to the user control
            Controls.Add(m_quantContainer);
            Controls.Add(m_obsPanel);
            Controls.Add(m_cmdPanel);
            Controls.Add(m_topLabel);

            // Only the command strip resumes with an immediate layout pass; PerformLayout then
            // lays out the whole control once.
            m_codeView.ResumeLayout(false);
            m_obsPanel.ResumeLayout(false);
            m_quantContainer.ResumeLayout(false);
            m_cmdStrip.ResumeLayout(true);
            m_cmdPanel.ResumeLayout(false);
            ResumeLayout(false);
            PerformLayout();
            }

        /// <summary>
        /// Lay out panel for the best/current observation code and its text
        /// </summary>
        /// <param name="tabIndex">tab index after <see cref="BuildTopLabel"/></param>
        /// <returns>width of panel actually used</returns>
        private int ModernObsPanel(int tabIndex)
        {
            // The panel width is reduced by the command panel's width.
            int w = Width-m_buttonHeight-WIDTH_SPACING/2; // need to squeeze width this is to make space for the fixed button strip
            int h = HEIGHT_SPACING+m_buttonHeight/2;

            m_obsPanel = new Panel();
            m_obsPanel.SuspendLayout();
            m_obsPanel.Name = "panelObs";
            m_obsPanel.Location = new Point(0,0);
            // The panel is two rows high when remarks sit on it, and one button height otherwise.
            m_obsPanel.Size = new Size(w,m_remOnObsPanel?2*h:m_buttonHeight);
            m_obsPanel.BorderStyle = BorderStyle.None;
            m_obsPanel.TabIndex = tabIndex;
            m_obsPanel.Dock = DockStyle.Top;
            m_obsPanel.AutoSize = false;
            // On each resize the code font grows with panel width: 2*m_buttonHeight/5 - 0.25 +
            // width/WIDTH_SPACING*0.25. With m_buttonHeight 40 and a width of 20 times
            // WIDTH_SPACING this gives 16 - 0.25 + 5 = 20.75 points. Hidden panels, or panels no
            // wider than twice WIDTH_SPACING, keep their current font.
            m_obsPanel.Resize+= new EventHandler(delegate(Object sender, EventArgs e) {
                Panel p = (Panel)sender;
                if (p.Visible && p.Width > WIDTH_SPACING*2) {
                    m_obsCode.Font = new Font("Microsoft Sans Serif", 2.0f*m_buttonHeight/5-0.25f+(float)p.Width/(float)WIDTH_SPACING*0.25f, FontStyle.Bold);                  
                    }
                });

            m_obsCode = new Label();
            m_obsCode.Name = "labelObsCode";
            m_obsCode.Location = new Point(0,0);
            // The code label is fixed at 185 pixels; the FollowerCode arguments 100 and 85 span
            // from 100 to 185 within that width.
            m_obsCode.Size = new Size(185,h);
            m_obsCode.TabIndex = 0;
            m_obsCode.Text = "";
            m_obsCode.TextAlign = ContentAlignment.MiddleLeft;
            m_obsCode.Font = new Font("Microsoft Sans Serif", 10.0f, FontStyle.Bold);
            m_obsCode.Dock = DockStyle.None;
            m_obsCode.BorderStyle = BorderStyle.None;             
            m_obsCode.BackColor = ObsQuantValue.LABEL_COLOR;                        
            // m_obsValue is bound to the code label and m_txtValue to the text label, both with no
            // caption and no handler.
            m_obsValue.Bind(ObsControlType.Undefined, null , m_obsCode, null);
            FollowerCode(100, 0, 85, h);

            m_obsText = new Label();
            m_obsText.Name = "labelObsText";
            m_obsText.Location = new Point(m_obsCode.Width,0);
            m_obsText.Size = new Size(m_obsPanel.Width-m_obsCode.Width,h);
            m_obsText.TabIndex = 1;
            m_obsText.Text = "";
            m_obsText.TextAlign = ContentAlignment.MiddleLeft;
            m_obsText.Dock = DockStyle.None;
            m_obsText.BorderStyle = BorderStyle.None;                   
            m_txtValue.Bind(ObsControlType.Undefined, null , m_obsText, null);

            // The remarks row lies under the code and text row, and its combo starts disabled. Its
            // MemoHandler reads m_currentBase.MemoDirectory, so m_currentBase must be set before
            // this call.
            if (m_remOnObsPanel) {
                m_remLabel = new Label();
                m_remLabel.Name = "labelRemarks";
                m_remLabel.Location = new Point(0,h);
                m_remLabel.Size = new Size(m_obsCode.Width,h);
                m_remLabel.TabIndex = 2;
                m_remLabel.Text = "";
                m_remLabel.TextAlign = ContentAlignment.MiddleCenter;
                m_remLabel.Dock = DockStyle.None;
                m_remLabel.BorderStyle = BorderStyle.None;                             
                m_remLabel.BackColor = ObsQuantValue.LABEL_COLOR;           
                m_remLabel.UseMnemonic = true;

                m_obsRemarks = new ComboBox();
                m_obsRemarks.Name = "comboRemarks";
                m_obsRemarks.Location = new Point(m_obsCode.Width,h);
                m_obsRemarks.Size = new Size(m_obsPanel.Width-m_obsCode.Width,h);
                m_obsRemarks.DropDownStyle = ComboBoxStyle.DropDown;
                m_obsRemarks.TabIndex = 3;
                m_obsRemarks.Text = "";
                m_obsRemarks.Dock = DockStyle.None;
                m_obsRemarks.Enabled = false;
                m_remValue.Bind(ObsControlType.Unlimited, m_remLabel, m_obsRemarks, new MemoHandler("REMARKS",m_currentBase.MemoDirectory));
                m_obsPanel.Controls.Add(m_remLabel);
                m_obsPanel.Controls.Add(m_obsRemarks);
                }

            // The text label is added before the code label.
            m_obsPanel.Controls.Add(m_obsText);
            m_obsPanel.Controls.Add(m_obsCode);
            // ModernLayout uses this width for the quantity container.
            return w;
            }

        /// <summary>
        /// Create parameter quantity extender near bottom of entry control.
        /// </summary>
        /// <param name="fromLevel"></param>
        private void ModernQuantLayout(int fromLevel)
        {
            // Uses the same row-and-tab layout as ExtenderQuantLayout but in the right pane of
            // m_quantContainer, and it lays out whatever InitQuants returns, without checking the
            // count.
            Cursor.Current = Cursors.WaitCursor;
            m_quantContainer.Panel2.SuspendLayout();
            InitQuants(fromLevel);


			// Matches the extender lambda except for the target panel; memo and bit-128 quantities
			// reserve rows here as well.
			Quant layoutQuant = qv => { // iterative layout code for all visible quantities
				try {
					if (qv.InUse) {
						switch (qv.QuantType) {
							case ObsEntryTypeFlag.Clock1:
							case ObsEntryTypeFlag.Clock2:
							case ObsEntryTypeFlag.Clock: {
								qv.ClockType = CurrentClockType;
								Control c = qv.Create(m_profile);
								if (qv.ClockType == ObsClockType.Text) {
									c.Location = new Point(0,m_quantPos*m_quantHeight);
									m_quantPos+=2;
									c.Size = new Size(m_quantWidth,2*m_quantHeight);
									c.Dock = DockStyle.None;
									c.TabIndex = m_quantIndex++;
									m_quantContainer.Panel2.Controls.Add(c);
									}
								else {
									int h = Math.Min(m_quantContainer.Panel2.Height,m_quantWidth);
									if (h < 100)
										h = m_quantWidth;
									// Because the column is half the pane width, x = m_quantWidth
									// puts the graphic clock in the right half.
									c.Location = new Point(m_quantWidth,0);
									c.Size = new Size((int)(0.9*h),h);
									c.Dock = DockStyle.None;
									c.TabIndex = m_quantIndex++;
									m_quantContainer.Panel2.Controls.Add(c);
									((ObsClockControl)c).Show();
									}
								break;
								}
							case ObsEntryTypeFlag.AtJoint: { // default parameter which is always in use
								Control c = qv.Create(m_profile);
								c.Location = new Point(0,(m_quantPos++)*m_quantHeight);
								c.Size = new Size(m_quantWidth,m_quantHeight);
								c.Dock = DockStyle.None;
								c.TabIndex = m_quantIndex++;
								m_quantContainer.Panel2.Controls.Add(c);
								break;
								}
							case ObsEntryTypeFlag.Remarks: { // remark field
								m_remValue.CreateLabel();
								m_remValue.Create(m_profile);
								break;
								}
							default: {
								Label l = qv.CreateLabel();
								l.Location = new Point(0,(m_quantPos++)*m_quantHeight);
								l.Size = new Size(m_quantWidth,m_quantHeight);
								l.Dock = DockStyle.None;
								l.TabIndex = m_quantIndex++;
								Control c = qv.Create(m_profile);
								c.Location = new Point(0,(m_quantPos++)*m_quantHeight);
								if (qv.CntrAddOn != null)
									c.Size = new Size(m_quantWidth*4/5,m_quantHeight);
								else if (qv.ListAddOn != null)
									c.Size = new Size(m_quantWidth/2,m_quantHeight);
								else
									c.Size = new Size(m_quantWidth,m_quantHeight);
								c.Dock = DockStyle.None;
								c.TabIndex = m_quantIndex++;
								m_quantContainer.Panel2.Controls.Add(l);
								m_quantContainer.Panel2.Controls.Add(c);
								if (qv.CntrAddOn != null)
									m_quantContainer.Panel2.Controls.Add(qv.CntrAddOn);
								if (qv.ListAddOn != null)
									m_quantContainer.Panel2.Controls.Add(qv.ListAddOn);
								if (qv.QuantType == ObsEntryTypeFlag.Memo) {
									m_bakzPos = m_quantPos;
									m_bakzIndex = m_quantIndex;
									m_quantPos+= 2;
									m_quantIndex+= 2;
									}
								if ((qv.Parameter1.TypeFlags & 128L) > 0) {
									m_dandasPos = m_quantPos;
									m_dandasIndex = m_quantIndex;
									m_quantPos+= 2;
									m_quantIndex+= 2;
									}
								break;
								}
							}
						}
					else // take care to clear all right
						qv.Clear(false,true);
					}
				catch(CatalogError err) {
					CatalogError._throw(this,err,ErrorLevel.Medium);
					}
				};
            Quant initQuant = layoutQuant; // init and layout are basically identical as far as visual appearance is concerned
            m_quantPos = 0;
            m_quantHeight = HEIGHT_SPACING+m_buttonHeight/2;
            // The column is half the pane width minus two; a 600-pixel pane gives 298.
            m_quantWidth = m_quantContainer.Panel2.Width/2-2;
            m_quantIndex = 0;
            initQuant(m_remValue);

            // loop through all parameter quantities
            initQuant(m_q1Value);
            initQuant(m_q2Value);
            initQuant(m_q3Value);
            initQuant(m_ajValue);
            initQuant(m_cdValue);
            initQuant(m_c1Value);
            initQuant(m_c2Value);
            initQuant(m_o1Value);
            initQuant(m_o2Value);
            initQuant(m_o3Value);
            initQuant(m_memValue);
            initQuant(m_clkValue);

            // step through all values a second time to actually create the controls
			foreach(ObsQuantValue qv in m_quantList)
				qv.Visible = true;

            // make the movement of the splitter visible to update the panels
            if (m_splitterDir) {
                m_quantContainer.SplitterDistance+= 1;
                m_splitterDir = false;
                }
            else {
                m_quantContainer.SplitterDistance-= 1;
                m_splitterDir = true;
                }

            // execute any preset values, irrespective of whether they are needed or not
            if (m_presetMode)
                PresetQuants();

			// Layout is resumed without a forced pass and the default cursor is restored.
			m_quantContainer.Panel2.ResumeLayout(false);
			Cursor.Current = Cursors.Default;
            }
        #endregion
    }
}
