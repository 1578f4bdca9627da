/*
 * Builds the vertical arrangement of the observation entry control and handles the choice of
 * extensions on two levels in the compact arrangement. VerticalLayout creates a class strip at the
 * top, a main split container, the observation header (VerticalObsPanel), the quant panel below
 * the header and the bottom command strip (VerticalCmdLayout), then resumes layout for all of them
 * at the end. VerticalQuantLayout fills the quant panel row by row through the shared fields
 * m_quantPos, m_quantIndex, m_quantHeight and m_quantWidth, and records reserved rows in m_bakzPos
 * and m_dandasPos. VerticalSubparamLayout and VerticalToggleListLayout later place controls in
 * those reserved rows, so VerticalQuantLayout has to run first. Choosing a first-level extension
 * either opens a second-level list page or calls CompactQuantLayout with level 2; choosing a
 * second-level extension calls it with level 3.
 */
#region Imports
using System;
using System.Collections.Generic;
using System.IO;
using System.Drawing;
using System.Windows.Forms;

using TORLATIX.Data;
#endregion

namespace TORLATIX.Data.Standards.UI
{
    public partial class ObsEntryControl : UserControl
    {
        #region Layouts
        /// <summary>
        /// Handles the choice of a first-level extension, either from its list box or from a direct
        /// call that passes the CharExt itself as sender. It shows the extension's code and text in
        /// the header, rebuilds the pages after it and notifies listeners of the change unless the
        /// extension is virtual.
        /// </summary>
        private void CompactExtension1List_SelectedIndexChanged(object sender, EventArgs e)
        {
            ListBox ext2List = null;

            // A CharExt sender means a direct call that names the extension. Any other sender is
            // taken to be the list box and is read through SelectedItem.
            if (sender.GetType().Equals(typeof(CharExt)))
                m_charExt1 = (CharExt)sender;
            else
            {
                ext2List = (ListBox)sender;
                m_charExt1 = (CharExt)ext2List.SelectedItem;
            }
            // Outside preset mode a new first-level choice drops the quant values and the
            // second-level selection and list. In preset mode they are left as they are.
            if (!m_presetMode)
            {
                ResetQuants();
                m_charExt2 = null;
                m_charExt2List = null;
            }
            m_obsValue.InitialText = m_charExt1.Code;
            // The same ObsText becomes both the text value and the original text of m_textFmt.
            m_txtValue.InitialText = m_textFmt.OriginalText = m_charExt1.ObsText;
            m_toolTip.SetToolTip(m_obsText, m_charExt1.ObsText + Hints(m_charExt1.Remarks));
            
            // The second-level page and the quant page from a previous choice are removed before
            // any new page is added.
            m_tabControl.TabPages.RemoveByKey("pageCharExt2");
            m_tabControl.TabPages.RemoveByKey("pageQuant");

            // When the extension has no children, the second-level step is skipped and the quant
            // layout starts at level 2. Otherwise the quant layout waits for a second-level
            // choice.
            if (CompactExtension2List(m_charExt1) <= 0)
                CompactQuantLayout(2);
            if (!m_charExt1.IsVirtual)
                NotifyItemChanged(ObsEntryTypeFlag.Extension1, m_charExt1);
        }
        /// <summary>
        /// Builds the second-level list page from the children of fromCharExt, sorted by
        /// m_itemSortOrder, and returns how many children there are. A return of 0 means no page
        /// was made.
        /// </summary>
        private int CompactExtension2List(CharExt fromCharExt)
        {
            CharExt[] ext1s = fromCharExt.CharExts(m_itemSortOrder);
            string caption = string.IsNullOrEmpty(fromCharExt.ChildCaption) ? fromCharExt.Item : fromCharExt.ChildCaption;

            if (ext1s.Length > 0)
            {
                m_charExt2List = CompactPage("CharExt2", ObsQuantValue.SHORTCUT_EXTENSION2.ToString() + ObsQuantValue.SHORTCUT_DELIM, 19);

                m_charExt2List.DataSource = ext1s;
                // With m_showCodeList on, rows show the ItemEx member, otherwise the item
                // property. In both cases the key property is the selected value.
                if (m_showCodeList)
                    m_charExt2List.DisplayMember = "ItemEx";
                else
                    m_charExt2List.DisplayMember = CatalogRow.ITEM_PROPERTY;
                m_charExt2List.ValueMember = CatalogRow.KEY_PROPERTY;
                // The handler is attached only after DataSource is set, so a selection change
                // raised while binding does not run it.
                m_charExt2List.SelectedIndexChanged += new EventHandler(CompactExtension2List_SelectedIndexChanged);

                // m_onTabChange is true only while the new page, which is the last tab, is being
                // selected.
                m_onTabChange = true;
                m_tabControl.SelectedIndex = m_tabControl.TabPages.Count - 1;
                m_onTabChange = false;
            }
            return ext1s.Length;
        }
        /// <summary>
        /// Works like the first-level handler one level down. It takes the CharExt from the sender
        /// or from the list box, shows it in the header, rebuilds only the quant page at level 3
        /// and notifies listeners unless the extension is virtual.
        /// </summary>
        private void CompactExtension2List_SelectedIndexChanged(object sender, EventArgs e)
        {
            ListBox quantList = null;

            if (sender.GetType().Equals(typeof(CharExt)))
                m_charExt2 = (CharExt)sender;
            else
            {
                quantList = (ListBox)sender;
                m_charExt2 = (CharExt)quantList.SelectedItem;
            }
            // Only the quant values are reset here. m_charExt1 and the second-level list stay,
            // because the new choice is made within them.
            if (!m_presetMode)
            {
                ResetQuants();
            }
            m_obsValue.InitialText = m_charExt2.Code;
            m_txtValue.InitialText = m_textFmt.OriginalText = m_charExt2.ObsText;
            m_toolTip.SetToolTip(m_obsText, m_charExt2.ObsText + Hints(m_charExt2.Remarks));

            // Only the quant page is removed. The second-level page stays, so another child can
            // still be picked.
            m_tabControl.TabPages.RemoveByKey("pageQuant");

            CompactQuantLayout(3);
            if (!m_charExt2.IsVirtual)
                NotifyItemChanged(ObsEntryTypeFlag.Extension2, m_charExt2);
        }
        /// <summary>
        /// Creates the whole vertical arrangement from scratch: a tool strip docked at the top, a
        /// main split container filling the middle and a command panel docked at the bottom. Each
        /// container is suspended when created, all are resumed together at the end, and a single
        /// PerformLayout follows.
        /// </summary>
        private void VerticalLayout()
        {
            this.SuspendLayout();
            int tabIndex = 0;

            #region Main layout
            m_classStrip = new ToolStrip();
            m_classStrip.SuspendLayout();
            m_classStrip.Location = new System.Drawing.Point(0, 0);
            m_classStrip.Name = "stripCodeClass";
            m_classStrip.Size = new System.Drawing.Size(this.Width, m_buttonHeight);
            m_classStrip.GripStyle = ToolStripGripStyle.Hidden;
            // tabIndex advances across the top-level parts, so the class strip, main container and
            // command panel take tab order 0, 1 and 2, and the command strip receives 3.
            m_classStrip.TabIndex = tabIndex++;
            m_classStrip.Text = "";
            m_classStrip.AutoSize = false;
            m_classStrip.Dock = DockStyle.Top;
            m_classStrip.LayoutStyle = ToolStripLayoutStyle.HorizontalStackWithOverflow;
            m_classStrip.AllowMerge = false;
            m_classStrip.ImageList = imageClass;
            m_classStrip.ImageScalingSize = new Size(32, 32);
            
            m_mainContainer = new SplitContainer();
            m_mainContainer.SuspendLayout();
            m_mainContainer.Name = "containerMain";
            m_mainContainer.Location = new System.Drawing.Point(0, m_buttonHeight);
            m_mainContainer.Size = new System.Drawing.Size(this.Width, this.Height - m_buttonHeight);
            m_mainContainer.TabIndex = tabIndex++;
            m_mainContainer.Dock = DockStyle.Fill;
            m_mainContainer.BorderStyle = BorderStyle.Fixed3D;
            // Horizontal orientation stacks Panel1 above Panel2. Panel1 holds the nested code
            // containers and Panel2 holds the observation and quant panels.
            m_mainContainer.Orientation = Orientation.Horizontal;
            // Each pane keeps at least one button height, and the splitter starts halfway down the
            // container.
            m_mainContainer.Panel1MinSize = m_buttonHeight;
            m_mainContainer.Panel2MinSize = m_buttonHeight;
            m_mainContainer.SplitterDistance = m_mainContainer.Height / 2;
            m_mainContainer.IsSplitterFixed = false;
            m_mainContainer.Panel2.AutoScroll = true;

            m_baseCodeContainer = new SplitContainer();
            m_baseCodeContainer.SuspendLayout();
            m_baseCodeContainer.Name = "containerBaseCode";
            m_baseCodeContainer.Location = new System.Drawing.Point(0, 0);
            m_baseCodeContainer.Size = new System.Drawing.Size(m_mainContainer.Width, m_mainContainer.SplitterDistance);
            m_baseCodeContainer.TabIndex = 0;
            m_baseCodeContainer.Dock = DockStyle.Fill;
            m_baseCodeContainer.BorderStyle = BorderStyle.Fixed3D;
            m_baseCodeContainer.Orientation = Orientation.Horizontal;
            m_baseCodeContainer.Panel1MinSize = 0;
            m_baseCodeContainer.Panel2MinSize = 0;
            // The splitter is set to the full container height and locked, with minimum pane sizes
            // of zero so that this distance is allowed. charContainer below is set up the same
            // way.
            m_baseCodeContainer.SplitterDistance = m_baseCodeContainer.Height;
            m_baseCodeContainer.IsSplitterFixed = true; 
            m_mainContainer.Panel1.Controls.Add(m_baseCodeContainer);

            m_charContainer = new SplitContainer();
            m_charContainer.SuspendLayout();
            m_charContainer.Name = "containerChar";
            m_charContainer.Location = new System.Drawing.Point(0, 0);
            m_charContainer.Size = new System.Drawing.Size(m_mainContainer.Width, m_baseCodeContainer.SplitterDistance);
            m_charContainer.TabIndex = 0;
            m_charContainer.Dock = DockStyle.Fill;
            m_charContainer.BorderStyle = BorderStyle.Fixed3D;
            m_charContainer.Orientation = Orientation.Horizontal;
            m_charContainer.Panel1MinSize = 0;
            m_charContainer.Panel2MinSize = 0;
            m_charContainer.SplitterDistance = m_charContainer.Height;
            m_charContainer.IsSplitterFixed = true;
            m_baseCodeContainer.Panel2.Controls.Add(m_charContainer);

            // The obs panel is built first because the quant panel's position and height below
            // depend on m_obsPanel.Height.
            int quantPos = VerticalObsPanel(0);
            
            #region QuantPanel
            m_quantPanel = new Panel();
            m_quantPanel.SuspendLayout();
            m_quantPanel.Name = "panelQuant";
            m_quantPanel.Location = new System.Drawing.Point(0, m_obsPanel.Height);
            // The width leaves SCROLLBAR_WIDTH free because Panel2 scrolls automatically once the
            // auto-sized quant panel grows past it.
            m_quantPanel.Size = new System.Drawing.Size(m_mainContainer.Panel2.Width - SCROLLBAR_WIDTH, m_mainContainer.Panel2.Height - m_obsPanel.Height - 30);
            m_quantPanel.TabIndex = 1;
            m_quantPanel.Dock = DockStyle.None;
            m_quantPanel.BorderStyle = BorderStyle.None;
            m_quantPanel.AutoSize = true;
            #endregion

            #region Command buttons (below)
            m_cmdPanel = new Panel();
            m_cmdPanel.SuspendLayout();
            m_cmdPanel.Name = "panelCommand";
            m_cmdPanel.Location = new System.Drawing.Point(0, this.Height - m_buttonHeight - HEIGHT_SPACING / 2);
            m_cmdPanel.Size = new System.Drawing.Size(this.Width, m_buttonHeight + WIDTH_SPACING / 2);
            m_cmdPanel.BorderStyle = BorderStyle.None;
            m_cmdPanel.TabIndex = tabIndex++;
            m_cmdPanel.Dock = DockStyle.Bottom;
            // VerticalCmdLayout creates m_cmdStrip with its layout suspended, and the strip is
            // resumed at the end of this method.
            quantPos = VerticalCmdLayout(tabIndex++);
            m_cmdPanel.Controls.Add(m_cmdStrip);
            #endregion

            #region Connect Main layout and Quant Panel
            // The fill-docked container is added before the controls docked at the top and bottom.
            // WinForms docks from the back of the z-order, so the strip and command panel claim
            // their edges first and the container fills what is left.
            this.Controls.Add(m_mainContainer);
            this.Controls.Add(m_classStrip);
            this.Controls.Add(m_cmdPanel);
            // Inside Panel2 the obs panel is docked to the top, while the quant panel is placed by
            // position just below it at m_obsPanel.Height.
            m_mainContainer.Panel2.Controls.Add(m_quantPanel);
            m_mainContainer.Panel2.Controls.Add(m_obsPanel);
            #endregion

            // ToolTip hints
            m_toolTip = new ToolTip();
            m_toolTip.IsBalloon = false;
            m_toolTip.ShowAlways = true;
            m_toolTip.ToolTipIcon = ToolTipIcon.Info;
            m_toolTip.ToolTipTitle = "Hints...";

            // End it
            m_cmdStrip.ResumeLayout(false);
            m_cmdPanel.ResumeLayout(false);
            m_classStrip.ResumeLayout(false);
            m_mainContainer.ResumeLayout(false);
            m_baseCodeContainer.ResumeLayout(false);
            m_charContainer.ResumeLayout(false);
            m_obsPanel.ResumeLayout(false);
            m_quantPanel.ResumeLayout(false);
            #endregion

            // Layout is resumed without an immediate pass, and then one PerformLayout arranges
            // everything at once.
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        /// <summary>
        /// Builds the header panel docked at the top of Panel2, in rows of controlHeight. Row 0
        /// holds the code label with the follower code in its right half and rows 1 and 2 hold the
        /// observation text. When m_remOnObsPanel is set, row 3 holds a remarks label and row 4 a
        /// remarks combo box. Returns the panel width.
        /// </summary>
        private int VerticalObsPanel(int tabIndex)
        {
            int panelWidth = m_mainContainer.Panel2.Width - SCROLLBAR_WIDTH;
            // Example: with m_buttonHeight 40 and HEIGHT_SPACING 10, each row is 30 pixels, so the
            // panel is 150 high with remarks and 90 without.
            int controlHeight = HEIGHT_SPACING + m_buttonHeight / 2;

            #region ObsPanel
            m_obsPanel = new Panel();
            m_obsPanel.SuspendLayout();
            m_obsPanel.Name = "panelObs";
            m_obsPanel.Location = new System.Drawing.Point(0, 0);
            m_obsPanel.Size = new System.Drawing.Size(panelWidth, m_remOnObsPanel ? 5 * controlHeight : 3 * controlHeight);
            m_obsPanel.BorderStyle = BorderStyle.None;
            m_obsPanel.TabIndex = 0;
            m_obsPanel.Dock = DockStyle.Top;
            m_obsPanel.AutoSize = false;

            m_obsCode = new Label();
            m_obsCode.Name = "labelObsCode";
            m_obsCode.Location = new System.Drawing.Point(0, 0);
            m_obsCode.Size = new System.Drawing.Size(panelWidth, controlHeight);
            m_obsCode.TabIndex = 0;
            m_obsCode.Text = "";
            m_obsCode.TextAlign = ContentAlignment.MiddleLeft;
            m_obsCode.Font = new Font("Microsoft Sans Serif", 10, FontStyle.Bold);
            m_obsCode.Dock = DockStyle.None;
            m_obsCode.BorderStyle = BorderStyle.None;
            m_obsCode.BackColor = ObsQuantValue.LABEL_COLOR;
            m_obsCode.AutoSize = false;

            // The code label is bound to m_obsValue, whose InitialText the selection handlers set.
            m_obsValue.Bind(ObsControlType.Undefined, null, m_obsCode, null);

            // FollowerCode takes the right half of row 0 and lies over the right half of the
            // full-width code label.
            FollowerCode(panelWidth / 2, 0, panelWidth / 2, controlHeight);

            m_obsText = new Label();
            m_obsText.Name = "labelObsText";
            m_obsText.AutoSize = false;
            m_obsText.Location = new System.Drawing.Point(0, controlHeight); 
            m_obsText.Size = new System.Drawing.Size(panelWidth, 2 * controlHeight);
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
                m_remLabel.Location = new System.Drawing.Point(0, 3 * controlHeight); 
                m_remLabel.Size = new System.Drawing.Size(panelWidth, controlHeight);
                m_remLabel.TabIndex = 2;
                m_remLabel.Text = "";
                m_remLabel.TextAlign = ContentAlignment.MiddleLeft;
                m_remLabel.Dock = DockStyle.None;
                m_remLabel.BorderStyle = BorderStyle.None;
                m_remLabel.BackColor = ObsQuantValue.LABEL_COLOR;
                m_remLabel.UseMnemonic = true;

                m_obsRemarks = new ComboBox();
                m_obsRemarks.Name = "comboRemarks";
                m_obsRemarks.Location = new System.Drawing.Point(0, 4 * controlHeight);
                m_obsRemarks.Size = new System.Drawing.Size(panelWidth, controlHeight);
                m_obsRemarks.DropDownStyle = ComboBoxStyle.DropDown;
                m_obsRemarks.TabIndex = 3;
                m_obsRemarks.Text = "";
                m_obsRemarks.Dock = DockStyle.None;
                m_obsRemarks.Enabled = false;

                // The remarks label and combo are bound with an unlimited control type and a
                // MemoHandler keyed "REMARKS" in the current base's memo directory, so
                // m_currentBase must be set before this layout runs.
                m_remValue.Bind(ObsControlType.Unlimited, m_remLabel, m_obsRemarks, new MemoHandler("REMARKS", m_currentBase.MemoDirectory));

                m_obsPanel.Controls.Add(m_remLabel);
                m_obsPanel.Controls.Add(m_obsRemarks);
            }
            m_obsPanel.Controls.Add(m_obsText);
            m_obsPanel.Controls.Add(m_obsCode);
            #endregion

            return panelWidth;
        }
        /// <summary>
        /// Rebuilds the quant panel from the given level. InitQuants prepares the values, then the
        /// builder delegate places each value that is in use in a single column and advances
        /// m_quantPos and m_quantIndex as it goes. Values not in use are cleared instead.
        /// </summary>
        private void VerticalQuantLayout(int fromLevel)
        {
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;
            m_quantPanel.SuspendLayout();
            InitQuants(fromLevel);
            // builder is only defined here and reads the cursor fields each time it is invoked, so
            // the resets made below apply to every call.
            Quant builder = new Quant(
            (qv) =>
            {
                // A CatalogError raised by one value is passed to CatalogError._throw at
                // ErrorLevel.Medium.
                try
                {
                    if (qv.InUse)
                    {
                        switch (qv.QuantType)
                        {
                            case ObsEntryTypeFlag.Clock1:
                            case ObsEntryTypeFlag.Clock2:
                            case ObsEntryTypeFlag.Clock:
                                {
                                    Control inputCntr;

                                    // CurrentClockType decides whether the clock is a text input
                                    // or a drawn clock.
                                    qv.ClockType = CurrentClockType;
                                    inputCntr = qv.Create(m_profile);
                                    // A text clock takes two rows of the column. For example, at
                                    // m_quantPos 3 with a row height of 30 it sits at y 90, is 60
                                    // high, and the next control starts at row 5.
                                    if (qv.ClockType == ObsClockType.Text)
                                    {
                                        inputCntr.Location = new Point(0, m_quantPos * m_quantHeight);
                                        m_quantPos += 2;
                                        inputCntr.Size = new Size(m_quantWidth, 2 * m_quantHeight);
                                        inputCntr.Dock = DockStyle.None;
                                        inputCntr.TabIndex = m_quantIndex++;
                                        m_quantPanel.Controls.Add(inputCntr);
                                    }
                                    else
                                    {
                                        // A drawn clock sits to the right of the column at the
                                        // top, sized from the smaller of the panel height and the
                                        // column width, with the column width used instead when
                                        // that is under 100. Example: a height of 80 and a width
                                        // of 300 give w 80, which is under 100, so the clock
                                        // becomes 270 by 300.
                                        int w = Math.Min(m_quantPanel.Height, m_quantWidth);
                                        if (w < 100) w = m_quantWidth;

                                        inputCntr.Location = new Point(m_quantWidth, 0);
                                        inputCntr.Size = new Size((int)(0.9 * w), w);
                                        inputCntr.Dock = DockStyle.None;
                                        inputCntr.TabIndex = m_quantIndex++;
                                        m_quantPanel.Controls.Add(inputCntr);

                                        ((ObsClockControl)inputCntr).Show();
                                    }
                                }
                                break;
                            // An at-joint value takes a single row and has no caption label.
                            case ObsEntryTypeFlag.AtJoint:
                                {
                                    Control inputCntr = qv.Create(m_profile);
                                    inputCntr.Location = new Point(0, m_quantPos++ * m_quantHeight);
                                    inputCntr.Size = new Size(m_quantWidth, m_quantHeight);
                                    inputCntr.Dock = DockStyle.None;
                                    inputCntr.TabIndex = m_quantIndex++;
                                    m_quantPanel.Controls.Add(inputCntr);
                                }
                                break;
                            // For remarks the label and input are created but not added to the
                            // quant panel here.
                            case ObsEntryTypeFlag.Remarks:
                                // Link remarks Handler objects
                                m_remValue.CreateLabel();
                                m_remValue.Create(m_profile);
                                break;
                            default:
                                {
                                    // Default values take two rows, the caption label and then the
                                    // input beneath it. Example: starting at row 2, the label goes
                                    // in row 2, the input in row 3, and m_quantPos ends at 4.
                                    Label inputLabel = qv.CreateLabel();
                                    inputLabel.Location = new Point(0, m_quantPos++ * m_quantHeight);
                                    inputLabel.Size = new Size(m_quantWidth, m_quantHeight);
                                    inputLabel.Dock = DockStyle.None;
                                    inputLabel.TabIndex = m_quantIndex++;

                                    Control inputCntr = qv.Create(m_profile);
                                    inputCntr.Location = new Point(0, m_quantPos++ * m_quantHeight);
                                    // The input is narrowed to four fifths of the column for a
                                    // control add-on, or to half for a list add-on. The add-ons
                                    // are added to the panel as they are, without being placed
                                    // here.
                                    if (qv.CntrAddOn != null)
                                        inputCntr.Size = new Size(m_quantWidth * 4 / 5, m_quantHeight);
                                    else if (qv.ListAddOn != null)
                                        inputCntr.Size = new Size(m_quantWidth / 2, m_quantHeight);
                                    else
                                        inputCntr.Size = new Size(m_quantWidth, m_quantHeight);
                                    inputCntr.Dock = DockStyle.None;
                                    inputCntr.TabIndex = m_quantIndex++;
                                    m_quantPanel.Controls.Add(inputLabel);
                                    m_quantPanel.Controls.Add(inputCntr);
                                    if (qv.CntrAddOn != null)
                                        m_quantPanel.Controls.Add(qv.CntrAddOn);
                                    if (qv.ListAddOn != null)
                                        m_quantPanel.Controls.Add(qv.ListAddOn);

                                    // After a memo value, two rows and two tab indices are
                                    // reserved at m_bakzPos. VerticalSubparamLayout later puts the
                                    // sub-parameter label and input there.
                                    if (qv.QuantType == ObsEntryTypeFlag.Memo)
                                    {
                                        m_bakzPos = m_quantPos;
                                        m_bakzIndex = m_quantIndex;
                                        m_quantPos += 2;
                                        m_quantIndex += 2;
                                    }

                                    // Bit 128 of the first parameter's type flags reserves two
                                    // more rows at m_dandasPos, which VerticalToggleListLayout
                                    // fills with the second list.
                                    if ((qv.Parameter1.TypeFlags & 128L) > 0)
                                    {
                                        // Remap ID_DANDAS
                                        m_dandasPos = m_quantPos;
                                        m_dandasIndex = m_quantIndex;
                                        m_quantPos += 2;
                                        m_quantIndex += 2;
                                    }
                                }
                                break;
                        }//End switch
                    } // End If
                    else
                        qv.Clear(false, true);
                }
                catch (CatalogError ex)
                { CatalogError._throw(this, ex, ErrorLevel.Medium); }
            });

            // The cursor starts at row 0 and tab index 0. The row height matches the header rows,
            // and the column width is the quant panel width less 2 pixels.
            m_quantPos = 0;
            m_quantHeight = HEIGHT_SPACING + m_buttonHeight / 2;
            m_quantWidth = m_quantPanel.Width - 2;
            m_quantIndex = 0;

            // The call order sets the vertical order of the column: m_remValue first, then the q
            // and o values in pairs 1 to 3, m_ajValue, m_cdValue, m_c1Value, m_c2Value, m_memValue
            // and m_clkValue last.
            builder(m_remValue);
            builder(m_q1Value);
            builder(m_o1Value);
            builder(m_q2Value);
            builder(m_o2Value);
            builder(m_q3Value);
            builder(m_o3Value);
            builder(m_ajValue);
            builder(m_cdValue);
            builder(m_c1Value);
            builder(m_c2Value);
            builder(m_memValue);
            builder(m_clkValue);

            //建立完組態後再set Visible = true將組態顯示出來
            //否則在建立組態過程中會出現物件出來就馬上消失的現象，
            //使用者會感受到有閃爍的情形發生
            foreach (ObsQuantValue qv in m_quantList)
                qv.Visible = true;

            //為了刷新畫面
            if (m_splitterDir)
            {
                // Alternating +1 and -1 keeps the splitter within one pixel of where it started:
                // 200 becomes 201 on one rebuild and returns to 200 on the next.
                m_mainContainer.SplitterDistance = m_mainContainer.SplitterDistance + 1;
                m_splitterDir = false;
            }
            else
            {
                m_mainContainer.SplitterDistance = m_mainContainer.SplitterDistance - 1;
                m_splitterDir = true;
            }

            // Preset in preset mode
            if (m_presetMode)
                PresetQuants();

            // The quant panel is resumed only after any presetting, and then the default cursor is
            // restored.
            m_quantPanel.ResumeLayout(false);
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default; 
        }

