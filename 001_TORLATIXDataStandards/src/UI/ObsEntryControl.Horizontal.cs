/*
 * Builds the horizontal layout of the observation entry control: a cascade of lists for code
 * class, base code, first extension and second extension, followed by a panel of input quantities.
 * Each list selection resets the deeper selections, fills the next list, and falls through to
 * HorizontalQuantLayout once a level comes back empty. HorizontalQuantLayout reserves rows in the
 * quantity panel that HorizontalSubparamLayout and HorizontalToggleListLayout fill later. Handlers
 * also accept a catalog object as sender instead of a control, so a list with nothing to show can
 * be skipped by calling the next step directly.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Aga.Controls;
using TORLATIX.Data.Standards;

namespace TORLATIX.Data.Standards.UI
{
	/// <summary>
	/// Share WinForm control for HORIZONTAL observation entry
	/// </summary>
	public partial class ObsEntryControl : System.Windows.Forms.UserControl
	{
		/// <summary>
		/// Places every quantity that is in use into m_quantPanel on a grid of rows m_quantHeight
		/// high, with two columns m_quantWidth wide. Rows and tab indices are counted upward in
		/// m_quantPos and m_quantIndex, so the order of the selectQuant calls below is both the
		/// screen order and the tab order.
		/// </summary>
		private void HorizontalQuantLayout(int fromLevel)
		{
			Cursor.Current = Cursors.WaitCursor;

			// Layout stays suspended while many controls are added, and is resumed near the end of
			// this method.
			m_quantPanel.SuspendLayout();

			// initialize workspace columns - set location
			InitQuants(fromLevel);

			// definition of anon-method
			Quant selectQuant = delegate(ObsQuantValue qv) {
				try {
					// A quantity that is not in use gets no control and is cleared instead (see
					// the else at the end).
					if(qv.InUse) {
						if(qv.QuantType == ObsEntryTypeFlag.Remarks) {
							// The remarks quantity creates its label and input, but this delegate
							// gives it no position and does not add it to m_quantPanel.
							m_remValue.CreateLabel();
							m_remValue.Create(m_profile);
						}
						else if(qv.QuantType == ObsEntryTypeFlag.AtJoint) {
							// input without caption
							Control layerJ = qv.Create(m_profile);
							// An at-joint input has no caption, so it takes exactly one row.
							layerJ.Location = new Point(0, (m_quantPos++)*m_quantHeight);
							layerJ.Size = new Size(m_quantWidth, m_quantHeight);
							layerJ.Dock = DockStyle.None;
							layerJ.TabIndex = m_quantIndex++;
							m_quantPanel.Controls.Add(layerJ);
						}
						else if(qv.QuantType == ObsEntryTypeFlag.Clock1 ||
							qv.QuantType == ObsEntryTypeFlag.Clock2 ||
							qv.QuantType == ObsEntryTypeFlag.Clock) {
							// time entry control
							qv.ClockType = this.CurrentClockType;
							Control layerX = qv.Create(m_profile);
							// A text clock takes two rows in the left column and advances
							// m_quantPos by 2 but m_quantIndex by only 1.
							if(qv.ClockType == ObsClockType.Text) {
								// text box - two rows
								layerX.Location = new Point(0, m_quantPos*m_quantHeight);
								m_quantPos+= 2;
								layerX.Size = new Size(m_quantWidth, 2*this.m_quantHeight);
								layerX.Dock = DockStyle.None;
								layerX.TabIndex = m_quantIndex++;
								m_quantPanel.Controls.Add(layerX);
							}
							else {
								// clock 
								int size = Math.Min(m_quantPanel.Height, m_quantWidth);
								// Example: panel height 80 and m_quantWidth 298 give min 80, which
								// is below 100, so size becomes 298 and the clock is 268 x 298
								// (0.9 * 298 truncated).
								if(size < 100) size = m_quantWidth;	// panel free space may be zero
								// Any other clock type goes into the right column, starting at the
								// top, and does not consume a row of the left column.
								layerX.Location = new Point(m_quantWidth, 0);
								layerX.Size = new Size(((int)(0.9*size)), size);
								layerX.Dock = DockStyle.None;
								layerX.TabIndex = m_quantIndex++;
								m_quantPanel.Controls.Add(layerX);
								((ObsClockControl)layerX).Show();
							}
						}
						else {
							// An ordinary quantity uses two rows, caption then input. For example,
							// with m_quantPos at 0 the label sits at y 0, the input at y
							// m_quantHeight, and m_quantPos ends at 2.
							Label layer2 = qv.CreateLabel();
							layer2.Location = new Point(0, (m_quantPos++)*m_quantHeight);
							layer2.Size = new Size(m_quantWidth, m_quantHeight);
							layer2.Dock = DockStyle.None;
							layer2.TabIndex = m_quantIndex++;
							Control layer = qv.Create(m_profile);
							layer.Location = new Point(0, (m_quantPos++)*m_quantHeight);
							// The input is narrowed to leave room for an add-on control: to 4/5 of
							// the width for CntrAddOn, or to half for ListAddOn. The add-ons
							// themselves are added to the panel just below.
							if(qv.CntrAddOn != null) layer.Size = new Size(m_quantWidth*4/5, m_quantHeight);
							else if(qv.ListAddOn != null) layer.Size = new Size(m_quantWidth/2, m_quantHeight);
							else layer.Size = new Size(m_quantWidth, m_quantHeight);
							layer.Dock = DockStyle.None;
							layer.TabIndex = m_quantIndex++;
							m_quantPanel.Controls.Add(layer2);
							m_quantPanel.Controls.Add(layer);
							if(qv.CntrAddOn != null) m_quantPanel.Controls.Add(qv.CntrAddOn);
							if(qv.ListAddOn != null) m_quantPanel.Controls.Add(qv.ListAddOn);
							// After a memo selector, two rows and two tab indices are reserved at
							// m_bakzPos/m_bakzIndex. HorizontalSubparamLayout later puts the
							// memo's parameter caption and input there. For example, a memo with
							// caption row 4 and input row 5 reserves rows 6 and 7.
							if(qv.QuantType == ObsEntryTypeFlag.Memo) {
								m_bakzPos = m_quantPos;
								m_bakzIndex = m_quantIndex;
								m_quantPos+= 2;
								m_quantIndex+= 2;
							}
							// If bit 128 is set in the parameter's TypeFlags, two more rows are
							// reserved at m_dandasPos/m_dandasIndex. HorizontalToggleListLayout
							// fills them later.
							if((qv.Parameter1.TypeFlags & 128L) > 0) {
								m_dandasPos = m_quantPos;
								m_dandasIndex = m_quantIndex;
								m_quantPos+= 2;
								m_quantIndex+= 2;
							}
						}
					}
					else qv.Clear(false, true);	// reset already selected quantity
				}
				catch(CatalogError ce) {
					// Catalog errors from creating a single quantity are handed to
					// CatalogError._throw at medium level.
					CatalogError._throw(this, ce, ErrorLevel.Medium);
				}
			};

			// These fields are assigned after the delegate is defined but before it runs. The
			// delegate reads them at call time, so it sees these values.
			m_quantPos = 0;
			m_quantHeight = HEIGHT_SPACING+m_buttonHeight/2;
			// Half the panel width minus 2 per column. For example, a 600-pixel panel gives 298.
			m_quantWidth = m_quantPanel.Width/2 - 2;
			m_quantIndex = 0;

			// run definition
			selectQuant(m_remValue);
			// The call order fixes the vertical order and the tab order. The remarks quantity
			// comes first but, as noted above, takes no row.
			selectQuant(m_q1Value);
			selectQuant(m_q2Value);
			selectQuant(m_q3Value);
			selectQuant(m_ajValue);
			selectQuant(m_cdValue);
			selectQuant(m_c1Value);
			selectQuant(m_c2Value);
			selectQuant(m_o1Value);
			selectQuant(m_o2Value);
			selectQuant(m_o3Value);
			selectQuant(m_memValue);
			selectQuant(m_clkValue);

			// show all
			foreach(ObsQuantValue quantX in m_quantList) quantX.Visible = true;

			// Moving the splitter by one pixel changes SplitterDistance on every call, so the
			// split container re-lays out its panels. Alternating +1 and -1 keeps the distance
			// from drifting over repeated layouts.
			if(m_splitterDir) {
				m_mainContainer.SplitterDistance += 1;
				m_splitterDir = false;
			}
			else {
				m_mainContainer.SplitterDistance -= 1;
				m_splitterDir = true;
			}

			// set preset values for ordinary or memo value or eventually clock
			if(m_presetMode) PresetQuants();

			// Resumes the suspension made at the start of this method, without forcing an
			// immediate layout.
			m_quantPanel.ResumeLayout(false);
			m_quantPanel.ResumeLayout(false);
			Cursor.Current = Cursors.Default;
		}

		/// <summary>
		/// Lays out the parameter input for the selected memo item
		/// </summary>
		/// <param name="memo">memo selector quantity</param>
		private void HorizontalSubparamLayout(ObsQuantValue memo)
		{
			// Expects the memo input to be a ComboBox with a selected ListItem. The item's
			// Param_ID is looked up in m_params to find the parameter whose input is shown in the
			// rows that HorizontalQuantLayout reserved.
			ComboBox f = (ComboBox)memo.Input;
			try {
				// get selected memo
				ListItem memoSelected = (ListItem)f.SelectedItem;
				// get param
				Param selectedParam = Param.FindByParamID(m_params, memoSelected.Param_ID);
				if(selectedParam != null) {
					// The memo text is kept in m_memoFmt so a later refresh can rebuild from it.
					m_memoFmt.OriginalText = m_memValue.TextValue;		// save this text for Refresh()
					// If a parameter input was already laid out, it is removed first, so repeated
					// memo changes never stack controls in the reserved rows.
					if(m_o1Value.InUse) {				// reset previous input 
						m_quantPanel.Controls.Remove(m_o1Value.Caption);
						m_quantPanel.Controls.Remove(m_o1Value.Input);
					}
					m_o1Value.Parameter1 = selectedParam;
					// m_o1Value is reset to an empty value for the newly chosen parameter before
					// its controls are created.
					m_o1Value.OriginalValue = null;
					m_o1Value.TextValue = "";				// init as empty
					m_o1Value.InUse = true;
					// add new column
					Label layerB = m_o1Value.CreateLabel();
					// Caption and input go into the two rows and tab indices reserved at
					// m_bakzPos/m_bakzIndex. This relies on HorizontalQuantLayout having run for a
					// memo first.
					layerB.Location = new Point(0, m_bakzPos*m_quantHeight);
					layerB.Size = new Size(m_quantWidth, m_quantHeight);
					layerB.Dock = DockStyle.None;
					layerB.TabIndex = m_bakzIndex;
					Control layerZ = m_o1Value.Create(m_profile);
					layerZ.Location = new Point(0, (m_bakzPos+1)*m_quantHeight);
					layerZ.Size = new Size(m_quantWidth, m_quantWidth);
					layerZ.Dock = DockStyle.None;
					layerZ.TabIndex = (m_bakzIndex+1);
					m_quantPanel.Controls.Add(layerB);
					m_quantPanel.Controls.Add(layerZ);
					m_o1Value.Visible = true;
				}
				else {
					// When no parameter matches, m_o1Value is switched off and its controls are
					// removed, leaving the reserved rows empty.
					m_o1Value.InUse = false;
					m_quantPanel.Controls.Remove(m_o1Value.Caption);
					m_quantPanel.Controls.Remove(m_o1Value.Input);
				}
			}
			catch(CatalogError err) {
				CatalogError._throw(this, err, ErrorLevel.Medium);
			}
		}   // layout of qo1subparam

		/// <summary>
		/// Lays out the list of remaining items of the char1 selector
		/// </summary>
		/// <param name="char1">char1 selecto quantity</param>
		private void HorizontalToggleListLayout(ObsQuantValue char1)
		{
			// Offers the items of the char1 combo that are not selected as a second combo in the
			// rows reserved at m_dandasPos.
			ComboBox f = (ComboBox)char1.Input;
			try {
				// The array is one shorter than the item list, so exactly one item is expected to
				// be skipped as the selected one. For example, 4 items with 1 selected give 3
				// entries.
				ListItem[] cdL = new ListItem[f.Items.Count-1];
				int ik = 0;
				for(int i = 0; i < f.Items.Count; i++) {
					if(((ListItem)f.Items[i]) != ((ListItem)f.SelectedItem)) cdL[ik++] = (ListItem)f.Items[i];
				}
				// With a single item in char1, nothing remains and the second combo is removed
				// instead.
				if(cdL.Length > 0) {
					if(m_c2Value.InUse) {				// reset previous input 
						m_quantPanel.Controls.Remove(m_c2Value.Caption);
						m_quantPanel.Controls.Remove(m_c2Value.Input);
					}
					// The second combo shares char1's parameter and starts empty; any earlier
					// instance is removed above so it is never added twice.
					m_c2Value.Parameter1 = char1.Parameter1;
					m_c2Value.OriginalValue = null;
					m_c2Value.TextValue = "";				// init as empty
					m_c2Value.InUse = true;
					// add new column
					Label layerD = m_c2Value.CreateLabel();
					// Caption and combo take the two reserved rows and tab indices that
					// HorizontalQuantLayout set from bit 128 of the parameter flags.
					layerD.Location = new Point(0, m_dandasPos*m_quantHeight);
					layerD.Size = new Size(m_quantWidth, m_quantHeight);
					layerD.Dock = DockStyle.None;
					layerD.TabIndex = m_dandasIndex;
					ComboBox layerY = ((ComboBox)m_c2Value.Create(m_profile));
					layerY.Location = new Point(0, (m_dandasPos+1)*m_quantHeight);
					layerY.Size = new Size(m_quantWidth, m_quantWidth);
					layerY.Dock = DockStyle.None;
					layerY.TabIndex = (m_dandasIndex+1);
					// load list & display data
					layerY.DataSource = cdL;
					layerY.DisplayMember = ListItem.CAPTION_PROPERTY;
					layerY.ValueMember = CatalogRow.ITEM_PROPERTY;
					m_quantPanel.Controls.Add(layerD);
					m_quantPanel.Controls.Add(layerY);
					m_c2Value.Visible = true;
				}
				else {
					// Switches m_c2Value off and removes its previous controls.
					m_c2Value.InUse = false;
					m_quantPanel.Controls.Remove(m_c2Value.Caption);
					m_quantPanel.Controls.Remove(m_c2Value.Input);
				}
			}
			catch(CatalogError ce) {
				CatalogError._throw(this, ce, ErrorLevel.Medium);
			}
		}   // layout of qc2dandas

		/// <summary>
		/// Builds m_cmdStrip, a vertical command strip docked to the right with OK, Cancel and
		/// Delete buttons and, optionally, Rate. Every button's Click goes to CommandButton_Click.
		/// </summary>
		private int HorizontalCmdLayout(int tabIndex)
		{
			m_cmdStrip = new ToolStrip();
			m_cmdStrip.SuspendLayout();

			// 
			// stripCommand
			// 
			m_cmdStrip.Location = new System.Drawing.Point(0, 0);
			m_cmdStrip.Name = "stripCommand";
			// The strip is one button height wide and as tall as the control.
			m_cmdStrip.Size = new System.Drawing.Size(m_buttonHeight, this.Height);
			m_cmdStrip.GripStyle = ToolStripGripStyle.Hidden;
			m_cmdStrip.TabIndex = 2;
			m_cmdStrip.Text = "";
			m_cmdStrip.AutoSize = false;
			m_cmdStrip.Dock = DockStyle.Right;
			m_cmdStrip.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow;
			m_cmdStrip.AllowMerge = false;
			m_cmdStrip.ImageList = imageCmd;
			m_cmdStrip.ImageScalingSize = new Size(32, 32);

			// OK command (alias)
			m_buttonOK = new ToolStripButton();
			m_buttonOK.Name = "m_buttonOK";
			// Each button caption is its command text followed by ObsQuantValue.SHORTCUT_DELIM.
			m_buttonOK.Text = CMD_OK_TEXT+ObsQuantValue.SHORTCUT_DELIM;
			m_buttonOK.ToolTipText = "";
			m_buttonOK.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
			m_buttonOK.TextImageRelation = TextImageRelation.TextAboveImage;
			// Width and height are swapped relative to the names: the width is m_buttonHeight to
			// match the strip width, and the height is m_buttonWidth + 20.
			m_buttonOK.Size = new Size(m_buttonHeight, m_buttonWidth+20);
			m_buttonOK.AutoSize = false;
			m_buttonOK.ImageIndex = 0;
			m_buttonOK.Click += this.CommandButton_Click;

			ToolStripSeparator sepStrip1 = new ToolStripSeparator();
			sepStrip1.Name = "separator1";
			sepStrip1.Size = new Size(m_buttonHeight, 6);
			sepStrip1.AutoSize = false;

			// CANCEL command
			ToolStripButton m_buttonCancel = new ToolStripButton();
			m_buttonCancel.Name = "buttonCancel";
			m_buttonCancel.Text = CMD_CANCEL_TEXT+ObsQuantValue.SHORTCUT_DELIM;
			m_buttonCancel.ToolTipText = "";
			m_buttonCancel.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
			m_buttonCancel.TextImageRelation = TextImageRelation.TextAboveImage;
			m_buttonCancel.Size = new Size(m_buttonHeight, m_buttonWidth+20);
			m_buttonCancel.AutoSize = false;
			m_buttonCancel.ImageIndex = 1;
			m_buttonCancel.Click += CommandButton_Click;
			
			// DEL command

			ToolStripSeparator sepStrip2 = new ToolStripSeparator();
			sepStrip2.Name = "separator2";
			sepStrip2.Size = new Size(m_buttonHeight, 6);
			sepStrip2.AutoSize = false;

			ToolStripButton m_buttonDel = new ToolStripButton();
			m_buttonDel.Name = "buttonDelete";
			m_buttonDel.Text = CMD_DEL_TEXT+ObsQuantValue.SHORTCUT_DELIM;
			m_buttonDel.ToolTipText = "";
			m_buttonDel.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
			m_buttonDel.TextImageRelation = TextImageRelation.TextAboveImage;
			m_buttonDel.Size = new Size(m_buttonHeight, m_buttonWidth+20);
			m_buttonDel.AutoSize = false;
			// Image indices into imageCmd: OK uses 0, Cancel 1, Delete 6 and Rate 7.
			m_buttonDel.ImageIndex = 6;
			m_buttonDel.Click += this.CommandButton_Click;
			
			// Items are added in this order, so separators alternate with buttons from top to
			// bottom.
			m_cmdStrip.Items.AddRange(new ToolStripItem[]{
					m_buttonOK, sepStrip1, m_buttonCancel, sepStrip2, m_buttonDel});

			// The Rate button and its separator are appended only when bit 128 of m_buttonMask is
			// set.
			if((m_buttonMask & 128L) != 0) {
				// Rate Text command

				ToolStripSeparator sepStrip = new ToolStripSeparator();
				sepStrip.Name = "separator3";
				sepStrip.Size = new Size(m_buttonHeight, 6);
				sepStrip.AutoSize = false;
			
				ToolStripButton m_buttonRate = new ToolStripButton();
				m_buttonRate.Name = "buttonRate";
				m_buttonRate.Text = CMD_RATE_TEXT+ObsQuantValue.SHORTCUT_DELIM;
				m_buttonRate.ToolTipText = "";
				m_buttonRate.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
				m_buttonRate.TextImageRelation = TextImageRelation.TextAboveImage;
				m_buttonRate.Size = new Size(m_buttonHeight, m_buttonWidth+20);
				m_buttonRate.AutoSize = false;
				m_buttonRate.ImageIndex = 7;
				m_buttonRate.Click += this.CommandButton_Click;

				m_cmdStrip.Items.AddRange(new ToolStripItem[]{
						sepStrip, m_buttonRate});
			}

			// The result is always 0.
			return 0;
		}

		/// <summary>
		/// Creates one strip button per code class in m_classStrip. With no classes passed, it
		/// selects the catalog's first code class directly instead.
		/// </summary>
		private void HorizontalCodeClassList(Catalog fromCatalog, CodeClass[] classes)
		{
			// one is true only for an empty array, not for a single class.
			bool one = (classes.Length <= 0);

			if(!one) {
				for(int i = 0; i < classes.Length; i++) {
					ToolStripButton btn = new ToolStripButton();
					// The button name carries the class key. HorizontalCodeClassButton_Click
					// parses it back with new Guid, so the key's string form must be a Guid.
					btn.Name = classes[i].Key.ToString();
					// Only the first twelve buttons get an F1 to F12 caption. For example, i = 0
					// gives "F1" plus the delimiter, while button 13 has no text.
					if( i < 12 ) btn.Text = "F"+(i+1).ToString()+ObsQuantValue.SHORTCUT_DELIM;
					btn.ToolTipText = classes[i].Item;
					btn.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
					btn.TextImageRelation = TextImageRelation.TextAboveImage;
					btn.Size = new Size(m_buttonHeight, m_buttonWidth);
					btn.AutoSize = false;
					btn.ImageIndex = MapClassIcon(classes[i].Icon_ID);
					btn.Click += this.HorizontalCodeClassButton_Click;

					ToolStripSeparator sepStrip = new ToolStripSeparator();
					sepStrip.Name = "separator"+i.ToString();
					sepStrip.Size = new Size(m_buttonHeight, 6);
					sepStrip.AutoSize = false;

					this.m_classStrip.Items.AddRange(new ToolStripItem[]{
							btn, sepStrip});

				}
			}
			else {
				try {
					// Index 0 of an empty class list would throw before the handler is reached.
					CodeClass only = fromCatalog.CodeClasses(false)[0];
					// With no classes to list, the only class is passed as sender and selected
					// without a click. Its base code list is then shown.
					this.HorizontalCodeClassButton_Click(only, null);

				}
				catch(CatalogError ce) {
					CatalogError._throw(this, ce, ErrorLevel.Medium);
				}
			}
		}   // HorizontalCodeClassList

		// generic event for both classes above out-spaces
		private void HorizontalCodeClassButton_Click(object sender, System.EventArgs e)
		{
			ToolStripButton src = null;
			// The sender selects the code class in one of three ways. An exact CodeClass is used
			// as is, when called directly. Any other non-null sender is cast to ToolStripButton
			// and its name is resolved by key. A null sender means no class, so
			// HorizontalBaseCodeList then lists the whole catalog.
			if(sender != null) {
				// GetType().Equals matches the exact type only, so a subclass of CodeClass would
				// fall to the ToolStripButton cast.
				if(sender.GetType().Equals(typeof(CodeClass))) {
					m_codeClass = (CodeClass)sender;
				}
				else {
					src = (ToolStripButton)sender;
					m_codeClass = m_catalog.CodeClassByKey(new Guid(src.Name));
				}
			}
			else m_codeClass = null;		// empty code class selected

			// Outside preset mode, every quantity and every deeper selection and list is cleared,
			// so nothing from the previous class survives.
			if(!m_presetMode) {				// value out-of-space in edit case

				ResetQuants();
				m_baseCode = null;
				m_charExt1 = null;
				m_charExt2 = null;
				m_baseCodeList = null;
				m_charExt1List = null;
				m_charExt2List = null;
				
			}

			// pick code class
			m_obsValue.InitialText = "";
			// Observation code, text and tooltip are cleared until a base code supplies them.
			m_txtValue.InitialText = m_textFmt.OriginalText = "";
			m_toolTip.SetToolTip(m_obsText, "");

			// The quantity panel is suspended and emptied here. HorizontalQuantLayout is the
			// method in this file that resumes it.
			this.m_quantPanel.SuspendLayout();	// don't paint intermediate images 
			this.m_quantPanel.Controls.Clear();

			// display list of basecodes
			HorizontalBaseCodeList(m_codeClass);

			// The change is reported only for a real, non-virtual class.
			if(m_codeClass != null) {
				if(!m_codeClass.IsVirtual) NotifyItemChanged(ObsEntryTypeFlag.CodeClass, m_codeClass);
			}
		}

		// CALLED from Horizontal below in the run
		private void HorizontalBaseCodeList(CodeClass fromCodeClass)
		{
			// Fills Panel1 of m_baseCodeContainer with the base codes of the class, or of the
			// whole catalog when the class is null. An empty list hides the panel and selects the
			// single base code directly.
			string title = "";
			BaseCode[] baseCodeL = null;
			if(fromCodeClass == null) baseCodeL = m_catalog.BaseCodes(true, m_itemSortOrder);
			else baseCodeL = fromCodeClass.BaseCodes(true, this.m_itemSortOrder);

			// one is true when the list fetched with true is empty.
			bool one = (baseCodeL.Length <= 0);

			m_baseCodeContainer.SuspendLayout();
			if(one) {
				// An empty list collapses the base code panel to zero width.
				m_baseCodeContainer.SplitterDistance = 0;
			}
			else {
				// A filled list takes the full width for now. The list caption is the class's
				// ChildCaption, or its Item when that is empty.
				m_baseCodeContainer.SplitterDistance = m_baseCodeContainer.Width;
				// prepare list frame title
				if(fromCodeClass != null) title = String.IsNullOrEmpty(fromCodeClass.ChildCaption) ? fromCodeClass.Item : fromCodeClass.ChildCaption;
				else title = "";
			}

			// Both containers are locked and cleared, including both extension panels, so lists
			// from a previous base code never remain.
			m_baseCodeContainer.IsSplitterFixed = true;
			m_baseCodeContainer.Panel1.Controls.Clear(); 
			m_charContainer.SuspendLayout();
			m_charContainer.IsSplitterFixed = true;
			m_charContainer.Panel1.Controls.Clear();
			m_charContainer.Panel2.Controls.Clear();
			
			if(!one) {
				
				Label qb1Label = new Label();
				qb1Label.Name = "labelBaseCode";
				qb1Label.Text = "&"+ObsQuantValue.SHORTCUT_BASECODE+ObsQuantValue.SHORTCUT_DELIM + " " + title;
				qb1Label.Location = new Point(0, 0);
				qb1Label.Size = new Size(this.m_baseCodeContainer.Panel1.Width, HEIGHT_SPACING+m_buttonHeight/2);
				qb1Label.BackColor = ObsQuantValue.LABEL_COLOR;
				qb1Label.TabIndex = 0;
				qb1Label.Dock = DockStyle.Top;
				qb1Label.UseMnemonic = true;
			
				// base code list
				m_baseCodeList = new ListBox();
				m_baseCodeList.Name = "listboxBaseCode";
				m_baseCodeList.Location = new Point(0, qb1Label.Height);
				m_baseCodeList.Size = new Size(qb1Label.Width, m_baseCodeContainer.Panel1.Height - qb1Label.Height);
				m_baseCodeList.BorderStyle = System.Windows.Forms.BorderStyle.None;
				m_baseCodeList.BackColor = ObsQuantValue.DESELECTED_COLOR;
				m_baseCodeList.TabIndex = 1;
				m_baseCodeList.Dock = DockStyle.Fill;
				//load list and display
				m_baseCodeList.DataSource = baseCodeL;
				// With m_showCodeList set, each entry is displayed through the ItemEx property
				// instead of the plain item property.
				if(m_showCodeList) m_baseCodeList.DisplayMember = "ItemEx";	// only TEXT
				else m_baseCodeList.DisplayMember = CatalogRow.ITEM_PROPERTY;
				m_baseCodeList.ValueMember = CatalogRow.KEY_PROPERTY;
				
				// go to selected value
				m_baseCodeList.SelectedIndexChanged += new EventHandler(HorizontalBaseCodeList_SelectedIndexChanged);
				m_baseCodeList.Enter += new EventHandler(Control_Enter);
				m_baseCodeList.Leave += new EventHandler(Control_Leave);
			
				// final grouping
				m_baseCodeContainer.Panel1.Controls.Add(m_baseCodeList);
				// The label is added after the Fill-docked list. WinForms docks in reverse
				// collection order, so the label claims the top strip first and the list fills the
				// rest.
				m_baseCodeContainer.Panel1.Controls.Add(qb1Label);
			}

			m_baseCodeContainer.ResumeLayout(false);
			m_charContainer.ResumeLayout(false);

			if(one) {
				try {
					// The first entry of the call with false is selected as if clicked, so the
					// observation text and extension lists are still set up.
					BaseCode oneBase = fromCodeClass.BaseCodes(false)[0];

					// go for select only item
					HorizontalBaseCodeList_SelectedIndexChanged(oneBase, null);

				}
				catch(CatalogError ce) {
					CatalogError._throw(this, ce, ErrorLevel.Medium);
				}
			}
		}   // HorizontalBaseCodeList


		/// <summary>
		/// Applies a base code chosen in the list, or passed directly as sender: it sets
		/// observation code, text and tooltip, then shows the first extension list, or the
		/// quantities when that list is empty.
		/// </summary>
		private void HorizontalBaseCodeList_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			ListBox src = null;
			// A BaseCode sender comes from the direct call in HorizontalBaseCodeList; any other
			// sender is treated as the ListBox.
			if(sender.GetType().Equals(typeof(BaseCode))) {
				m_baseCode = (BaseCode)sender;
			}
			else {
				src = (ListBox)sender;
				m_baseCode = (BaseCode)src.SelectedItem;
			}

			// Outside preset mode, the quantities and both extension levels are cleared.
			if(!m_presetMode) {	// value out-of-space in edit case

				ResetQuants();
				m_charExt1 = null;
				m_charExt2 = null;
				m_charExt1List = null;
				m_charExt2List = null;
			}

			// The base code provides the initial observation code and text shown to the user.
			m_obsValue.InitialText = m_baseCode.Code;	// update . x 00 A , etc.
			m_txtValue.InitialText = m_textFmt.OriginalText = m_baseCode.ObsText;	// update text
			m_toolTip.SetToolTip(m_obsText, m_baseCode.ObsText + Hints(m_baseCode.Remarks));

			this.m_quantPanel.SuspendLayout();
			this.m_quantPanel.Controls.Clear();

			// A count of zero means there is no first extension, so the quantities are laid out
			// from level 1.
			int cntA = HorizontalExtension1List(m_baseCode);
			if(cntA <= 0) HorizontalQuantLayout(1);		// Extension1 empty - run out_space layout

			if(!m_baseCode.IsVirtual) NotifyItemChanged(ObsEntryTypeFlag.BaseCode, m_baseCode);
		}   // HorizontalBaseCodeSelected

		// CALLED from Horizontal() in the run
		private int HorizontalExtension1List(BaseCode fromBaseCode)
		{
			// Fills Panel1 of m_charContainer with the first extensions of the base code and
			// returns their count. The caller uses the count to decide whether quantities follow.
			CharExt[] char1L = fromBaseCode.CharExts(m_itemSortOrder);

			m_charContainer.SuspendLayout();
			m_charContainer.IsSplitterFixed = true;
			m_charContainer.Panel1.Controls.Clear();
			m_charContainer.Panel2.Controls.Clear();
			
			string title = "";
			// A virtual base code takes its caption from the current code class, so m_codeClass
			// must be set in that case.
			if(!fromBaseCode.IsVirtual) title = String.IsNullOrEmpty(fromBaseCode.ChildCaption) ? fromBaseCode.Item : fromBaseCode.ChildCaption;
			else title = String.IsNullOrEmpty(m_codeClass.ChildCaption) ? m_codeClass.Item : m_codeClass.ChildCaption;

			// Both extension panels were cleared above, so an earlier second-level list is gone
			// too.
			if(char1L.Length > 0) {

				Label qc1Label = new Label();
				qc1Label.Name = "labelExt1";
				qc1Label.Text = "&"+ObsQuantValue.SHORTCUT_EXTENSION1+ObsQuantValue.SHORTCUT_DELIM + " " + title;
				qc1Label.Location = new Point(0, 0);
				qc1Label.Size = new Size(this.m_charContainer.Panel1.Width, HEIGHT_SPACING+m_buttonHeight/2);
				qc1Label.BackColor = ObsQuantValue.LABEL_COLOR;
				qc1Label.TabIndex = 0;
				qc1Label.Dock = DockStyle.Top;
				qc1Label.UseMnemonic = true;
			
				m_charExt1List = new ListBox();
				m_charExt1List.Name = "listboxExt1";
				m_charExt1List.Location = new Point(0, qc1Label.Height);
				m_charExt1List.Size = new Size(qc1Label.Width, m_charContainer.Panel1.Height - qc1Label.Height);
				m_charExt1List.BorderStyle = System.Windows.Forms.BorderStyle.None;
				m_charExt1List.BackColor = ObsQuantValue.DESELECTED_COLOR;
				m_charExt1List.TabIndex = 1;
				m_charExt1List.Dock = DockStyle.Fill;

				//load list and display
				m_charExt1List.DataSource = char1L;
				if(m_showCodeList) m_charExt1List.DisplayMember = "ItemEx";	// only TEXT
				else m_charExt1List.DisplayMember = CatalogRow.ITEM_PROPERTY;
				m_charExt1List.ValueMember = CatalogRow.KEY_PROPERTY;
			
				// go to select value
				m_charExt1List.SelectedIndexChanged += new System.EventHandler(HorizontalExtension1List_SelectedIndexChanged);
				m_charExt1List.Enter += new EventHandler(Control_Enter);
				m_charExt1List.Leave += new EventHandler(Control_Leave);
			
				// final grouping
				m_charContainer.Panel1.Controls.Add(m_charExt1List);
				// Same docking order as for the base list: list first, label second, so the label
				// stays on top.
				m_charContainer.Panel1.Controls.Add(qc1Label);
				
				// open space for input quants
				m_baseCodeContainer.IsSplitterFixed = false;
				// The base list gets half the width, unless the base code is virtual; the first
				// extension list then takes all of m_charContainer.
				if(!fromBaseCode.IsVirtual) m_baseCodeContainer.SplitterDistance = m_baseCodeContainer.Width/2;
				m_charContainer.SplitterDistance = m_charContainer.Width;
			}
			else {
				// Without extensions, the base code panel takes the whole width of the main
				// container's Panel1.
				m_baseCodeContainer.SplitterDistance = m_mainContainer.Panel1.Width;
			}

			m_charContainer.ResumeLayout(false);
			
			// The count feeds the cntA check in the caller.
			return (char1L.Length);

		}   // HorizontalExtension1List

		// Extension 1 selected
		private void HorizontalExtension1List_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Same pattern one level down: a CharExt sender is a direct selection, otherwise the
			// ListBox's selected item is used.
			ListBox src = null;
			if(sender.GetType().Equals(typeof(CharExt))) {
				m_charExt1 = (CharExt)sender;
			}
			else {
				src = (ListBox)sender;
				m_charExt1 = (CharExt)src.SelectedItem;
			}

			// Outside preset mode, only the quantities and the second extension level are reset.
			if(!m_presetMode) {		// value out-of-space in edit case
				ResetQuants();
				m_charExt2 = null;
				m_charExt2List = null;
			}

			m_obsValue.InitialText = m_charExt1.Code;										// update . x 00 A , etc.
			m_txtValue.InitialText = m_textFmt.OriginalText = m_charExt1.ObsText;			// update text
			m_toolTip.SetToolTip(m_obsText, m_charExt1.ObsText + Hints(m_charExt1.Remarks));

			this.m_quantPanel.SuspendLayout();
			this.m_quantPanel.Controls.Clear();

			// A count of zero means there is no second extension, so the quantities are laid out
			// from level 2.
			int cntB = HorizontalExtension2List(m_charExt1);
			if(cntB <= 0) HorizontalQuantLayout(2);		// Extension2 empty - run out_space layout

			if(!m_charExt1.IsVirtual) NotifyItemChanged(ObsEntryTypeFlag.Extension1, m_charExt1);
		}   // HorizontalExtension1Selected

		// Extension 2 list... including selection
		private int HorizontalExtension2List(CharExt fromCharExt)
		{
			// Fills Panel2 of m_charContainer with the second extensions and returns their count.
			// Panel1, holding the first list, is left as it is.
			CharExt[] char2L = fromCharExt.CharExts(m_itemSortOrder);

			m_charContainer.SuspendLayout();
			m_charContainer.IsSplitterFixed = true;
			m_charContainer.Panel2.Controls.Clear();
			// The caption is the extension's ChildCaption, or its Item when that is empty.
			string title = String.IsNullOrEmpty(fromCharExt.ChildCaption) ? fromCharExt.Item : fromCharExt.ChildCaption;

			// second char extension
			if(char2L.Length > 0) {
				// also optically remove first list
				m_baseCodeContainer.SplitterDistance = (int)(m_mainContainer.Panel1.Width/3);
		
				// prepare label area for list 
				Label qc2Label = new Label();
				qc2Label.Name = "labelExt2";
				qc2Label.Text = "&"+ObsQuantValue.SHORTCUT_EXTENSION2+ObsQuantValue.SHORTCUT_DELIM + " " + title;
				qc2Label.Location = new Point(0, 0);
				qc2Label.Size = new Size(this.m_charContainer.Panel2.Width, HEIGHT_SPACING+m_buttonHeight/2);
				qc2Label.BackColor = ObsQuantValue.LABEL_COLOR;
				qc2Label.TabIndex = 0;
				qc2Label.Dock = DockStyle.Top;
				qc2Label.UseMnemonic = true;

				// prepare also ListBox
				m_charExt2List = new ListBox();
				m_charExt2List.Name = "listboxExt2";
				m_charExt2List.Location = new Point(0, qc2Label.Height);
				m_charExt2List.Size = new Size(qc2Label.Width, m_charContainer.Panel2.Height - qc2Label.Height);
				m_charExt2List.BorderStyle = System.Windows.Forms.BorderStyle.None;
				m_charExt2List.BackColor = ObsQuantValue.DESELECTED_COLOR;
				m_charExt2List.TabIndex = 1;
				// load list and display
				m_charExt2List.DataSource = char2L;
				if(m_showCodeList) m_charExt2List.DisplayMember = "ItemEx";	// only TEXT
				else m_charExt2List.DisplayMember = CatalogRow.ITEM_PROPERTY;
				m_charExt2List.ValueMember = CatalogRow.KEY_PROPERTY;
				m_charExt2List.Dock = DockStyle.Fill;
			
				// go to select value
				m_charExt2List.SelectedIndexChanged += new EventHandler(HorizontalExtension2List_SelectedIndexChanged);
				m_charExt2List.Enter += new EventHandler(Control_Enter);
				m_charExt2List.Leave += new EventHandler(Control_Leave);
			
				// final addings and screen operations
				m_charContainer.Panel2.Controls.Add(m_charExt2List);
				// Added after the list, so the label docks on top.
				m_charContainer.Panel2.Controls.Add(qc2Label);
				m_charContainer.IsSplitterFixed = false;
				// With a second list, the base panel is narrowed to a third of the main Panel1
				// width, for example 300 of 900. m_charContainer is then split in half between the
				// two extension lists.
				m_charContainer.SplitterDistance = m_charContainer.Width/2;
			}
			else {
				// Without a second list, the first list takes the width of the base container's
				// Panel2.
				m_charContainer.SplitterDistance = m_baseCodeContainer.Panel2.Width; 
			}

			m_charContainer.ResumeLayout(false);
			// The count feeds the cntB check in HorizontalExtension1List_SelectedIndexChanged.
			return (char2L.Length);
		}   // HorizontalExtension2List

	}	// class ObsEntryControl
}	// namespace UI
