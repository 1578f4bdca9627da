/*
 * Builds the Windows Forms layouts for observation entry: a classic-style second-extension list,
 * and a compact layout of tab pages above an observation panel, with a command strip at the
 * bottom. CompactLayout creates the shared containers and the tooltip, so it has to run before the
 * page-makers and handlers that use m_tabControl, m_obsPanel and m_toolTip. Selection cascades
 * down the levels. A CodeClass choice rebuilds the BaseCode page, and a BaseCode choice either
 * adds a CharExt1 page or goes straight to the Quant page. Each handler clears the lower
 * selections unless m_presetMode is set, refreshes the code and text labels, drops lower pages by
 * key, and reports non-virtual items through NotifyItemChanged.
 */
#region Using directives

using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

#endregion

namespace TORLATIX.Data.Standards.UI
{
    /// <summary>
    /// Student Observation Entry Control
    /// </summary>
    public partial class ObsEntryControl : UserControl
    {
        /// <summary>
        /// Fills a classic list.
        /// </summary>
        /// <param name="fromCharExt">The top-level <see cref="CharExt"/>.</param> 
        private int ClassicExtension2List(CharExt fromCharExt)
        {
            // Get table and check for records...
            CharExt[] subcodes = fromCharExt.CharExts(m_itemSortOrder);
            // The caption falls back to Item when ChildCaption is null or empty, so a row with no
            // child caption still labels the list.
            string item = (string.IsNullOrEmpty(fromCharExt.ChildCaption) ?
                fromCharExt.Item : fromCharExt.ChildCaption);

            // No controls are built when there are no sub-codes, and the zero return tells the
            // caller there is no second-extension level to show.
            if (subcodes.Length > 0)
            {
                // The row height is the spacing plus half a button. For example, a HEIGHT_SPACING
                // of 4 and an m_buttonHeight of 40 give a label 24 pixels tall.
                int Height = HEIGHT_SPACING + m_buttonHeight / 2;
                // The splitter is unlocked and placed at half of m_quantContainer's height, which
                // leaves room in Panel2 for this list.
                m_charContainer.IsSplitterFixed = false;
                m_charContainer.SplitterDistance = m_quantContainer.Height / 2;

                // Label...
                Label labelCode = new Label();
                labelCode.Name = "labelExt2";
                // The leading "&" makes the shortcut character a mnemonic because UseMnemonic is
                // true. A label's mnemonic moves focus to the next control in tab order, which is
                // the list with TabIndex 1.
                labelCode.Text = "&" + ObsQuantValue.SHORTCUT_EXTENSION2.ToString() +
                    ObsQuantValue.SHORTCUT_DELIM + " " + item;
                labelCode.Location = new System.Drawing.Point(0, 0);
                labelCode.Size = new System.Drawing.Size(m_charContainer.Panel1.Width, Height);
                labelCode.BackColor = System.Drawing.Color.LightBlue;
                labelCode.TabIndex = 0;
                // The label docks to the top edge, and the list below fills whatever space
                // remains.
                labelCode.Dock = DockStyle.Top;
                labelCode.UseMnemonic = true;

                // Control...
                m_charExt2List = new ListBox();
                // Layout is suspended while the list is configured and resumed once it sits in the
                // panel, so it is laid out only once.
                m_charExt2List.SuspendLayout();
                m_charExt2List.Name = "listboxExt2";
                m_charExt2List.Location = new System.Drawing.Point(0, labelCode.Height);
                m_charExt2List.Size = new System.Drawing.Size(labelCode.Width, m_charContainer.Panel2.Height - Height);
                m_charExt2List.BorderStyle = BorderStyle.None;
                m_charExt2List.TabIndex = 1;
                m_charExt2List.Dock = DockStyle.Fill;
                // The CharExt array is bound directly. DisplayMember is "ItemEx" when
                // m_showCodeList is set, and the plain item property otherwise.
                m_charExt2List.DataSource = subcodes;
                if (m_showCodeList)
                    m_charExt2List.DisplayMember = "ItemEx";
                else
                    m_charExt2List.DisplayMember = CatalogRow.ITEM_PROPERTY;
                m_charExt2List.ValueMember = CatalogRow.KEY_PROPERTY;
                // The handler is attached after DataSource is set, so the selection changes made
                // during binding do not run it.
                m_charExt2List.SelectedIndexChanged += new System.EventHandler(this.ClassicExtension2List_SelectedIndexChanged);
                m_charExt2List.Enter += new System.EventHandler(this.Control_Enter);
                m_charExt2List.Leave += new System.EventHandler(this.Control_Leave);

                // The Fill list is added before the Top label. Docking handles the label first so
                // it takes the top strip, and the list gets the rest.
                m_charContainer.Panel2.Controls.Add(m_charExt2List);
                m_charContainer.Panel2.Controls.Add(labelCode);

                m_charExt2List.ResumeLayout(false);
            }
            // Returns the number of sub-codes. Zero means nothing was added to the panel.
            return subcodes.Length;
        }

        /// <summary>
        /// Called when Classic-style Extension2List selection is changed.
        /// </summary>
        /// <param name="sender">Source.</param>
        /// <param name="e">Event Arguments.</param>
        private void ClassicExtension2List_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The sender is either a CharExt passed in directly or the ListBox raising the event.
            // The type test is an exact match, so only a CharExt instance itself takes the first
            // branch.
            ListBox listBox = null;
            // Is it a valid selection?
            if (sender.GetType().Equals(typeof(CharExt)))
            {
                m_charExt2 = (CharExt)sender;
            }
            else // it is ListBox...
            {
                listBox = (ListBox)sender;
                m_charExt2 = (CharExt)listBox.SelectedItem;
            }

