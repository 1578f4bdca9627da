/*
 * Builds the classic layout of the observation entry control and walks the user down a selection
 * chain: code class, then base code, then first extension, then the quantity inputs. A header
 * panel holds the code label, the text label and an optional remarks row. A command strip is
 * docked on the right, and the code-class and base-code choices are button strips. Each click or
 * selection handler resolves its item, resets the quants unless in preset mode, and sets the
 * header's initial code and text. It then clears the downstream panels and either fills the next
 * list or, when that list is empty, calls ClassicQuantLayout. ClassicQuantLayout stacks inputs
 * using the shared row cursor m_quantPos and tab counter m_quantIndex. It also reserves row slots
 * (m_bakzPos, m_dandasPos) that ClassicSubparamLayout and ClassicToggleListLayout fill in later.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace TORLATIX.Data.Standards.UI
{
	/// <summary>
	/// Observation entry UI control
	/// </summary>
	public partial class ObsEntryControl : System.Windows.Forms.UserControl
	{
		#region "Implementation"

		//----------------
		#region "Classic layout functions"
		//----------------
		private int ClassicObsPanel(int tabIndex)
		{
			// Builds the top-docked header panel and returns its starting width. Every row is h
			// high, and the panel is two rows tall when remarks sit on it; for example,
			// HEIGHT_SPACING 8 and m_buttonHeight 40 give h = 28 and a 56-high panel.
			int w;
			int h;

			// The m_buttonHeight term matches the width of the right-docked command strip that
			// ClassicCmdLayout creates.
			w = Width - m_leftLabel.Right - m_buttonHeight - WIDTH_SPACING / 2;
			h = HEIGHT_SPACING + m_buttonHeight / 2;

			m_obsPanel = new Panel();
			m_obsPanel.SuspendLayout();
			m_obsPanel.Name = "panelObs";
			m_obsPanel.Location = new Point(0, 0);
			m_obsPanel.Size = new Size(w, (m_remOnObsPanel ? 2 * h : h));
			m_obsPanel.BorderStyle = BorderStyle.None;
			m_obsPanel.TabIndex = tabIndex;
			m_obsPanel.Dock = DockStyle.Top;
			// On resize, the code label goes back to 100 wide and FollowerCode runs with the same
			// arguments as at creation. The text label and remarks combo take the rest of the
			// width. The captured h is kept, so row heights never change on resize.
			m_obsPanel.Resize += delegate
			{
				m_obsCode.Width = 100;
				FollowerCode(100, 0, 85, h);
				m_obsText.Width = m_obsPanel.Width - m_obsCode.Width;
				if (m_remOnObsPanel)
				{
					m_remLabel.Width = m_obsCode.Width;
					m_obsRemarks.Width = m_obsPanel.Width - m_obsCode.Width;
				}
			};

			m_obsCode = new Label();
			m_obsCode.Name = "labelObsCode";
			m_obsCode.AutoSize = false;
			m_obsCode.Location = new Point(0, 0);
			// The starting width of 185 equals the 100 and 85 passed to FollowerCode just below.
			m_obsCode.Size = new Size(185, h);
			m_obsCode.TabIndex = 0;
			m_obsCode.Text = "";
			m_obsCode.TextAlign = ContentAlignment.MiddleLeft;
			m_obsCode.Font = new Font("Microsoft Sans Serif", 10, FontStyle.Bold);
			m_obsCode.Dock = DockStyle.None;
			m_obsCode.BorderStyle = BorderStyle.None;
			m_obsCode.BackColor = ObsQuantValue.LABEL_COLOR;
			// Links m_obsValue to this label; the click handlers later set the code text through
			// m_obsValue.InitialText.
			m_obsValue.Bind(ObsControlType.Undefined, null, m_obsCode, null);
			FollowerCode(100, 0, 85, h);

			m_obsText = new Label();
			m_obsText.Name = "labelObsText";
			// The text label starts wherever the code label's width ends after FollowerCode has
			// run.
			m_obsText.Location = new Point(m_obsCode.Width, 0);
			m_obsText.Size = new Size(m_obsPanel.Width - m_obsCode.Width, h);
			m_obsText.TabIndex = 1;
			m_obsText.Text = "";
			m_obsText.TextAlign = ContentAlignment.MiddleLeft;
			m_obsText.Dock = DockStyle.None;
			m_obsText.BorderStyle = BorderStyle.None;
			m_txtValue.Bind(ObsControlType.Undefined, null, m_obsText, null);

			if (m_remOnObsPanel)
			{
				m_remLabel = new Label();
				m_remLabel.Name = "labelRemarks";
				m_remLabel.AutoSize = false;
				m_remLabel.Location = new Point(0, h);
				m_remLabel.Size = new Size(m_obsCode.Width, h);
				m_remLabel.TabIndex = 2;
				m_remLabel.Text = "";
				m_remLabel.TextAlign = ContentAlignment.MiddleCenter;
				m_remLabel.Dock = DockStyle.None;
				m_remLabel.BorderStyle = BorderStyle.None;
				m_remLabel.BackColor = ObsQuantValue.LABEL_COLOR;
				m_remLabel.UseMnemonic = true;

				m_obsRemarks = new ComboBox();
				m_obsRemarks.Name = "comboRemarks";
				m_obsRemarks.Location = new Point(m_obsCode.Width, h);
				m_obsRemarks.Size = new Size(m_obsPanel.Width - m_obsCode.Width, h);
				m_obsRemarks.DropDownStyle = ComboBoxStyle.DropDown;
				m_obsRemarks.TabIndex = 3;
				m_obsRemarks.Text = "";
				m_obsRemarks.Dock = DockStyle.None;
				// The remarks combo starts disabled. It is bound with a MemoHandler on the current
				// base's memo directory, so m_currentBase must be set before this method runs.
				m_obsRemarks.Enabled = false;
				m_remValue.Bind(ObsControlType.Unlimited,
								m_remLabel, m_obsRemarks, new MemoHandler("REMARKS", this.m_currentBase.MemoDirectory));

				m_obsPanel.Controls.Add(m_remLabel);
				m_obsPanel.Controls.Add(m_obsRemarks);
			}

			m_obsPanel.Controls.Add(m_obsText);
			m_obsPanel.Controls.Add(m_obsCode);

			// Returns w as computed above, not the width the panel takes after docking.
			return w;
		}
		//-----

		private void ClassicQuantLayout(int fromLevel)
		{
			// Lays out every quantity value into m_quantContainer.Panel2 in a fixed order.
			// Positions are counted in rows of m_quantHeight. Inputs use the left half
			// (m_quantWidth), and graphical clocks sit at x = m_quantWidth.
			Cursor.Current = Cursors.WaitCursor;

			m_quantContainer.Panel2.SuspendLayout();
			InitQuants(fromLevel);
			// Places the controls of one value that is in use; a value not in use is cleared
			// instead. A CatalogError is reported at Medium level, and because each value gets its
			// own call, the remaining values are still laid out.
			Action<ObsQuantValue> Quant = delegate (ObsQuantValue qv)
			{
				try
				{
					if (qv.InUse)
					{
						Label lab;
						Control obj;
						int pos;

						switch (qv.QuantType)
						{
							case ObsEntryTypeFlag.Clock1:
							case ObsEntryTypeFlag.Clock2:
							case ObsEntryTypeFlag.Clock:
								// Clocks take the current clock type. A text clock fills two
								// left-column rows; other clocks do not advance m_quantPos.
								qv.ClockType = CurrentClockType;
								obj = qv.Create(m_profile);
								if (qv.ClockType == ObsClockType.Text)
								{
									obj.Location = new Point(0, m_quantPos * m_quantHeight);
									m_quantPos += 2;
									obj.Size = new Size(m_quantWidth, 2 * m_quantHeight);
									obj.Dock = DockStyle.None;
									obj.TabIndex = m_quantIndex++;
									m_quantContainer.Panel2.Controls.Add(obj);
								}
								else
								{
									// For a graphical clock, side = min(panel height,
									// m_quantWidth), falling back to m_quantWidth below 100. For
									// example, with height 300 and m_quantWidth 199, side = 199
									// and the size is 179 by 199.
									pos = Math.Min(m_quantContainer.Panel2.Height, m_quantWidth);
									if (pos < 100)
										pos = m_quantWidth;
									obj.Location = new Point(m_quantWidth, 0);
									obj.Size = new Size((int)(.9 * pos), pos);
									obj.Dock = DockStyle.None;
									obj.TabIndex = m_quantIndex++;
									m_quantContainer.Panel2.Controls.Add(obj);
									((ObsClockControl)obj).Show();
								}
								break;
							// An at-joint control takes a single row and has no caption.
							case ObsEntryTypeFlag.AtJoint:
								obj = qv.Create(m_profile);
								obj.Location = new Point(0, m_quantPos++ * m_quantHeight);
								obj.Size = new Size(m_quantWidth, m_quantHeight);
								obj.Dock = DockStyle.None;
								obj.TabIndex = m_quantIndex++;
								m_quantContainer.Panel2.Controls.Add(obj);
								break;
							case ObsEntryTypeFlag.Remarks:
								// Remarks controls are created but not added to Panel2, unlike
								// every other case here.
								m_remValue.CreateLabel();
								m_remValue.Create(m_profile);
								break;
							default:
								// A default value takes a caption row and then an input row, each
								// advancing m_quantPos. With m_quantWidth 199, the input narrows
								// to 159 for a counter add-on or 99 for a list add-on.
								lab = qv.CreateLabel();
								lab.Location = new Point(0, m_quantPos++ * m_quantHeight);
								lab.Size = new Size(m_quantWidth, m_quantHeight);
								lab.Dock = DockStyle.None;
								lab.TabIndex = m_quantIndex++;

								obj = qv.Create(m_profile);
								obj.Location = new Point(0, m_quantPos++ * m_quantHeight);
								if (qv.CntrAddOn != null)
									obj.Size = new Size(m_quantWidth * 4 / 5, m_quantHeight);
								else if (qv.ListAddOn != null)
									obj.Size = new Size(m_quantWidth / 2, m_quantHeight);
								else
									obj.Size = new Size(m_quantWidth, m_quantHeight);
								obj.Dock = DockStyle.None;
								obj.TabIndex = m_quantIndex++;

								m_quantContainer.Panel2.Controls.Add(lab);
								m_quantContainer.Panel2.Controls.Add(obj);

								// Add-ons are added to the panel without being positioned here.
								if (qv.CntrAddOn != null)
									m_quantContainer.Panel2.Controls.Add(qv.CntrAddOn);
								if (qv.ListAddOn != null)
									m_quantContainer.Panel2.Controls.Add(qv.ListAddOn);

								// A memo reserves the next two rows and tab indices for the
								// subparameter caption and input that ClassicSubparamLayout places
								// later.
								if (qv.QuantType == ObsEntryTypeFlag.Memo)
								{
									m_bakzPos = m_quantPos;
									m_bakzIndex = m_quantIndex;
									m_quantPos += 2;
									m_quantIndex += 2;
								}

								// Bit 128 of the parameter's TypeFlags reserves two rows and two
								// tab indices at m_dandasPos, which ClassicToggleListLayout fills.
								if ((qv.Parameter1.TypeFlags & 128L) > 0L)
								{
									m_dandasPos = m_quantPos;
									m_dandasIndex = m_quantIndex;
									m_quantPos += 2;
									m_quantIndex += 2;
								}
								break;
						}
					}
					else
						qv.Clear(false, true);
				}
				catch (CatalogError ce)
				{
					CatalogError._throw(this, ce, ErrorLevel.Medium);
				}
			};

			// Cursors are reset before layout; the row height uses the same formula as the header
			// panel rows.
			m_quantPos = 0;
			m_quantHeight = HEIGHT_SPACING + m_buttonHeight / 2;
			m_quantWidth = m_quantContainer.Panel2.Width / 2 - 2;
			m_quantIndex = 0;
			// The call order sets both the top-to-bottom order and the tab order of the inputs.
			Quant(m_remValue);
			Quant(m_q1Value);
			Quant(m_q2Value);
			Quant(m_q3Value);
			Quant(m_ajValue);
			Quant(m_cdValue);
			Quant(m_c1Value);
			Quant(m_c2Value);
			Quant(m_o1Value);
			Quant(m_o2Value);
			Quant(m_o3Value);
			Quant(m_memValue);
			Quant(m_clkValue);

			// Everything in m_quantList becomes visible before presets are applied.
			// ResumeLayout(false) does not force an immediate layout pass.
			foreach (ObsQuantValue qv in m_quantList)
				qv.Visible = true;
			if (m_presetMode)
				PresetQuants();
			m_quantContainer.Panel2.ResumeLayout(false);

			Cursor.Current = Cursors.Default;
		}
		//-----

		private void ClassicToggleListLayout(ObsQuantValue char1)
		{
			// Builds the second list (m_c2Value) from every item in char1's combo except the
			// selected one and places it in the rows reserved at m_dandasPos. For example, three
			// items with one selected leave two entries. When nothing remains, m_c2Value is turned
			// off and its controls are removed.
			Label lab;
			ComboBox obj;
			ComboBox cbx = (ComboBox)char1.Input;
			ListItem[] lw;
			int i;
			int j;

			try
			{
				lw = new ListItem[cbx.Items.Count - 1];
				j = 0;
				for (i = 0; i < cbx.Items.Count; i++)
					if ((ListItem)cbx.Items[i] != (ListItem)cbx.SelectedItem)
						lw[j++] = (ListItem)(cbx.Items[i]);

				if (lw.Length > 0)
				{
					// Removing the previous caption and input first keeps repeated calls from
					// stacking duplicates in the panel.
					if (m_c2Value.InUse)
					{
						m_quantContainer.Panel2.Controls.Remove(m_c2Value.Caption);
						m_quantContainer.Panel2.Controls.Remove(m_c2Value.Input);
					}
					// The new list shares char1's parameter, so its caption is retitled by
					// swapping "Type 1" for "Type 2".
					m_c2Value.Parameter1 = char1.Parameter1;
					m_c2Value.OriginalValue = null;
					m_c2Value.TextValue = "";
					m_c2Value.InUse = true;

					lab = m_c2Value.CreateLabel();
					lab.Text = lab.Text.Replace("Type 1", "Type 2");
					lab.Location = new Point(0, m_dandasPos * m_quantHeight);
					lab.Size = new Size(m_quantWidth, m_quantHeight);
					lab.Dock = DockStyle.None;
					lab.TabIndex = m_dandasIndex;

					obj = (ComboBox)m_c2Value.Create(m_profile);
					obj.Location = new Point(0, (m_dandasPos + 1) * m_quantHeight);
					obj.Size = new Size(m_quantWidth, m_quantWidth);
					obj.Dock = DockStyle.None;
					obj.TabIndex = m_dandasIndex + 1;
					// Data binding is set after Create, showing captions and using the item
					// property as the value.
					obj.DataSource = lw;
					obj.DisplayMember = ListItem.CAPTION_PROPERTY;
					obj.ValueMember = CatalogRow.ITEM_PROPERTY;

					m_quantContainer.Panel2.Controls.Add(lab);
					m_quantContainer.Panel2.Controls.Add(obj);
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
		//-----

		private void ClassicSubparamLayout(ObsQuantValue memo)
		{
			// Looks up the parameter matching the Param_ID of the memo combo's selected item and
			// lays out m_o1Value for it in the two rows reserved at m_bakzPos. When no parameter
			// matches, m_o1Value is turned off and its controls are removed.
			Label lab;
			Control obj;
			ComboBox cbx = (ComboBox)memo.Input;
			ListItem li;
			Param param;

			try
			{
				li = (ListItem)cbx.SelectedItem;
				param = Param.FindByParamID(m_params, li.Param_ID);
				if (param != null)
				{
					// Before the subparameter is rebuilt, the memo's current text is kept as
					// m_memoFmt's original text.
					m_memoFmt.OriginalText = m_memValue.TextValue;

					// Removing the old controls first prevents duplicates when the memo selection
					// changes again.
					if (m_o1Value.InUse)
					{
						m_quantContainer.Panel2.Controls.Remove(m_o1Value.Caption);
						m_quantContainer.Panel2.Controls.Remove(m_o1Value.Input);
					}
					m_o1Value.Parameter1 = param;
					m_o1Value.OriginalValue = null;
					m_o1Value.TextValue = "";
					m_o1Value.InUse = true;

					lab = m_o1Value.CreateLabel();
					lab.Location = new Point(0, m_bakzPos * m_quantHeight);
					lab.Size = new Size(m_quantWidth, m_quantHeight);
					lab.Dock = DockStyle.None;
					lab.TabIndex = m_bakzIndex;

					obj = m_o1Value.Create(m_profile);
					obj.Location = new Point(0, (m_bakzPos + 1) * m_quantHeight);
					obj.Size = new Size(m_quantWidth, m_quantWidth);
					obj.Dock = DockStyle.None;
					obj.TabIndex = m_bakzIndex + 1;

					m_quantContainer.Panel2.Controls.Add(lab);
					m_quantContainer.Panel2.Controls.Add(obj);
					m_o1Value.Visible = true;
				}
				else
				{
					m_o1Value.InUse = false;
					m_quantContainer.Panel2.Controls.Remove(m_o1Value.Caption);
					m_quantContainer.Panel2.Controls.Remove(m_o1Value.Input);
				}
			}
			catch (CatalogError ce)
			{
				CatalogError._throw(this, ce, ErrorLevel.Medium);
			}
		}
		//-----

		private int ClassicCmdLayout(int tabIndex)
		{
			// Builds the vertical command strip, m_buttonHeight wide and as tall as the area below
			// the top label. Each button is h / 4 - 20 high, so h = 600 gives 130.
			int h = Height - m_topLabel.Bottom;
			m_cmdStrip = new ToolStrip();
			m_cmdStrip.SuspendLayout();
			m_cmdStrip.Location = new Point(0, 0);
			m_cmdStrip.Name = "stripCommand";
			m_cmdStrip.Size = new Size(m_buttonHeight, h);
			m_cmdStrip.GripStyle = ToolStripGripStyle.Hidden;
			m_cmdStrip.TabIndex = 6;
			m_cmdStrip.Text = "";
			m_cmdStrip.AutoSize = false;
			m_cmdStrip.Dock = DockStyle.Right;
			m_cmdStrip.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow;
			m_cmdStrip.AllowMerge = false;
			m_cmdStrip.ImageList = this.imageCmd;
			m_cmdStrip.ImageScalingSize = new Size(32, 32);

			m_buttonOK = new System.Windows.Forms.ToolStripButton();
			m_buttonOK.Name = "m_buttonOK";
			m_buttonOK.Text = CMD_OK_TEXT + ObsQuantValue.SHORTCUT_DELIM;
			m_buttonOK.ToolTipText = "";
			m_buttonOK.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
			m_buttonOK.TextImageRelation = TextImageRelation.TextAboveImage;
			m_buttonOK.Size = new Size(m_buttonHeight, h / 4 - 20);
			m_buttonOK.AutoSize = false;
			m_buttonOK.ImageIndex = 0;
			// OK, Cancel, Delete and Rate all share CommandButton_Click.
			m_buttonOK.Click += new EventHandler(this.CommandButton_Click);
			ToolStripSeparator tsep1 = new ToolStripSeparator();
			tsep1.Name = "separator1";
			tsep1.Size = new Size(m_buttonHeight, 6);
			tsep1.AutoSize = false;
			ToolStripButton buttonCancel = new System.Windows.Forms.ToolStripButton();
			buttonCancel.Name = "buttonCancel";
			buttonCancel.Text = CMD_CANCEL_TEXT + ObsQuantValue.SHORTCUT_DELIM;
			buttonCancel.ToolTipText = "";
			buttonCancel.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
			buttonCancel.TextImageRelation = TextImageRelation.TextAboveImage;
			buttonCancel.Size = new Size(m_buttonHeight, h / 4 - 20);
			buttonCancel.AutoSize = false;
			buttonCancel.ImageIndex = 1;
			buttonCancel.Click += new EventHandler(this.CommandButton_Click);
			ToolStripSeparator tsep2 = new ToolStripSeparator();
			tsep2.Name = "separator2";
			tsep2.Size = new Size(m_buttonHeight, 6);
			tsep2.AutoSize = false;
			ToolStripButton buttonDelete = new ToolStripButton();
			buttonDelete.Name = "buttonDelete";
			buttonDelete.Text = CMD_DEL_TEXT + ObsQuantValue.SHORTCUT_DELIM;
			buttonDelete.ToolTipText = "";
			buttonDelete.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
			buttonDelete.TextImageRelation = TextImageRelation.TextAboveImage;
			buttonDelete.Size = new Size(m_buttonHeight, h / 4 - 20);
			buttonDelete.AutoSize = false;
			buttonDelete.ImageIndex = 6;
			buttonDelete.Click += new EventHandler(this.CommandButton_Click);
			m_cmdStrip.Items.AddRange(new ToolStripItem[] { m_buttonOK, tsep1, buttonCancel, tsep2, buttonDelete });

			// The Rate button and its separator are added only when bit 128 of m_buttonMask is
			// set.
			if ((m_buttonMask & 128L) != 0L)
			{
				ToolStripSeparator tsep3 = new ToolStripSeparator();
				tsep3.Name = "separator3";
				tsep3.Size = new Size(m_buttonHeight, 6);
				tsep3.AutoSize = false;
				ToolStripButton buttonRate = new ToolStripButton();
				buttonRate.Name = "buttonRate";
				buttonRate.Text = CMD_RATE_TEXT + ObsQuantValue.SHORTCUT_DELIM;
				buttonRate.ToolTipText = "";
				buttonRate.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
				buttonRate.TextImageRelation = TextImageRelation.TextAboveImage;
				buttonRate.Size = new Size(m_buttonHeight, h / 4 - 20);
				buttonRate.AutoSize = false;
				buttonRate.ImageIndex = 7;
				buttonRate.Click += new EventHandler(this.CommandButton_Click);
				m_cmdStrip.Items.AddRange(new ToolStripItem[] { tsep3, buttonRate });
			}

			return 0;
		}
		//-----

		private void ClassicCodeClassList(Catalog fromCatalog, CodeClass[] classes)
		{
			// Adds one button per code class, storing the class key as a Guid string in Name for
			// the click handler to parse.
			if (classes.Length > 0)
			{
				for (int i = 0; i < classes.Length; i++)
				{
					ToolStripButton tsb;
					ToolStripSeparator tsep;

					tsb = new ToolStripButton();
					tsb.Name = classes[i].Key.ToString();
					// Only the first twelve buttons get "F1" to "F12" text with the caption cut to
					// 15 characters; later buttons have only a tooltip and icon.
					if (i < 12)
						tsb.Text = "F" + (i + 1).ToString() + ObsQuantValue.SHORTCUT_DELIM + " " + Lib.Left(classes[i].Item, 15, "..");
					tsb.ToolTipText = classes[i].Item;
					tsb.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
					tsb.Size = new Size(m_buttonWidth - 10, m_buttonHeight);
					tsb.AutoSize = false;
					tsb.ImageIndex = MapClassIcon(classes[i].Icon_ID);
					tsb.Click += new EventHandler(this.ClassicCodeClassButton_Click);

					tsep = new ToolStripSeparator();
					tsep.Name = "separator" + i.ToString();
					tsep.Size = new Size(6, m_buttonHeight);
					tsep.AutoSize = false;

					m_classStrip.Items.AddRange(new ToolStripItem[] { tsb, tsep });
				}
			}
			else
			{
				// With no classes to show, the first catalog class is selected directly by passing
				// it as the sender.
				try
				{
					CodeClass cc = fromCatalog.CodeClasses(false)[0];
					ClassicCodeClassButton_Click(cc, null);
				}
				catch (CatalogError ce)
				{
					CatalogError._throw(this, ce, ErrorLevel.Medium);
				}
			}
		}

		/// <summary>
		/// The sender is either a CodeClass, when called directly, or a button whose Name holds the
		/// class key. A null sender clears m_codeClass, so base codes come from the whole catalog.
		/// </summary>
		private void ClassicCodeClassButton_Click(object sender, EventArgs e)
		{
			ToolStripButton tsb = null;
			if (sender != null)
			{
				if (sender.GetType().Equals(typeof(CodeClass)))
					m_codeClass = (CodeClass)sender;
				else
				{
					tsb = (ToolStripButton)sender;
					m_codeClass = m_catalog.CodeClassByKey(new Guid(tsb.Name));
				}
			}
			else
				m_codeClass = null;

			// In preset mode, the current quants and selections are left as they are.
			if (!m_presetMode)
			{
				ResetQuants();
				m_baseCode = null;
				m_charExt1 = null;
				m_charExt2 = null;
			}
			m_obsValue.InitialText = "";
			m_txtValue.InitialText = m_textFmt.OriginalText = "";
			m_toolTip.SetToolTip(m_obsText, "");

			// Collapses and locks both splitters and empties every downstream panel before the
			// base-code strip is rebuilt.
			m_charContainer.SplitterDistance = m_quantContainer.Height;
			m_charContainer.IsSplitterFixed = true;
			m_charContainer.Panel1.Controls.Clear();
			m_charContainer.Panel2.Controls.Clear();

			m_quantContainer.SplitterDistance = 0;
			m_quantContainer.IsSplitterFixed = true;
			m_quantContainer.Panel2.Controls.Clear();

			m_baseCodeStrip.Items.Clear();
			ClassicBaseCodeList(m_codeClass);
			// Only a non-virtual class raises the item-changed notification.
			if (m_codeClass != null)
			{
				if (!m_codeClass.IsVirtual)
					NotifyItemChanged(ObsEntryTypeFlag.CodeClass, m_codeClass);
			}
		}
		//-----

		private void ClassicBaseCodeList(CodeClass fromCodeClass)
		{
			// Takes base codes from the whole catalog when no class is chosen, otherwise from the
			// chosen class.
			BaseCode[] bases = null;
			if (fromCodeClass == null)
				bases = m_catalog.BaseCodes(true, m_itemSortOrder);
			else
				bases = fromCodeClass.BaseCodes(true, m_itemSortOrder);
			bool empt = ((bases.Length > 0) ? false : true);

			if (!empt)
			{
				for (int i = 0; i < bases.Length; i++)
				{
					ToolStripButton tsb;
					ToolStripSeparator tsep;

					tsb = new ToolStripButton();
					tsb.Name = bases[i].Key.ToString();
					// The "&" makes the number a mnemonic, and captions are cut to 20 characters;
					// for example, the fourth code reads "&4" followed by the delimiter and its
					// caption.
					tsb.Text = "&" + (i + 1).ToString() + ObsQuantValue.SHORTCUT_DELIM + " " + Lib.Left(bases[i].Item, 20, "..");
					tsb.ToolTipText = bases[i].Item;
					tsb.DisplayStyle = ToolStripItemDisplayStyle.Text;
					tsb.Size = new Size(m_buttonWidth, m_buttonHeight / 2);
					tsb.AutoSize = false;
					tsb.Click += new EventHandler(this.ClassicBaseCodeButton_Click);

					tsep = new ToolStripSeparator();
					tsep.Name = "separator" + i.ToString();
					tsep.Size = new Size(m_buttonWidth, 6);
					tsep.AutoSize = false;

					m_baseCodeStrip.Items.AddRange(new ToolStripItem[] { tsb, tsep });
				}
			}
			else
			{
				// With no codes listed, the first base code of the class is selected directly.
				try
				{
					BaseCode bc = fromCodeClass.BaseCodes(false)[0];
					ClassicBaseCodeButton_Click(bc, null);
				}
				catch (CatalogError ce)
				{
					CatalogError._throw(this, ce, ErrorLevel.Medium);
				}
			}
		}

		/// <summary>
		/// Resolves the base code from a BaseCode sender, or from the button key within the current
		/// class or, without a class, within the catalog.
		/// </summary>
		private void ClassicBaseCodeButton_Click(object sender, EventArgs e)
		{
			ToolStripButton tsb = null;
			if (sender.GetType().Equals(typeof(BaseCode)))
				m_baseCode = (BaseCode)sender;
			else if (m_codeClass != null)
			{
				tsb = (ToolStripButton)sender;
				m_baseCode = m_codeClass.BaseCodeByKey(new Guid(tsb.Name));
			}
			else
			{
				tsb = (ToolStripButton)sender;
				m_baseCode = m_catalog.BaseCodeByKey(new Guid(tsb.Name));
			}

			if (!m_presetMode)
			{
				ResetQuants();
				m_charExt1 = null;
				m_charExt2 = null;
			}
			// Header code, text and tooltip come from the base code, with its remarks added to the
			// tooltip through Hints.
			m_obsValue.InitialText = m_baseCode.Code;
			m_txtValue.InitialText = m_textFmt.OriginalText = m_baseCode.ObsText;
			m_toolTip.SetToolTip(m_obsText, m_baseCode.ObsText + Hints(m_baseCode.Remarks));

			m_charContainer.SplitterDistance = m_quantContainer.Height;
			m_charContainer.IsSplitterFixed = true;
			m_charContainer.Panel1.Controls.Clear();
			m_charContainer.Panel2.Controls.Clear();

			m_quantContainer.SplitterDistance = 0;
			m_quantContainer.IsSplitterFixed = true;
			m_quantContainer.Panel2.Controls.Clear();
			// Quantities are laid out at level 1 only when the base code has no first extensions;
			// otherwise they wait for an extension selection.
			if (ClassicExtension1List(m_baseCode) <= 0)
				ClassicQuantLayout(1);
			if (!m_baseCode.IsVirtual)
				NotifyItemChanged(ObsEntryTypeFlag.BaseCode, m_baseCode);
		}
		//-----

		private int ClassicExtension1List(BaseCode fromBaseCode)
		{
			// For a virtual base code, the list caption comes from the current code class, so
			// m_codeClass must be set then. Either way, ChildCaption is used when present, and
			// Item when it is not.
			CharExt[] exts = fromBaseCode.CharExts(m_itemSortOrder);
			string capt = "";
			if (!fromBaseCode.IsVirtual)
				capt = (string.IsNullOrEmpty(fromBaseCode.ChildCaption) ? fromBaseCode.Item : fromBaseCode.ChildCaption);
			else
				capt = (string.IsNullOrEmpty(m_codeClass.ChildCaption) ? m_codeClass.Item : m_codeClass.ChildCaption);

			if (exts.Length > 0)
			{
				int h = HEIGHT_SPACING + m_buttonHeight / 2;

				// Unlocks the quant splitter and opens it to m_buttonWidth only when there are
				// extensions to show.
				m_quantContainer.IsSplitterFixed = false;
				m_quantContainer.SplitterDistance = m_buttonWidth;

				Label lab = new Label();
				lab.Name = "labelExt1";
				// The caption starts with a mnemonic on SHORTCUT_EXTENSION1.
				lab.Text = "&" + ObsQuantValue.SHORTCUT_EXTENSION1.ToString() + ObsQuantValue.SHORTCUT_DELIM + " " + capt;
				lab.Location = new Point(0, 0);
				lab.Size = new Size(m_charContainer.Panel1.Width, h);
				lab.BackColor = ObsQuantValue.LABEL_COLOR;
				lab.TabIndex = 0;
				lab.Dock = DockStyle.Top;
				lab.UseMnemonic = true;

				m_charExt1List = new ListBox();
				m_charExt1List.SuspendLayout();
				m_charExt1List.Name = "listboxExt1";
				m_charExt1List.Location = new Point(0, lab.Height);
				m_charExt1List.Size = new Size(lab.Width, m_charContainer.Panel1.Height - h);
				m_charExt1List.BorderStyle = BorderStyle.None;
				m_charExt1List.TabIndex = 1;
				m_charExt1List.Dock = DockStyle.Fill;
				m_charExt1List.DataSource = exts;
				// The display member is "ItemEx" when m_showCodeList is set; otherwise it is the
				// item property. The value member is always the key property.
				if (m_showCodeList)
					m_charExt1List.DisplayMember = "ItemEx";
				else
					m_charExt1List.DisplayMember = CatalogRow.ITEM_PROPERTY;
				m_charExt1List.ValueMember = CatalogRow.KEY_PROPERTY;
				m_charExt1List.SelectedIndexChanged += new EventHandler(this.ClassicExtension1List_SelectedIndexChanged);
				m_charExt1List.Enter += new EventHandler(this.Control_Enter);
				m_charExt1List.Leave += new EventHandler(this.Control_Leave);

				// The fill-docked list is added before the top-docked label so that the label
				// claims the top and the list fills the rest.
				m_charContainer.Panel1.Controls.Add(m_charExt1List);
				m_charContainer.Panel1.Controls.Add(lab);
				m_charExt1List.ResumeLayout(false);
			}
			// Returns the number of extensions; callers run the quant layout when this is zero.
			return exts.Length;
		}

		/// <summary>
		/// The sender is either a CharExt, when called directly, or the list box, whose selected
		/// item becomes the first extension.
		/// </summary>
		private void ClassicExtension1List_SelectedIndexChanged(object sender, EventArgs e)
		{
			ListBox lbx = null;

			if (sender.GetType().Equals(typeof(CharExt)))
				m_charExt1 = (CharExt)sender;
			else
			{
				lbx = (ListBox)sender;
				m_charExt1 = (CharExt)lbx.SelectedItem;
			}

			if (!m_presetMode)
			{
				ResetQuants();
				m_charExt2 = null;
			}
			// Header code, text and tooltip now come from the extension, overriding those set for
			// the base code.
			m_obsValue.InitialText = m_charExt1.Code;
			m_txtValue.InitialText = m_textFmt.OriginalText = m_charExt1.ObsText;
			m_toolTip.SetToolTip(m_obsText, m_charExt1.ObsText + Hints(m_charExt1.Remarks));
			// Only Panel2 is cleared, so the first extension list stays visible.
			m_charContainer.Panel2.Controls.Clear();

			m_quantContainer.Panel2.Controls.Clear();
			// Quantities are laid out at level 2 only when there are no second extensions.
			if (ClassicExtension2List(m_charExt1) <= 0)
				ClassicQuantLayout(2);
			if (!m_charExt1.IsVirtual)
				NotifyItemChanged(ObsEntryTypeFlag.Extension1, m_charExt1);
		}
		//-----
		#endregion "Classic layout functions"
		//-----
		#endregion "Implementation"
	}
}