        /// <summary>
        /// Replaces m_o1Value with the sub-parameter chosen in the memo combo box and places it in
        /// the two rows VerticalQuantLayout reserved at m_bakzPos. If the selected item has no
        /// matching parameter in m_params, m_o1Value is taken out of use and its controls are
        /// removed.
        /// </summary>
        private void VerticalSubparamLayout(ObsQuantValue memo)
        {
            // memo.Input must be a ComboBox, or this cast fails.
            ComboBox memoList = (ComboBox)memo.Input;

            try
            {
                ListItem memoSel = (ListItem)memoList.SelectedItem;
                Param memoPa = Param.FindByParamID(m_params, memoSel.Param_ID);
                
                if (memoPa != null)
                {
                    // The memo's current text becomes the original text of m_memoFmt before
                    // m_o1Value is reset.
                    m_memoFmt.OriginalText = m_memValue.TextValue;
                    if (m_o1Value.InUse)
                    {
                        // Controls left over from an earlier use of m_o1Value are removed first,
                        // so the new ones are not added alongside them.
                        m_quantPanel.Controls.Remove(m_o1Value.Caption);
                        m_quantPanel.Controls.Remove(m_o1Value.Input);
                    }
                    m_o1Value.Parameter1 = memoPa;
                    // Clearing the original value and the text makes the new input start empty
                    // under the new parameter.
                    m_o1Value.OriginalValue = null;
                    m_o1Value.TextValue = "";
                    m_o1Value.InUse = true;

                    Label quantLabel = m_o1Value.CreateLabel();
                    quantLabel.Location = new Point(0, m_bakzPos * m_quantHeight);
                    quantLabel.Size = new Size(m_quantWidth, m_quantHeight);
                    quantLabel.Dock = DockStyle.None;
                    quantLabel.TabIndex = m_bakzIndex;
                    Control quantCntl = m_o1Value.Create(m_profile);
                    quantCntl.Location = new Point(0, (m_bakzPos + 1) * m_quantHeight);
                    // The input gets the column width as both its width and its height.
                    quantCntl.Size = new Size(m_quantWidth, m_quantWidth);
                    quantCntl.Dock = DockStyle.None;
                    quantCntl.TabIndex = m_bakzIndex + 1;

                    m_quantPanel.Controls.Add(quantLabel);
                    m_quantPanel.Controls.Add(quantCntl);
                    m_o1Value.Visible = true;
                }
                else
                {
                    m_o1Value.InUse = false;
                    m_quantPanel.Controls.Remove(m_o1Value.Caption);
                    m_quantPanel.Controls.Remove(m_o1Value.Input);
                }
            }
            catch (CatalogError ex)
            { CatalogError._throw(this, ex, ErrorLevel.Medium); }
        }
        /// <summary>
        /// Fills m_c2Value with every item of the first list except the selected one and places it
        /// in the two rows reserved at m_dandasPos, using the same parameter as m_c1Value. If no
        /// item remains, m_c2Value is taken out of use and its controls are removed.
        /// </summary>
        private void VerticalToggleListLayout(ObsQuantValue char1)
        {
            ComboBox char1List = (ComboBox)char1.Input;

            try
            {
                // The array has one slot fewer than the list because the selected item is left
                // out. Example: items A, B and C with B selected give A and C.
                ListItem[] char2Items = new ListItem[char1List.Items.Count - 1];
                int i = 0;

                for (int j = 0; j < char1List.Items.Count; j++)
                {
                    if ((ListItem)char1List.Items[j] != (ListItem)char1List.SelectedItem)
                        char2Items[i++] = (ListItem)char1List.Items[j];
                }
                if (char2Items.Length > 0)
                {
                    // Controls from a previous toggle are removed first, so repeated selections do
                    // not pile up inputs.
                    if (m_c2Value.InUse)
                    {
                        m_quantPanel.Controls.Remove(m_c2Value.Caption);
                        m_quantPanel.Controls.Remove(m_c2Value.Input);
                    }
                    m_c2Value.Parameter1 = m_c1Value.Parameter1;
                    m_c2Value.OriginalValue = null;
                    m_c2Value.TextValue = "";
                    m_c2Value.InUse = true;
                    
                    Label charLabel = m_c2Value.CreateLabel();
                    charLabel.Location = new Point(0, m_dandasPos * m_quantHeight);
                    charLabel.Size = new Size(m_quantWidth, m_quantHeight);
                    charLabel.Dock = DockStyle.None;
                    charLabel.TabIndex = m_dandasIndex;
                    // m_c2Value.Create must return a ComboBox here, since the remaining items are
                    // bound to it through DataSource.
                    ComboBox charList = (ComboBox)m_c2Value.Create(m_profile);
                    charList.Location = new Point(0, (m_dandasPos + 1) * m_quantHeight);
                    charList.Size = new Size(m_quantWidth, m_quantWidth);
                    charList.Dock = DockStyle.None;
                    charList.TabIndex = m_dandasIndex + 1;

                    charList.DataSource = char2Items;
                    // Rows show the caption property, and the item property is used as the value.
                    charList.DisplayMember = ListItem.CAPTION_PROPERTY;
                    charList.ValueMember = CatalogRow.ITEM_PROPERTY;

                    m_quantPanel.Controls.Add(charLabel);
                    m_quantPanel.Controls.Add(charList);
                    m_c2Value.Visible = true;
                }
                else
                {
                    m_c2Value.InUse = false;
                    m_quantPanel.Controls.Remove(m_c2Value.Caption);
                    m_quantPanel.Controls.Remove(m_c2Value.Input);
                }
            }
            catch (CatalogError ex)
            { CatalogError._throw(this, ex, ErrorLevel.Medium); }
        }
        /// <summary>
        /// Builds the bottom command strip with OK, Cancel and Delete buttons divided by
        /// separators, plus a Rate button when m_buttonMask allows it. Every button sends its
        /// clicks to CommandButton_Click. The strip is left suspended for VerticalLayout to resume,
        /// and the method returns 0.
        /// </summary>
        private int VerticalCmdLayout(int tabIndex)
        {
            #region CommandStrip
            //CommandStrip
            m_cmdStrip = new ToolStrip();
            m_cmdStrip.SuspendLayout();
            m_cmdStrip.Location = new System.Drawing.Point(0, 0);
            m_cmdStrip.Name = "stripCommand";
            m_cmdStrip.Size = new System.Drawing.Size(this.Width, m_buttonHeight);
            m_cmdStrip.GripStyle = ToolStripGripStyle.Hidden;
            m_cmdStrip.TabIndex = 2;
            m_cmdStrip.Text = "";
            m_cmdStrip.AutoSize = false;
            m_cmdStrip.Dock = DockStyle.Bottom;
            m_cmdStrip.LayoutStyle = ToolStripLayoutStyle.HorizontalStackWithOverflow;
            m_cmdStrip.AllowMerge = false;
            m_cmdStrip.ImageList = imageCmd;
            m_cmdStrip.ImageScalingSize = new Size(32, 32);
            // Only the OK button is kept in a field; the other buttons exist only inside the
            // strip.
            m_buttonOK = new ToolStripButton();
            m_buttonOK.Name = "m_buttonOK";
            m_buttonOK.Text = CMD_OK_TEXT + ObsQuantValue.SHORTCUT_DELIM;
            m_buttonOK.ToolTipText = "";
            m_buttonOK.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            m_buttonOK.TextImageRelation = TextImageRelation.TextBeforeImage;
            m_buttonOK.Size = new System.Drawing.Size(2 * m_buttonWidth, m_buttonHeight);
            m_buttonOK.AutoSize = false;
            // ImageIndex selects from imageCmd: 0 for OK, 1 for Cancel, 6 for Delete and 7 for
            // Rate.
            m_buttonOK.ImageIndex = 0;
            m_buttonOK.Click += new EventHandler(CommandButton_Click);
            ToolStripSeparator separator1 = new ToolStripSeparator();
            separator1.Name = "separator1";
            separator1.Size = new System.Drawing.Size(6, m_buttonHeight);
            separator1.AutoSize = false;
            ToolStripButton buttonCancel = new ToolStripButton();
            buttonCancel.Name = "buttonCancel";
            buttonCancel.Text = CMD_CANCEL_TEXT + ObsQuantValue.SHORTCUT_DELIM;
            buttonCancel.ToolTipText = "";
            buttonCancel.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            buttonCancel.TextImageRelation = TextImageRelation.TextBeforeImage;
            buttonCancel.Size = new System.Drawing.Size(2 * m_buttonWidth, m_buttonHeight);
            buttonCancel.AutoSize = false;
            buttonCancel.ImageIndex = 1;
            buttonCancel.Click += new EventHandler(CommandButton_Click);
            ToolStripSeparator separator2 = new ToolStripSeparator();
            separator2.Name = "separator2";
            separator2.Size = new System.Drawing.Size(6, m_buttonHeight);
            separator2.AutoSize = false;
            ToolStripButton buttonDelete = new ToolStripButton();
            buttonDelete.Name = "buttonDelete";
            buttonDelete.Text = CMD_DEL_TEXT + ObsQuantValue.SHORTCUT_DELIM; 
            buttonDelete.ToolTipText = "";
            buttonDelete.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            buttonDelete.TextImageRelation = TextImageRelation.TextBeforeImage;
            buttonDelete.Size = new System.Drawing.Size(2 * m_buttonWidth, m_buttonHeight);
            buttonDelete.AutoSize = false;
            buttonDelete.ImageIndex = 6;
            buttonDelete.Click += new EventHandler(CommandButton_Click);
            m_cmdStrip.Items.AddRange(new ToolStripItem[] { m_buttonOK, separator1, buttonCancel, separator2, buttonDelete });

            // Rate button
            if ((m_buttonMask & 128L) != 0)
            {
                ToolStripSeparator separator3 = new ToolStripSeparator();
                separator3.Name = "separator3";
                separator3.Size = new System.Drawing.Size(m_buttonHeight, 6);
                separator3.AutoSize = false;
                ToolStripButton buttonRate = new ToolStripButton();
                buttonRate.Name = "buttonRate";
                buttonRate.Text = CMD_RATE_TEXT + ObsQuantValue.SHORTCUT_DELIM;
                buttonRate.ToolTipText = "";
                buttonRate.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
                buttonRate.TextImageRelation = TextImageRelation.TextBeforeImage;
                buttonRate.Size = new System.Drawing.Size(2 * m_buttonWidth - 50, m_buttonHeight);
                buttonRate.AutoSize = false;
                buttonRate.ImageIndex = 7;
                buttonRate.Click += new EventHandler(CommandButton_Click);

                m_cmdStrip.Items.AddRange(new ToolStripItem[] { separator3, buttonRate });
            }
            #endregion

            return 0;
        }
        #endregion
    }
}