            // In preset mode the quant values already entered are kept. Otherwise they are cleared
            // before the new extension's layout is built.
            if (m_presetMode == false)
            {
                ResetQuants();
            }
            // The observation code label and text label show the selected extension. The tooltip
            // adds the remarks hints after the text.
            m_obsValue.InitialText = m_charExt2.Code;
            m_textFmt.OriginalText = m_charExt2.ObsText;
            m_txtValue.InitialText = m_charExt2.ObsText;
            m_toolTip.SetToolTip(m_obsText, m_charExt2.ObsText + Hints(m_charExt2.Remarks));

            // The old quant controls are cleared before ClassicQuantLayout rebuilds them at level
            // 3, so controls from the previous extension do not pile up.
            m_quantContainer.Panel2.Controls.Clear();
            ClassicQuantLayout(3);

            // Virtual extensions update the display but are not reported through
            // NotifyItemChanged.
            if (!m_charExt2.IsVirtual) NotifyItemChanged(ObsEntryTypeFlag.Extension2, m_charExt2);
        }

        /// <summary>
        /// Figure out the size of everything so we can render it.
        /// </summary>
        private void CompactLayout()
        {
            // Counts tab order across the top-level containers, rising by one each time a
            // container is created.
            int tabIndex = 0;

            // Layout is suspended for the whole build and resumed in one pass at the end, after
            // every child exists.
            this.SuspendLayout();

            // Let's make our topLabel...
            BuildTopLabel(tabIndex);

            // We have to do our own layout...
            m_mainContainer = new SplitContainer();
            m_mainContainer.SuspendLayout();
            m_mainContainer.Name = "containerMain";
            // The start size is the control's height minus the top label, one button and half of
            // WIDTH_SPACING. For example, 600 - 30 - 40 - 5 = 525. Dock Fill then sizes it from
            // its parent.
            m_mainContainer.Location = new System.Drawing.Point(0, m_topLabel.Bottom);
            m_mainContainer.Size = new System.Drawing.Size(
                this.Width, this.Height - m_topLabel.Height - m_buttonHeight - (int)(WIDTH_SPACING / 2));
            m_mainContainer.TabIndex = tabIndex++;
            m_mainContainer.Dock = DockStyle.Fill;
            m_mainContainer.BorderStyle = BorderStyle.None;
            // Horizontal orientation puts Panel1 (the tabs) above Panel2 (the observation panel).
            // The splitter is fixed so the user cannot drag it.
            m_mainContainer.Orientation = Orientation.Horizontal;
            m_mainContainer.IsSplitterFixed = true;

            // Our main tab control...
            m_tabControl = new TabControl();
            m_tabControl.SuspendLayout();
            m_tabControl.Name = "tabControl";
            m_tabControl.Location = new System.Drawing.Point(0, 0);
            m_tabControl.Size = new System.Drawing.Size(m_mainContainer.Panel1.Width, m_mainContainer.Panel1.Height);
            m_tabControl.TabIndex = 0;
            m_tabControl.Appearance = TabAppearance.Normal;
            m_tabControl.Dock = DockStyle.Fill;
            m_tabControl.Multiline = false;
            // Tabs run down the left edge, one row only, each with an icon from imageClass.
            m_tabControl.Alignment = TabAlignment.Left;
            m_tabControl.SelectedIndex = 0;
            m_tabControl.ImageList = imageClass;
            m_tabControl.ShowToolTips = true;
            m_tabControl.HotTrack = true;
            // m_onTabChange is raised around each programmatic SelectedIndex assignment in this
            // file, and this handler returns at once while it is set.
            m_tabControl.SelectedIndexChanged += new System.EventHandler(delegate(Object sender, EventArgs e)
            {
                if (m_onTabChange) return; // gets around "Enter" event...
            });

            // CompactObsPanel creates m_obsPanel and must run before the panel is added to Panel2
            // on the next lines.
            int height = CompactObsPanel(0);

            m_mainContainer.Panel1.Controls.Add(m_tabControl);
            m_mainContainer.Panel2.Controls.Add(m_obsPanel);

            // Let's make our command panel...
            m_cmdPanel = new Panel();
            m_cmdPanel.SuspendLayout();
            m_cmdPanel.Name = "panelCommand";
            // The command panel starts just above the bottom edge and is then docked to the
            // bottom.
            m_cmdPanel.Location = new System.Drawing.Point(
                0, this.Height - m_buttonHeight - (int)(HEIGHT_SPACING / 2));
            m_cmdPanel.Size = new System.Drawing.Size(this.Width, m_buttonHeight + (int)(WIDTH_SPACING / 2));
            m_cmdPanel.BorderStyle = BorderStyle.None;
            m_cmdPanel.TabIndex = tabIndex++;
            m_cmdPanel.Dock = DockStyle.Bottom;

            // CompactCmdLayout creates and fills m_cmdStrip, which is placed in the command panel
            // just after.
            height = CompactCmdLayout(tabIndex++);

            m_cmdPanel.Controls.Add(m_cmdStrip);
            // The splitter is set so that Panel2 is just as tall as the observation panel. For
            // example, a 525-pixel container with a 48-pixel panel puts the splitter at 477.
            m_mainContainer.SplitterDistance = m_mainContainer.Height - m_obsPanel.Height;

            // Master controls...
            this.Controls.Add(m_cmdPanel);
            this.Controls.Add(m_mainContainer);
            this.Controls.Add(m_topLabel);

            // The tooltip is created here, and every later SetToolTip call in the selection
            // handlers depends on it existing.
            m_toolTip = new ToolTip();
            m_toolTip.IsBalloon = false;
            m_toolTip.ShowAlways = true;
            m_toolTip.ToolTipIcon = ToolTipIcon.Info;
            m_toolTip.ToolTipTitle = "Hints...";

            // m_cmdStrip and m_obsPanel were suspended inside their builder methods. They are
            // resumed here, with the other containers, before the final PerformLayout.
            m_cmdStrip.ResumeLayout(false);
            m_cmdPanel.ResumeLayout(false);
            m_obsPanel.ResumeLayout(false);
            m_tabControl.ResumeLayout(false);
            m_mainContainer.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Place our compact Observation panel on the main form.
        /// </summary>
        /// <param name="tabIndex">The TabIndex to place.</param>
        /// <returns>Width.</returns>
        private int CompactObsPanel(int tabIndex)
        {

            // Since we only have a two-column layout for this
            // portion of the form, we can be a little more loose on the
            // width and height parameters...
            int width = m_mainContainer.Panel2.Width - WIDTH_SPACING;
            // Each row of the observation panel uses the same half-button-plus-spacing height as
            // the list labels.
            int height = HEIGHT_SPACING + m_buttonHeight / 2;

            // Panel...
            m_obsPanel = new Panel();
            m_obsPanel.SuspendLayout();
            m_obsPanel.Name = "panelObs";
            m_obsPanel.Location = new System.Drawing.Point(0, 0);
            // The panel has two rows when remarks are shown on it (code and text, then remarks)
            // and one row otherwise.
            m_obsPanel.Size = new System.Drawing.Size(width, m_remOnObsPanel ? 2 * height : height);
            m_obsPanel.BorderStyle = BorderStyle.None;
            m_obsPanel.TabIndex = 0;
            m_obsPanel.Dock = DockStyle.None;
            m_obsPanel.AutoSize = false;
            // On resize, each in-use quant value that has a Finder keeps it 30 pixels in from the
            // panel's right edge. Values not in use, or without a Finder, are skipped.
            m_obsPanel.Resize += new System.EventHandler((Object sender, EventArgs e) =>
                {
                    foreach (ObsQuantValue v in m_quantList)
                    {
                        if (!v.InUse) continue;
                        if (v.Finder == null) continue;
                        v.Finder.Location = new Point(m_obsPanel.Width - 30, v.Finder.Location.Y);
                    }
                });

            // Label to hold obs code...
            m_obsCode = new Label();
            m_obsCode.Name = "labelObsCode";
            m_obsCode.Location = new System.Drawing.Point(0, 0);
            // The code label has a fixed width of 185. The text label starts at that x and takes
            // the rest of the panel width.
            m_obsCode.Size = new System.Drawing.Size(185, height);
            m_obsCode.TabIndex = 0;
            m_obsCode.Text = "";
            m_obsCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            m_obsCode.Font = new System.Drawing.Font("Microsoft Sans Serif", 10.0F, FontStyle.Bold);
            m_obsCode.Dock = DockStyle.None;
            m_obsCode.BorderStyle = BorderStyle.None;
            m_obsCode.BackColor = ObsQuantValue.LABEL_COLOR;

            // m_obsValue is bound with an undefined control type and no caption label, so it only
            // drives the code label as its display.
            m_obsValue.Bind(ObsControlType.Undefined, null, m_obsCode, null); // doesn't need label

            FollowerCode(100, 0, 85, height);

            // Label to hold text...
            m_obsText = new Label();
            m_obsText.Name = "labelObsText";
            m_obsText.Location = new System.Drawing.Point(m_obsCode.Width, 0);
            // For example, a 400-pixel panel leaves a text label 400 - 185 = 215 pixels wide.
            m_obsText.Size = new System.Drawing.Size(m_obsPanel.Width - m_obsCode.Width, height);
            m_obsText.TabIndex = 1;
            m_obsText.Text = "";
            m_obsText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            m_obsText.Dock = DockStyle.None;
            m_obsText.BorderStyle = BorderStyle.None;

            m_txtValue.Bind(ObsControlType.Undefined, null, m_obsText, null); // doesn't need label...
            // The remarks row sits one row height down, with a grey caption under the code label
            // and a combo under the text label.
            if (m_remOnObsPanel)
            {
                // Label (gray) and control to capture remarks...
                m_remLabel = new Label();
                m_remLabel.Name = "labelRemarks";
                m_remLabel.Location = new System.Drawing.Point(0, height);
                m_remLabel.Size = new System.Drawing.Size(m_obsCode.Width, height);
                m_remLabel.TabIndex = 2;
                m_remLabel.Text = "";
                m_remLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
                m_remLabel.Dock = DockStyle.None;
                m_remLabel.BorderStyle = BorderStyle.None;
                m_remLabel.BackColor = ObsQuantValue.LABEL_COLOR;
                m_remLabel.UseMnemonic = true;

                m_obsRemarks = new ComboBox();
                m_obsRemarks.Name = "comboRemarks";
                m_obsRemarks.Location = new System.Drawing.Point(m_obsCode.Width, height);
                m_obsRemarks.Size = new System.Drawing.Size(m_obsPanel.Width - m_obsCode.Width, height);
                m_obsRemarks.DropDownStyle = ComboBoxStyle.DropDown;
                m_obsRemarks.TabIndex = 3;
                m_obsRemarks.Text = "";
                m_obsRemarks.Dock = DockStyle.None;
                // The remarks combo starts disabled.
                m_obsRemarks.Enabled = false;

                // Remarks are bound as an unlimited value with a MemoHandler, which reads
                // m_currentBase.MemoDirectory, so m_currentBase must be set when m_remOnObsPanel
                // is true.
                m_remValue.Bind(ObsControlType.Unlimited, m_remLabel, m_obsRemarks,
                    new MemoHandler("REMARKS", m_currentBase.MemoDirectory));

                m_obsPanel.Controls.Add(m_remLabel);
                m_obsPanel.Controls.Add(m_obsRemarks);
            }

            // Add our controls...
            m_obsPanel.Controls.Add(m_obsCode);
            m_obsPanel.Controls.Add(m_obsText);

            // Returns the panel width, which is Panel2's width minus WIDTH_SPACING.
            return width;
        }

        /// <summary>
        /// Creates the Quant Screen.
        /// </summary>
        /// <param name="fromLevel">Level from which we begin.</param>
        private void CompactQuantLayout(int fromLevel)
        {
            Quant quantActions;

            // The wait cursor stays on while the page is rebuilt and goes back to the default at
            // the end.
            Cursor.Current = Cursors.WaitCursor;
            m_tabControl.SuspendLayout();

            // Newly-generated...
            InitQuants(fromLevel);

            int x = WIDTH_SPACING;
            int y = HEIGHT_SPACING;

            // The delegate captures the local x and y. Each call places a caption at the current y
            // with its input one row below it, then moves down two rows. For example, with rows of
            // height h, the first caption is at HEIGHT_SPACING, and the next is at 2h +
            // HEIGHT_SPACING with tab indices 2 and 3.
            quantActions = new Quant(
                delegate(ObsQuantValue q)
                {
                    q.Caption.Location = new System.Drawing.Point(x, y);
                    q.Caption.Size = new System.Drawing.Size(m_quantWidth, m_quantHeight);
                    q.Caption.Dock = DockStyle.None;
                    q.Caption.TabIndex = m_quantIndex;

                    q.Input.Location = new System.Drawing.Point(x, y + m_quantHeight);
                    q.Input.Size = new System.Drawing.Size(m_quantWidth, m_quantSqrHeight);
                    q.Input.Dock = DockStyle.None;
                    q.Input.TabIndex = m_quantIndex + 1;

                    // A Finder, when present, sits on the input's row, 30 pixels in from the
                    // page's right edge.
                    if (q.Finder != null) q.Finder.Location = new System.Drawing.Point(m_quantPage.Width - 30, y + m_quantHeight);

                    m_quantPos += 2;
                    y = m_quantPos * m_quantHeight + HEIGHT_SPACING;
                    m_quantIndex += 2;
                });

            m_quantPage = new TabPage();
            m_quantPage.SuspendLayout();
            m_quantPage.Name = "pageQuant";
            m_quantPage.Text = "Quant";
            m_quantPage.ImageIndex = 0;
            m_quantPage.BorderStyle = BorderStyle.None;
            m_tabControl.TabPages.Add(m_quantPage);

            // The delegate reads these fields, so they must be set before the first quantActions
            // call. The width is half the page width less the spacing and 2 pixels.
            m_quantPos = 0;
            m_quantHeight = HEIGHT_SPACING + m_buttonHeight / 2;
            m_quantSqrHeight = m_quantHeight;
            m_quantWidth = (int)(m_quantPage.Width / 2) - WIDTH_SPACING - 2;
            m_quantIndex = 0;

            // Let's build our components...
            quantActions(m_remValue);

            quantActions(m_q1Value);
            quantActions(m_q2Value);
            quantActions(m_q3Value);

            quantActions(m_ajValue);

            quantActions(m_cdValue);

            quantActions(m_c1Value);
            quantActions(m_c2Value);

            quantActions(m_o1Value);
            quantActions(m_o2Value);
            quantActions(m_o3Value);

            quantActions(m_memValue);
            quantActions(m_clkValue);

            // Select new tab...
            m_onTabChange = true;
            m_tabControl.SelectedIndex = m_tabControl.TabPages.Count - 1;
            m_onTabChange = false;

            // Make everything visible...
            foreach (ObsQuantValue v in m_quantList) v.Visible = true;

            // If "Preset"...
            if (m_presetMode) PresetQuants();

            m_quantPage.ResumeLayout(false);
            m_tabControl.ResumeLayout(false);

            Cursor.Current = Cursors.Default;
        }

        /// <summary>
        /// Determines what occurs on Subparam List one selection is changed.
        /// </summary>
        /// <param name="memo">Current memo.</param>
        private void CompactSubparamLayout(ObsQuantValue memo)
        {
            // memo.Input must be a ComboBox whose selected item is a ListItem. Its Param_ID
            // chooses the parameter that drives the o1 value.
            ComboBox comboBox = (ComboBox)memo.Input;

            try
            {
                ListItem item = (ListItem)comboBox.SelectedItem;
                Param param = Param.FindByParamID(m_params, item.Param_ID);
                // If no parameter matches, o1 is marked unused and its controls are taken off the
                // page. Otherwise o1 is rebuilt for the matched parameter.
                if (param != null)
                {
                    // The memo's current text is saved into m_memoFmt before o1 is rebuilt.
                    m_memoFmt.OriginalText = m_memValue.TextValue;
                    // Controls from an earlier build of o1 are removed first, so repeated
                    // selections do not stack duplicates on the page.
                    if (m_o1Value.InUse)
                    {
                        m_quantPage.Controls.Remove(m_o1Value.Caption);
                        m_quantPage.Controls.Remove(m_o1Value.Input);
                    }
                    // The new parameter is assigned and the previous value cleared, so no earlier
                    // choice carries over to the rebuilt control.
                    m_o1Value.Parameter1 = param; // used for comm dropdowns
                    m_o1Value.OriginalValue = null;
                    m_o1Value.TextValue = "";

                    m_o1Value.InUse = true;
                    Label labelReadOnly = m_o1Value.CreateLabel();
                    // o1 occupies the rows starting at m_bakzPos. For example, with m_bakzPos 6
                    // the label is at 6h + HEIGHT_SPACING and the control at 7h + HEIGHT_SPACING.
                    labelReadOnly.Location = new System.Drawing.Point(WIDTH_SPACING, m_bakzPos * m_quantHeight + HEIGHT_SPACING);
                    labelReadOnly.Size = new System.Drawing.Size(m_quantWidth, m_quantHeight);
                    labelReadOnly.Dock = DockStyle.None;
                    labelReadOnly.TabIndex = m_bakzIndex;

                    Control control = m_o1Value.Create(m_profile);
                    control.Location = new System.Drawing.Point(WIDTH_SPACING, (m_bakzPos + 1) * m_quantHeight + HEIGHT_SPACING);
                    control.Size = new System.Drawing.Size(m_quantWidth, m_quantWidth);
                    control.Dock = DockStyle.None;
                    control.TabIndex = m_bakzIndex + 1;
                    m_quantPage.Controls.Add(labelReadOnly);
                    m_quantPage.Controls.Add(control);
                    m_o1Value.Visible = true;
                }
                else
                {
                    m_o1Value.InUse = false;
                    m_quantPage.Controls.Remove(m_o1Value.Caption);
                    m_quantPage.Controls.Remove(m_o1Value.Input);
                }
            }
            catch (CatalogError ce)
            {
                // Catalog failures while reading the parameter or building o1 are reported at
                // Medium level instead of ending the event.
                CatalogError._throw(this, ce, ErrorLevel.Medium);
            }
        }

        /// <summary>
        /// Populates c2Value.
        /// </summary>
        /// <param name="char1">The Code Value containing the other possible selections.</param>
        private void CompactToggleListLayout(ObsQuantValue char1)
        {
            // char1's input must be a ComboBox of ListItem entries. The entries it is not showing
            // become the choices for c2.
            ComboBox comboBox = (ComboBox)char1.Input;

            try
            {
                // Any unselected remaining?
                ListItem[] items = new ListItem[comboBox.Items.Count - 1];
                int j = 0;
                for (int i = 0; i < comboBox.Items.Count; i++)
                {
                    if ((ListItem)comboBox.Items[i] != (ListItem)comboBox.SelectedItem)
                        items[j++] = (ListItem)comboBox.Items[i];
                }

                // c2 is shown only when at least one other item remains. With a single item, c2 is
                // marked unused and removed.
                if (items.Length > 0)
                {
                    // Any earlier c2 controls are removed before new ones are made, to avoid
                    // duplicates on the page.
                    if (m_c2Value.InUse)
                    {
                        m_quantPage.Controls.Remove(m_c2Value.Caption);
                        m_quantPage.Controls.Remove(m_c2Value.Input);
                    }
                    // c2 shares char1's parameter and starts with an empty value.
                    m_c2Value.Parameter1 = char1.Parameter1;
                    m_c2Value.OriginalValue = null;
                    m_c2Value.TextValue = "";

                    m_c2Value.InUse = true;
                    Label labelReadOnly = m_c2Value.CreateLabel();
                    // c2 is placed at the rows starting at m_dandasPos, with the label first and
                    // the combo one row below.
                    labelReadOnly.Location = new System.Drawing.Point(0, m_dandasPos * m_quantHeight);
                    labelReadOnly.Size = new System.Drawing.Size(m_quantWidth, m_quantHeight);
                    labelReadOnly.Dock = DockStyle.None;
                    labelReadOnly.TabIndex = m_dandasIndex;

                    ComboBox comboList = (ComboBox)m_c2Value.Create(m_profile);
                    comboList.Location = new System.Drawing.Point(0, (m_dandasPos + 1) * m_quantHeight);
                    comboList.Size = new System.Drawing.Size(m_quantWidth, m_quantWidth);
                    comboList.Dock = DockStyle.None;
                    comboList.TabIndex = m_dandasIndex + 1;
                    // The combo is bound to the leftover items, showing their captions and using
                    // the item property as the value.
                    comboList.DataSource = items;
                    comboList.DisplayMember = ListItem.CAPTION_PROPERTY;
                    comboList.ValueMember = CatalogRow.ITEM_PROPERTY;

                    m_quantPage.Controls.Add(labelReadOnly);
                    m_quantPage.Controls.Add(comboList);

                    m_c2Value.Visible = true;
                }
                else
                {
                    m_c2Value.InUse = false;
                    m_quantPage.Controls.Remove(m_c2Value.Caption);
                    m_quantPage.Controls.Remove(m_c2Value.Input);
                }
            }
            catch (CatalogError ce)
            {
                CatalogError._throw(this, ce, ErrorLevel.Medium);
            }
        }

        /// <summary>
        /// Draw the strip at the bottom.
        /// </summary>
        /// <param name="tabIndex">The TabIndex to place.</param>
        /// <returns>Height</returns>
        private int CompactCmdLayout(int tabIndex)
        {

            // Let's make our strip control...
            m_cmdStrip = new ToolStrip();
            m_cmdStrip.SuspendLayout();
            m_cmdStrip.Location = new System.Drawing.Point(0, 0);
            m_cmdStrip.Name = "stripCommand";
            // The strip is as wide as the control and one button high. AutoSize is off, so these
            // sizes hold.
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

            m_buttonOK = new ToolStripButton();
            m_buttonOK.Name = "m_buttonOK";
            // Each button's text is its command text followed by the shortcut delimiter, with the
            // text placed before the image from imageCmd.
            m_buttonOK.Text = CMD_OK_TEXT + ObsQuantValue.SHORTCUT_DELIM;
            m_buttonOK.ToolTipText = "";
            m_buttonOK.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            m_buttonOK.TextImageRelation = TextImageRelation.TextBeforeImage;
            // Every button is 2 * m_buttonWidth - 50 wide. For example, an m_buttonWidth of 80
            // gives 110-pixel buttons.
            m_buttonOK.Size = new System.Drawing.Size(2 * (int)m_buttonWidth - 50, m_buttonHeight);
            m_buttonOK.AutoSize = false;
            m_buttonOK.ImageIndex = 0;
            // OK, Cancel, Delete and Rate all share CommandButton_Click.
            m_buttonOK.Click += new System.EventHandler(this.CommandButton_Click);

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
            buttonCancel.Size = new System.Drawing.Size(2 * (int)m_buttonWidth - 50, m_buttonHeight);
            buttonCancel.AutoSize = false;
            buttonCancel.ImageIndex = 1;
            buttonCancel.Click += new System.EventHandler(this.CommandButton_Click);
            
            ToolStripSeparator separator2 = new ToolStripSeparator();
            separator2.Name = "separator2";
            separator2.Size = new System.Drawing.Size(6, m_buttonHeight);
            separator2.AutoSize = false;

            ToolStripButton buttonDel = new ToolStripButton();
            buttonDel.Name = "buttonDelete";
            buttonDel.Text = CMD_DEL_TEXT + ObsQuantValue.SHORTCUT_DELIM;
            buttonDel.ToolTipText = "";
            buttonDel.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            buttonDel.TextImageRelation = TextImageRelation.TextBeforeImage;
            buttonDel.Size = new System.Drawing.Size(2 * (int)m_buttonWidth - 50, m_buttonHeight);
            buttonDel.AutoSize = false;
            buttonDel.ImageIndex = 6;
            buttonDel.Click += new System.EventHandler(this.CommandButton_Click);

            // The OK, Cancel and Delete buttons are always added, in that order, with separators
            // between them.
            m_cmdStrip.Items.AddRange(new ToolStripItem[] { m_buttonOK, separator1, buttonCancel, separator2, buttonDel });

            // The Rate button and its separator are added only when the bit with value 128 is set
            // in m_buttonMask.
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
                buttonRate.Size = new System.Drawing.Size(2 * (int)m_buttonWidth - 50, m_buttonHeight);
                buttonRate.AutoSize = false;
                buttonRate.ImageIndex = 7;
                buttonRate.Click += new System.EventHandler(this.CommandButton_Click);

                m_cmdStrip.Items.AddRange(new ToolStripItem[] { separator3, buttonRate });
            }

            // Returns zero whatever buttons were added.
            return 0;
        }

        /// <summary>
        /// Compact page-maker.
        /// </summary>
        /// <param name="name">The key used to identify the page.</param>
        /// <param name="caption">The caption to place on the page.</param>
        /// <param name="index">Index of image on tab strip.</param>
        private ListBox CompactPage(string name, string caption, int index)
        {
            // Tab Page...
            TabPage tapPage = new TabPage();
            tapPage.SuspendLayout();
            // The page is named "page" plus the key, which is what the RemoveByKey calls in the
            // selection handlers look for. The tooltip text also holds the key.
            tapPage.Name = "page" + name;
            tapPage.Text = caption;
            tapPage.ImageIndex = 0;
            tapPage.BorderStyle = BorderStyle.None;
            // This second ImageIndex assignment replaces the 0 set above, so the page shows the
            // image chosen by the caller.
            tapPage.ImageIndex = index;
            tapPage.ToolTipText = name; // for "key"...

            // List...
            ListBox efsList = new ListBox();
            efsList.Name = "list" + name;
            efsList.Location = new System.Drawing.Point(0, 0);
            // The list is docked to fill the page, so its starting size only matters until layout
            // runs.
            efsList.Size = new System.Drawing.Size(tapPage.Width, tapPage.Height);
            efsList.TabIndex = 0;
            efsList.BorderStyle = BorderStyle.Fixed3D;
            efsList.Dock = DockStyle.Fill;

            // Add...
            tapPage.Controls.Add(efsList);
            // The page is added to the end of the tab control, which is why callers select
            // TabPages.Count - 1 to bring it forward.
            m_tabControl.Controls.Add(tapPage);

            tapPage.ResumeLayout(false);

            // Returns the empty list for the caller to bind and wire up.
            return efsList;
        }

        /// <summary>
        /// CodeClass page-maker.
        /// </summary>
        /// <param name="fromCatalog">The catalog.</param>
        /// <param name="classes">Collection of returned Code Classes.</param>
        private void CompactCodeClassList(Catalog fromCatalog, CodeClass[] classes)
        {

            // When there are code classes, a CodeClass page lists them. Otherwise the handler is
            // called with a null sender, and base codes then come from the whole catalog.
            bool noCodes = (classes.Length > 0 ? false : true);
            if (!noCodes)
            {
                m_codeClassList = CompactPage("CodeClass",
                    ObsQuantValue.SHORTCUT_CODECLASS.ToString() + ObsQuantValue.SHORTCUT_DELIM, 20);
                m_codeClassList.DataSource = classes;
                m_codeClassList.DisplayMember = CatalogRow.ITEM_PROPERTY;
                m_codeClassList.ValueMember = CatalogRow.KEY_PROPERTY;
                // The handler is attached after binding, so the selections made during binding do
                // not cascade.
                m_codeClassList.SelectedIndexChanged += new System.EventHandler(CompactCodeClassList_SelectedIndexChanged);

            }
            else // No CodeClass(es)...
            {
                try
                {
                    // Catalog errors while reading the code classes, or inside the handler, are
                    // reported at Medium level.
                    CodeClass c = fromCatalog.CodeClasses(false)[0];
                    CompactCodeClassList_SelectedIndexChanged(null, null);
                }
                catch (CatalogError ce)
                {
                    CatalogError._throw(this, ce, ErrorLevel.Medium);
                }
            }
        }

        /// <summary>
        /// Turns on buttonOK once we associate a CodeClass with CD_ITEMS and
        /// removes lower pages if we subsequently change CodeClass selections.
        /// </summary>
        /// <param name="sender">Object that called to change event.</param>
        /// <param name="e">Event Arguments.</param>
        private void CompactCodeClassList_SelectedIndexChanged(object sender, EventArgs e)
        {
            ListBox listBox = null;
            // A null sender clears m_codeClass. CompactBaseCodeList then falls back to the
            // catalog's own base codes.
            if (sender != null)
            {
                // Is it a valid selection?
                if (sender.GetType().Equals(typeof(CodeClass)))
                {
                    m_codeClass = (CodeClass)sender;
                }
                else // it is ListBox...
                {
                    listBox = (ListBox)sender;
                    m_codeClass = (CodeClass)listBox.SelectedItem;
                }
            }
            else
                m_codeClass = null;
            // Outside preset mode, all lower selections, their lists and the quant values are
            // cleared, because they belonged to the previous class.
            if (m_presetMode == false)
            {
                ResetQuants();
                m_baseCode = null;
                m_charExt1 = null;
                m_charExt2 = null;
                m_baseCodeList = null;
                m_charExt1List = null;
                m_charExt2List = null;
            }
            // With no base code chosen yet, the code label, text label and tooltip are emptied.
            m_obsValue.InitialText = "";
            m_textFmt.OriginalText = "";
            m_txtValue.InitialText = "";
            m_toolTip.SetToolTip(m_obsText, "");

            // Remove existing...
            m_tabControl.TabPages.RemoveByKey("pageBaseCode");
            m_tabControl.TabPages.RemoveByKey("pageCharExt1");
            m_tabControl.TabPages.RemoveByKey("pageCharExt2");
            m_tabControl.TabPages.RemoveByKey("pageQuant");

            // Fill BaseCode list is a submit...
            CompactBaseCodeList(m_codeClass);

            if (m_codeClass != null)
            {
                // A null or virtual class is not reported through NotifyItemChanged.
                if (!m_codeClass.IsVirtual) NotifyItemChanged(ObsEntryTypeFlag.CodeClass, m_codeClass);
            }
        }

        /// <summary>
        /// BaseCode page-maker
        /// </summary>
        /// <param name="fromCodeClass">Containing CodeClass.</param>
        private void CompactBaseCodeList(CodeClass fromCodeClass)
        {
            string item = "";

            BaseCode[] baseCodes = null;
            // Without a class, base codes come from the catalog. Otherwise they come from the
            // class. Both use the current sort order.
            if (fromCodeClass == null)
                baseCodes = m_catalog.BaseCodes(true, m_itemSortOrder);
            else
                baseCodes = fromCodeClass.BaseCodes(true, m_itemSortOrder);

            bool noCodes = (baseCodes.Length > 0 ? false : true);
            if (!noCodes)
            {
                if (fromCodeClass != null)
                {
                    item = (string.IsNullOrEmpty(fromCodeClass.ChildCaption) ?
                        fromCodeClass.Item : fromCodeClass.ChildCaption);
                }
                else
                {
                    item = "";
                }
            }

            // With base codes to list, a BaseCode page is added and brought forward. Otherwise the
            // first base code from the unfiltered call is passed straight to the handler as the
            // sender.
            if (!noCodes)
            {
                m_baseCodeList = CompactPage("BaseCode",
                    ObsQuantValue.SHORTCUT_BASECODE.ToString() + ObsQuantValue.SHORTCUT_DELIM, 17);
                m_baseCodeList.DataSource = baseCodes;
                if (m_showCodeList)
                    m_baseCodeList.DisplayMember = "ItemEx";
                else
                    m_baseCodeList.DisplayMember = CatalogRow.ITEM_PROPERTY;
                m_baseCodeList.ValueMember = CatalogRow.KEY_PROPERTY;
                // As with the other lists, the handler is attached after binding, so the
                // binding-time selections do not cascade.
                m_baseCodeList.SelectedIndexChanged += new System.EventHandler(CompactBaseCodeList_SelectedIndexChanged);

                // Select new tab...
                m_onTabChange = true;
                m_tabControl.SelectedIndex = m_tabControl.TabPages.Count - 1;
                m_onTabChange = false;
            }
            else
            {
                // try just BaseCode...
                try
                {
                    BaseCode b = (fromCodeClass == null ?
                        m_catalog.BaseCodes(false, m_itemSortOrder) : fromCodeClass.BaseCodes(false))[0];
                    // The BaseCode itself is passed as the sender, which sends the handler down
                    // its BaseCode branch instead of the ListBox branch.
                    CompactBaseCodeList_SelectedIndexChanged(b, null);
                }
                catch (CatalogError ce)
                {
                    CatalogError._throw(this, ce, ErrorLevel.Medium);
                }
            }
        }

        /// <summary>
        /// Enables Extension1List and Quant Screen as appropriate.
        /// </summary>
        /// <param name="sender">Object that called to change event.</param>
        /// <param name="e">Event Arguments.</param>
        private void CompactBaseCodeList_SelectedIndexChanged(object sender, EventArgs e)
        {
            ListBox listBox = null;
            // Is it a valid selection?
            if (sender.GetType().Equals(typeof(BaseCode)))
            {
                m_baseCode = (BaseCode)sender;
            }
            else // it is ListBox...
            {
                listBox = (ListBox)sender;
                m_baseCode = (BaseCode)listBox.SelectedItem;
            }

            // Outside preset mode, the extension selections, their lists and the quants are
            // cleared, because they depended on the previous base code.
            if (m_presetMode == false)
            {
                ResetQuants();
                m_charExt1 = null;
                m_charExt2 = null;
                m_charExt1List = null;
                m_charExt2List = null;
            }
            // The code label, text label and tooltip switch to the selected base code, and the
            // tooltip adds its remarks hints.
            m_obsValue.InitialText = m_baseCode.Code;
            m_textFmt.OriginalText = m_baseCode.ObsText;
            m_txtValue.InitialText = m_baseCode.ObsText;
            m_toolTip.SetToolTip(m_obsText, m_baseCode.ObsText + Hints(m_baseCode.Remarks));

            // Remove existing...
            m_tabControl.TabPages.RemoveByKey("pageCharExt1");
            m_tabControl.TabPages.RemoveByKey("pageCharExt2");
            m_tabControl.TabPages.RemoveByKey("pageQuant");

            // Extension1List: if length > 0, show first level, else, go to quant & solve for Quant2...
            if (!(CompactExtension1List(m_baseCode) > 0))
                CompactQuantLayout(1);
            // Virtual base codes update the display but are not reported through
            // NotifyItemChanged.
            if (!m_baseCode.IsVirtual) NotifyItemChanged(ObsEntryTypeFlag.BaseCode, m_baseCode);
        }

        /// <summary>
        /// CharExt1 page-maker.
        /// </summary>
        /// <param name="fromBaseCode">The top-level <see cref="BaseCode"/>.</param> 
        private int CompactExtension1List(BaseCode fromBaseCode)
        {
            // Get table and check for records...
            CharExt[] subcodes = fromBaseCode.CharExts(m_itemSortOrder);
            string item = "";

            if (!fromBaseCode.IsVirtual) item = (string.IsNullOrEmpty(fromBaseCode.ChildCaption) ?
                fromBaseCode.Item : fromBaseCode.ChildCaption);
            else item = (string.IsNullOrEmpty(m_codeClass.ChildCaption) ? m_codeClass.Item : m_codeClass.ChildCaption);

            // The CharExt1 page is added and brought forward only when there are sub-codes. The
            // returned count tells the caller whether to build the Quant page instead.
            if (subcodes.Length > 0)
            {
                m_charExt1List = CompactPage("CharExt1",
                    ObsQuantValue.SHORTCUT_EXTENSION1.ToString() + ObsQuantValue.SHORTCUT_DELIM, 18);
                m_charExt1List.DataSource = subcodes;
                if (m_showCodeList)
                    m_charExt1List.DisplayMember = "ItemEx";
                else
                    m_charExt1List.DisplayMember = CatalogRow.ITEM_PROPERTY;
                m_charExt1List.ValueMember = CatalogRow.KEY_PROPERTY;
                // The handler is attached after the DataSource and members are set, so binding
                // does not trigger it.
                m_charExt1List.SelectedIndexChanged += new System.EventHandler(CompactExtension1List_SelectedIndexChanged);

                // Select new tab...
                m_onTabChange = true;
                m_tabControl.SelectedIndex = m_tabControl.TabPages.Count - 1;
                m_onTabChange = false;
            }
            return subcodes.Length;
        }
    }
}
