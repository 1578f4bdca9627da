/*
 * Builds and drives a cascading code picker inside ObsEntryControl: a left strip of code-class
 * buttons, then side-by-side lists for base codes, first extensions and second extensions, with an
 * observation header and a quant area to the right. HorizontalLayout creates the nested split
 * containers, the strip, the header, the quant and command panels and the tooltip, so it has to
 * run before VerticalCodeClassList fills the strip or any handler touches those fields. Each
 * selection handler stores its choice in a shared field, refreshes the header texts and tooltip,
 * clears the quant panel and builds the next list. When a level has no children, it calls
 * VerticalQuantLayout with the depth reached (1, 2 or 3). Handlers accept either the UI control or
 * a catalog object as sender, which is how empty levels are skipped automatically.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace TORLATIX.Data.Standards.UI
{
    public partial class ObsEntryControl : UserControl
    {
        /// <summary>
        /// Adds a button to the class strip for each code class, or
        /// selects the catalog directly when there is no code class
        /// </summary>
        /// <param name="fromCatalog">catalog of base codes, char extensions and quants</param>
        /// <param name="classes">array of code class levels(all)</param>
        private void VerticalCodeClassList(Catalog fromCatalog, CodeClass[] classes)
        {
            // An empty class array leaves the strip without buttons; the catalog's first code
            // class is then selected directly by passing it as sender.
            if ((classes.Length) == 0)
            {
                // No actuable code in catalog, logic co, show codes
                try
                {
                    // Only the first entry of CodeClasses(false) is used, so a catalog with no
                    // classes for the strip still opens at one class and shows its base codes.
                    CodeClass autoClass = fromCatalog.CodeClasses(false)[0];
                    // Passing the class as sender makes the handler set m_codeClass to it, so
                    // VerticalBaseCodeList reads base codes from that class.
                    VerticalCodeClassButton_Click(autoClass, null);
                }
                catch (CatalogError e)
                {
                    // A CatalogError raised while reading or selecting that class is handed to
                    // CatalogError._throw at ErrorLevel.Medium, and the strip stays empty.
                    CatalogError._throw(this, e, ErrorLevel.Medium);
                }
                // The early return leaves the strip without buttons; the base-code display has
                // already been built by the handler call above.
                return;
            }
            for (int i = 0; i < classes.Length; i++)     // up to a button for each class in list
            {
                ToolStripButton button = new ToolStripButton();
                // The class key is stored as the button name in Guid string form.
                // VerticalCodeClassButton_Click parses it back with new Guid(button.Name) to find
                // the class, so the name must stay a valid Guid string.
                button.Name = classes[i].Key.ToString();
                // Only the first twelve buttons get a function-key caption: i = 0 gives "F1" plus
                // SHORTCUT_DELIM, and i = 11 gives "F12". From the thirteenth class on, the button
                // shows only its image and tooltip.
                if (i < 12)
                    button.Text = "F" + (i + 1).ToString() + ObsQuantValue.SHORTCUT_DELIM;
                button.ToolTipText = classes[i].Item;
                button.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
                button.TextImageRelation = TextImageRelation.TextBeforeImage;
                // With AutoSize off, every button keeps the fixed m_buttonWidth by m_buttonHeight
                // cell.
                button.Size = new Size(m_buttonWidth, m_buttonHeight);
                button.AutoSize = false;

                // The value from MapClassIcon is used as an index into the strip's image list,
                // which HorizontalLayout sets to imageClass.
                button.ImageIndex = MapClassIcon(classes[i].Icon_ID);
                button.Click += new System.EventHandler(VerticalCodeClassButton_Click);
                // Each button is followed by its own separator, named separator0, separator1 and
                // so on, so the strip holds two items per class.
                ToolStripSeparator cb = new ToolStripSeparator();
                cb.Name = "separator" + i.ToString();
                cb.Size = new Size(6, m_buttonHeight);
                cb.AutoSize = false;
                m_classStrip.Items.AddRange(
                    new ToolStripItem[] { button, cb });
            }
        }

        /// <summary>
        /// On click or key press of the strip (code class) buttons
        /// </summary>
        /// <param name="sender">it will be either the button pressed or a code class instance by program</param>
        /// <param name="e"></param>
        private void VerticalCodeClassButton_Click(Object sender, EventArgs e)
        {
            ToolStripButton button = null;
            // A null sender clears the class; VerticalBaseCodeList then lists the catalog's own
            // base codes instead of a class's.
            if (sender != null)
            {
                // The exact runtime type is compared, so only a CodeClass passed by code takes
                // this branch; any other sender is cast to a strip button.
                if (sender.GetType().Equals(typeof(CodeClass)))
                {
                    m_codeClass = (CodeClass)sender;
                }
                else
                {
                    button = (ToolStripButton)sender;
                    // Looks the class up again by the Guid held in the button name, which reverses
                    // the naming done in VerticalCodeClassList.
                    m_codeClass = m_catalog.CodeClassByKey(new Guid(button.Name));
                }
                
            }
            else
                m_codeClass = null;

            // In preset mode the lower-level selections and list references are kept, so code that
            // presets a whole chain can call the handlers level by level without each call wiping
            // the previous ones. Otherwise, choosing a class discards everything below it.
            if (!m_presetMode)
            {
                ResetQuants();
                m_baseCode = null;
                m_charExt1 = null;
                m_charExt2 = null;
                m_baseCodeList = null;
                m_charExt1List = null;
                m_charExt2List = null;
            }
            

            // A class alone carries no code or text, so the header values and the observation
            // tooltip are blanked.
            m_obsValue.InitialText = "";
            m_txtValue.InitialText = m_textFmt.OriginalText = "";
            m_toolTip.SetToolTip(m_obsText, "");
            // Quant controls of the previous selection are removed here; new ones appear only once
            // a selection reaches a level with no children.
            m_quantPanel.SuspendLayout();
            m_quantPanel.Controls.Clear();
            VerticalBaseCodeList(m_codeClass);
            
            // Only non-virtual classes are reported through NotifyItemChanged.
            if (m_codeClass != null)
            {
                if (!m_codeClass.IsVirtual)
                    NotifyItemChanged(ObsEntryTypeFlag.CodeClass, m_codeClass);
            }
        }

        /// <summary>
        /// Fills Panel1 of m_baseCodeContainer with a captioned list of base codes for the given
        /// class, or for the whole catalog when the class is null, and empties both extension
        /// panels. When no base codes come back, no list is built and the first entry of
        /// BaseCodes(false) is selected by code instead.
        /// </summary>
        private void VerticalBaseCodeList(CodeClass fromCodeClass) 
        {
            // SubType not allowed for display caption
            String classCaption = "";

            BaseCode[] bases = null;
            if (fromCodeClass == null)
                bases = m_catalog.BaseCodes(true, m_itemSortOrder);
            else
                bases = fromCodeClass.BaseCodes(true, m_itemSortOrder);
            // autoSelect marks a level with nothing to pick: Panel1 gets a splitter distance of
            // zero, and no label or list is created.
            bool autoSelect = (bases.Length == 0);
            m_baseCodeContainer.SuspendLayout();
            if (autoSelect)
            {
                m_baseCodeContainer.SplitterDistance = 0;
            }
            else
            {
                // With base codes to show, the caption is the class's ChildCaption, falling back
                // to its Item when that is empty; a null class gets no caption.
                m_baseCodeContainer.SplitterDistance = m_baseCodeContainer.Height;
                if (fromCodeClass != null) 
                    classCaption = String.IsNullOrEmpty(fromCodeClass.ChildCaption)? fromCodeClass.Item: fromCodeClass.ChildCaption;
                else
                    classCaption = "";
            }
            m_baseCodeContainer.IsSplitterFixed = true;
            // Base-code and extension panels are all emptied, so lists from a previous class never
            // stay visible next to the new one.
            m_baseCodeContainer.Panel1.Controls.Clear();
            m_charContainer.SuspendLayout();
            m_charContainer.IsSplitterFixed = true;
            m_charContainer.Panel1.Controls.Clear();
            m_charContainer.Panel2.Controls.Clear();

            if (!autoSelect)
            {
                Label label1 = new Label();
                label1.Name = "labelBaseCode";

                // The leading ampersand together with UseMnemonic makes SHORTCUT_BASECODE an Alt
                // access key. A label cannot take focus, so the key moves focus to the next
                // control in tab order, the list box with TabIndex 1.
                label1.Text = "&" + ObsQuantValue.SHORTCUT_BASECODE.ToString() + ObsQuantValue.SHORTCUT_DELIM + " " + classCaption;


                label1.Location = new Point(0, 0);
                // Header height is HEIGHT_SPACING plus half the button height, the same formula
                // used for the extension labels and the observation header row. For example,
                // HEIGHT_SPACING 8 and m_buttonHeight 32 give 24 pixels.
                label1.Size = new Size(m_baseCodeContainer.Panel1.Width, HEIGHT_SPACING + m_buttonHeight / 2);
                label1.BackColor = ObsQuantValue.LABEL_COLOR;
                label1.TabIndex = 0;
                label1.Dock = DockStyle.Top;
                label1.UseMnemonic = true;

                m_baseCodeList = new ListBox();
                m_baseCodeList.Name = "listboxBaseCode";
                m_baseCodeList.Location = new Point(0, label1.Height);
                m_baseCodeList.Size = new Size(label1.Width, m_baseCodeContainer.Panel1.Height - label1.Height);
                m_baseCodeList.BorderStyle = BorderStyle.None;
                m_baseCodeList.BackColor = ObsQuantValue.DESELECTED_COLOR;
                m_baseCodeList.TabIndex = 1;
                m_baseCodeList.Dock = DockStyle.Fill;
                // The array is bound directly, so SelectedItem is a BaseCode, which the selection
                // handler casts. ItemEx is displayed when m_showCodeList is set, otherwise the
                // item property is displayed; the key property serves as value.
                m_baseCodeList.DataSource = bases;
                if (m_showCodeList)
                    m_baseCodeList.DisplayMember = "ItemEx";
                else
                    m_baseCodeList.DisplayMember = (CatalogRow.ITEM_PROPERTY);
                m_baseCodeList.ValueMember = (CatalogRow.KEY_PROPERTY);
                m_baseCodeList.SelectedIndexChanged +=
                    new System.EventHandler(VerticalBaseCodeList_SelectedIndexChanged);
                m_baseCodeList.Enter +=
                    new System.EventHandler(Control_Enter);
                m_baseCodeList.Leave +=
                    new System.EventHandler(Control_Leave);

                // The fill-docked list is added before the top-docked label. WinForms docks the
                // later-added control first, so the label takes the top strip and the list fills
                // the rest.
                m_baseCodeContainer.Panel1.Controls.Add(m_baseCodeList);
                m_baseCodeContainer.Panel1.Controls.Add(label1);

            }

            m_baseCodeContainer.ResumeLayout(false);
            m_charContainer.ResumeLayout(false);
            if (autoSelect)
            {
                try
                {
                    // The first base code comes from BaseCodes(false), not from the sorted call
                    // that returned nothing. It is passed as sender so the handler stores it
                    // without a list box.
                    BaseCode baseFirst = fromCodeClass.BaseCodes(false)[0];
                    VerticalBaseCodeList_SelectedIndexChanged(baseFirst, null);
                }
                catch (CatalogError e)
                {
                    CatalogError._throw(this, e, ErrorLevel.Medium);
                }
            }

        }


        /// <summary>
        /// Stores the chosen base code and shows its code and observation text in the header, with
        /// its remarks added to the tooltip through Hints. It then builds the first-extension list
        /// or, when there is none, the quants for depth 1.
        /// </summary>
        private void VerticalBaseCodeList_SelectedIndexChanged(object sender, EventArgs e)
        {
            ListBox selector = null;
            // A BaseCode sender comes from the auto-select path; any other sender is cast to
            // ListBox, so this handler must only be wired to lists bound to BaseCode arrays.
            if (sender.GetType().Equals(typeof(BaseCode)))
            {
                m_baseCode = (BaseCode)sender;
            }
            else
            {
                selector = (ListBox)sender;
                m_baseCode = (BaseCode)selector.SelectedItem;
            }


            // Outside preset mode, the quants and both extension selections and lists are cleared,
            // while the class choice is kept.
            if (!m_presetMode)
            {
                ResetQuants();
                m_charExt1 = null;
                m_charExt2 = null;
                m_charExt1List = null;
                m_charExt2List = null;
            }
            
            m_obsValue.InitialText = m_baseCode.Code;
            m_txtValue.InitialText = m_textFmt.OriginalText = m_baseCode.ObsText;
            m_toolTip.SetToolTip(m_obsText, m_baseCode.ObsText + Hints(m_baseCode.Remarks));
            m_quantPanel.SuspendLayout();
            m_quantPanel.Controls.Clear();
            // VerticalExtension1List returns how many first extensions it listed; zero means this
            // base code is the last level, so quants are laid out at depth 1.
            if (VerticalExtension1List(m_baseCode) <= 0)
            {
                // No extension1 to be shown, logic co, show quants
                VerticalQuantLayout(1);
            }

            if (!m_baseCode.IsVirtual)
                NotifyItemChanged(ObsEntryTypeFlag.BaseCode, m_baseCode);

   
        }

  
        /// <summary>
        /// Builds the first-extension list into Panel1 of m_charContainer and returns how many
        /// extensions the base code has. Panel2 is emptied as well, so a second-extension list left
        /// from a previous base code disappears.
        /// </summary>
        private int VerticalExtension1List(BaseCode fromBaseCode)
        {
            CharExt[] exts = fromBaseCode.CharExts(m_itemSortOrder);

            m_charContainer.SuspendLayout();
            m_charContainer.IsSplitterFixed = true;
            m_charContainer.Panel1.Controls.Clear();
            m_charContainer.Panel2.Controls.Clear();
            // SubType not allowed for display caption
            String classCaption = "";
            // A virtual base code takes its caption from the current class in m_codeClass rather
            // than from itself.
            if (!fromBaseCode.IsVirtual)
                classCaption = String.IsNullOrEmpty(fromBaseCode.ChildCaption) ? fromBaseCode.Item : fromBaseCode.ChildCaption;
            else
                classCaption = String.IsNullOrEmpty(m_codeClass.ChildCaption) ? m_codeClass.Item : m_codeClass.ChildCaption;
            if (exts.Length > 0)
            {
                Label labelExt1 = new Label();
                labelExt1.Name = "labelExt1";
                labelExt1.Text = "&" + ObsQuantValue.SHORTCUT_EXTENSION1.ToString() + ObsQuantValue.SHORTCUT_DELIM + " " + classCaption;
                labelExt1.Location = new Point(0, 0);
                labelExt1.Size = new Size(m_charContainer.Panel1.Width, HEIGHT_SPACING + m_buttonHeight/2);
                labelExt1.BackColor = ObsQuantValue.LABEL_COLOR;
                labelExt1.TabIndex = 0;
                labelExt1.Dock = DockStyle.Top;
                labelExt1.UseMnemonic = true;

                m_charExt1List = new ListBox();
                m_charExt1List.Name = "listboxExt1";
                m_charExt1List.Location = new Point(0, labelExt1.Height);
                m_charExt1List.Size = new Size(labelExt1.Width, m_charContainer.Panel1.Height - labelExt1.Height);
                m_charExt1List.BorderStyle = BorderStyle.None;
                m_charExt1List.BackColor = ObsQuantValue.DESELECTED_COLOR;
                m_charExt1List.TabIndex = 1;
                m_charExt1List.Dock = DockStyle.Fill;
                m_charExt1List.DataSource = exts;
                if (m_showCodeList)
                    m_charExt1List.DisplayMember = "ItemEx";
                else
                    m_charExt1List.DisplayMember = (CatalogRow.ITEM_PROPERTY);
                m_charExt1List.ValueMember = (CatalogRow.KEY_PROPERTY);
                m_charExt1List.SelectedIndexChanged +=
                    new System.EventHandler(VerticalExtension1List_SelectedIndexChanged);
                m_charExt1List.Enter +=
                    new System.EventHandler(Control_Enter);
                m_charExt1List.Leave +=
                    new System.EventHandler(Control_Leave);

                m_charContainer.Panel1.Controls.Add(m_charExt1List);
                m_charContainer.Panel1.Controls.Add(labelExt1);

                // Once extensions exist, the base-code splitter is unlocked. For a non-virtual
                // base code it moves to half the container height (300 gives 150), while a virtual
                // one keeps its current split.
                m_baseCodeContainer.IsSplitterFixed = false;
                if (!fromBaseCode.IsVirtual)
                    m_baseCodeContainer.SplitterDistance = m_baseCodeContainer.Height / 2;
                // Panel1 of the extension container gets the full distance until a
                // second-extension list is added.
                m_charContainer.SplitterDistance = m_charContainer.Height;
            }
            m_charContainer.ResumeLayout(false);
            // The count is returned even when it is zero, in which case no controls were added.
            return exts.Length;
        }

        /// <summary>
        /// Same pattern one level down: stores the first extension, refreshes the header from it,
        /// and either lists second extensions or lays out quants at depth 2.
        /// </summary>
        private void VerticalExtension1List_SelectedIndexChanged(object sender, EventArgs e)
        {
            ListBox selector = null;
            // A CharExt sender is a selection made by code; anything else must be the
            // first-extension list box.
            if (sender.GetType().Equals(typeof(CharExt)))
            {
                m_charExt1 = (CharExt)sender;
            }
            else
            {
                selector = (ListBox)sender;
                m_charExt1 = (CharExt)selector.SelectedItem;
            }

            // Only the second-extension choice and list are dropped; the base code and class
            // remain.
            if (!m_presetMode)
            {
                ResetQuants();
                m_charExt2 = null;
                m_charExt2List = null;
            }
            
            m_obsValue.InitialText = m_charExt1.Code;
            m_txtValue.InitialText = m_textFmt.OriginalText = m_charExt1.ObsText;
            m_toolTip.SetToolTip(m_obsText, m_charExt1.ObsText + Hints(m_charExt1.Remarks));
            m_quantPanel.SuspendLayout();
            m_quantPanel.Controls.Clear();
            if (VerticalExtension2List(m_charExt1) <= 0)
            {
                // No extension2 to be shown, logic co, show quants
                VerticalQuantLayout(2);
            }

            if (!m_charExt1.IsVirtual)
                NotifyItemChanged(ObsEntryTypeFlag.Extension1, m_charExt1);

        }

        /// <summary>
        /// Builds the second-extension list into Panel2 only, leaving the first-extension list in
        /// Panel1 in place, and returns the number of second extensions.
        /// </summary>
        private int VerticalExtension2List(CharExt fromCharExt)
        {
            CharExt[] exts = fromCharExt.CharExts(m_itemSortOrder);

            m_charContainer.SuspendLayout();
            m_charContainer.IsSplitterFixed = true;
            m_charContainer.Panel2.Controls.Clear();
            // SubType not allowed for display caption
            String classCaption = String.IsNullOrEmpty(fromCharExt.ChildCaption) ? fromCharExt.Item : fromCharExt.ChildCaption;
            if (exts.Length > 0)
            {
                Label labelExt2 = new Label();
                labelExt2.Name = "labelExt2";
                labelExt2.Text = "&" + ObsQuantValue.SHORTCUT_EXTENSION2.ToString() + ObsQuantValue.SHORTCUT_DELIM + " "  + classCaption;
                labelExt2.Location = new Point(0, 0);
                labelExt2.Size = new Size(m_charContainer.Panel2.Width, HEIGHT_SPACING + m_buttonHeight/2);
                labelExt2.BackColor = ObsQuantValue.LABEL_COLOR;
                labelExt2.TabIndex = 0;
                labelExt2.Dock = DockStyle.Top;
                labelExt2.UseMnemonic = true;

                m_charExt2List = new ListBox();
                m_charExt2List.Name = "listboxExt2";
                m_charExt2List.Location = new Point(0, labelExt2.Height);
                m_charExt2List.Size = new Size(labelExt2.Width, m_charContainer.Panel2.Height - labelExt2.Height);
                m_charExt2List.BorderStyle = BorderStyle.None;
                m_charExt2List.BackColor = ObsQuantValue.DESELECTED_COLOR;
                m_charExt2List.TabIndex = 1;
                m_charExt2List.Dock = DockStyle.Fill;
                m_charExt2List.DataSource = exts;
                if (m_showCodeList)
                    m_charExt2List.DisplayMember = "ItemEx";
                else
                    m_charExt2List.DisplayMember = (CatalogRow.ITEM_PROPERTY);
                m_charExt2List.ValueMember = (CatalogRow.KEY_PROPERTY);
                m_charExt2List.SelectedIndexChanged +=
                    new System.EventHandler(VerticalExtension2List_SelectedIndexChanged);
                m_charExt2List.Enter +=
                    new System.EventHandler(Control_Enter);
                m_charExt2List.Leave +=
                    new System.EventHandler(Control_Leave);
                           
                m_charContainer.Panel2.Controls.Add(m_charExt2List);
                m_charContainer.Panel2.Controls.Add(labelExt2);
                // Both lists now share m_charContainer, so its splitter is unlocked and set to
                // half its height; for example, 400 becomes 200.
                m_charContainer.IsSplitterFixed = false;
                m_charContainer.SplitterDistance = m_charContainer.Height / 2;
            }
            m_charContainer.ResumeLayout(false);
            return exts.Length;
        }

        /// <summary>
        /// The deepest level: stores the second extension, refreshes the header from it, and always
        /// lays out quants at depth 3, since nothing lies below.
        /// </summary>
        private void VerticalExtension2List_SelectedIndexChanged(object sender, EventArgs e)
        {
            ListBox selector = null;
            if (sender.GetType().Equals(typeof(CharExt)))
            {
                m_charExt2 = (CharExt)sender;
            }
            else
            {
                selector = (ListBox)sender;
                m_charExt2 = (CharExt)selector.SelectedItem;
            }
            // Only the quants are reset, as there are no lower selections to clear.
            if (!m_presetMode)
            {
                ResetQuants();
            }
            
            m_obsValue.InitialText = m_charExt2.Code;
            m_txtValue.InitialText = m_textFmt.OriginalText = m_charExt2.ObsText;
            m_toolTip.SetToolTip(m_obsText, m_charExt2.ObsText + Hints(m_charExt2.Remarks));
            m_quantPanel.SuspendLayout();
            m_quantPanel.Controls.Clear();
            VerticalQuantLayout(3);

            if (!m_charExt2.IsVirtual)
                NotifyItemChanged(ObsEntryTypeFlag.Extension2, m_charExt2);
        }


        /// <summary>
        /// Creates the whole control tree in code. The class strip docks left, the command panel
        /// docks right, and a fill-docked main split container sits between them. Its left panel
        /// nests the base-code container, whose right panel nests the extension container; its
        /// right panel stacks the observation header and the quant panel.
        /// </summary>
        private void HorizontalLayout()
        {
            this.SuspendLayout();
            // tabIndex hands out tab stops in creation order: 0 to the main container, 1 to the
            // command panel and 2 to HorizontalCmdLayout.
            int tabIndex = 0;

            // Left strip of class ToolStrip (m_classStrip)
            this.m_classStrip = new System.Windows.Forms.ToolStrip();
            this.m_classStrip.SuspendLayout();
            this.m_classStrip.Name = "stripCodeClass";
            this.m_classStrip.Location = new System.Drawing.Point(0, 0);
            this.m_classStrip.Size = new System.Drawing.Size(m_buttonHeight, this.Height);
            this.m_classStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.m_classStrip.TabIndex = 0;
            this.m_classStrip.Text = "";
            this.m_classStrip.AutoSize = false;
            this.m_classStrip.Dock = DockStyle.Left;

            // Buttons stack vertically and spill into the overflow menu when the strip is too
            // short; their images are drawn at 32 by 32 from imageClass.
            this.m_classStrip.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow;
            this.m_classStrip.AllowMerge = false;
            this.m_classStrip.ImageList = imageClass;
            this.m_classStrip.ImageScalingSize = new Size(32, 32);

            // Center split container (m_mainContainer)
            

            this.m_mainContainer = new System.Windows.Forms.SplitContainer();
            this.m_mainContainer.SuspendLayout();
            this.m_mainContainer.Name = "containerMain";
            this.m_mainContainer.Location = new System.Drawing.Point(m_buttonWidth, 0);
            this.m_mainContainer.Size = new System.Drawing.Size(this.Width - m_buttonWidth, this.Height);
            this.m_mainContainer.TabIndex = tabIndex++;
            this.m_mainContainer.Dock = DockStyle.Fill;
            this.m_mainContainer.BorderStyle = BorderStyle.Fixed3D;
            this.m_mainContainer.Orientation = Orientation.Vertical;
            // Both sides of the main split keep at least m_buttonWidth, and the splitter starts at
            // half the width; for example, 800 gives 400.
            this.m_mainContainer.Panel1MinSize = m_buttonWidth;
            this.m_mainContainer.Panel2MinSize = m_buttonWidth;
            this.m_mainContainer.SplitterDistance = m_mainContainer.Width / 2;
            this.m_mainContainer.IsSplitterFixed = false;
            // AutoScroll on the right panel lets the auto-sizing quant panel grow past the visible
            // area and be scrolled.
            this.m_mainContainer.Panel2.AutoScroll = true;

            this.m_baseCodeContainer = new System.Windows.Forms.SplitContainer();
            this.m_baseCodeContainer.SuspendLayout();
            this.m_baseCodeContainer.Name = "containerBaseCode";
            this.m_baseCodeContainer.Location = new System.Drawing.Point(0, 0);
            this.m_baseCodeContainer.Size = new System.Drawing.Size(m_mainContainer.SplitterDistance, m_mainContainer.Height);
            this.m_baseCodeContainer.TabIndex = 0;
            this.m_baseCodeContainer.Dock = DockStyle.Fill;
            this.m_baseCodeContainer.BorderStyle = BorderStyle.Fixed3D;
            this.m_baseCodeContainer.Orientation = Orientation.Vertical;
            // Minimum sizes of zero let the list builders collapse a panel completely. The
            // splitter starts at the full width, so Panel2, which holds the extension container,
            // has no room until extensions are shown.
            this.m_baseCodeContainer.Panel1MinSize = 0;
            this.m_baseCodeContainer.Panel2MinSize = 0;
            this.m_baseCodeContainer.SplitterDistance = m_baseCodeContainer.Width;
            this.m_baseCodeContainer.IsSplitterFixed = true;
            this.m_mainContainer.Panel1.Controls.Add(m_baseCodeContainer);

            this.m_charContainer = new System.Windows.Forms.SplitContainer();
            this.m_charContainer.SuspendLayout();
            this.m_charContainer.Name = "containerChar";
            this.m_charContainer.Location = new System.Drawing.Point(0, 0);
            this.m_charContainer.Size = new System.Drawing.Size(m_baseCodeContainer.SplitterDistance, m_mainContainer.Height);
            this.m_charContainer.TabIndex = 0;
            this.m_charContainer.Dock = DockStyle.Fill;
            this.m_charContainer.BorderStyle = BorderStyle.Fixed3D;
            this.m_charContainer.Orientation = Orientation.Vertical;
            this.m_charContainer.Panel1MinSize = 0;
            this.m_charContainer.Panel2MinSize = 0;
            this.m_charContainer.SplitterDistance = m_charContainer.Width;
            this.m_charContainer.IsSplitterFixed = true;
            // The extension container sits in Panel2 of the base-code container, so its two panels
            // hold the first and second extension lists to the right of the base codes.
            this.m_baseCodeContainer.Panel2.Controls.Add(m_charContainer);


            // Panel Header only with m_obsPanel, for layout consistency
            int height = HorizontalObsPanel(0);
            
            

            // MAIN PANEL: this panel is to contain the quant entry areas.
            // It will be placed under obs panel, below.
            m_quantPanel = new System.Windows.Forms.Panel();
            m_quantPanel.SuspendLayout();
            m_quantPanel.Name = "panelQuant";
            // The quant panel sits directly below the observation header, undocked and with
            // AutoSize on, so its size follows the quant controls added later, and the parent
            // panel scrolls over it.
            m_quantPanel.Location = new System.Drawing.Point(0, m_obsPanel.Height);
            m_quantPanel.Size = new System.Drawing.Size(
                m_mainContainer.Panel2.Width - SCROLLBAR_WIDTH,
                m_mainContainer.Panel2.Height - m_obsPanel.Height - 30);
            this.m_quantPanel.TabIndex = 1;
            m_quantPanel.Dock = DockStyle.None;
            m_quantPanel.BorderStyle = BorderStyle.None;
            m_quantPanel.AutoSize = true;
            
            // Command panel on the right side, holding the command strip
            m_cmdPanel = new System.Windows.Forms.Panel();
            m_cmdPanel.SuspendLayout();
            m_cmdPanel.Name = "panelCommand";
            m_cmdPanel.Location = new System.Drawing.Point(this.Width - m_buttonHeight - HEIGHT_SPACING / 2, 0);
            m_cmdPanel.Size = new System.Drawing.Size(m_buttonHeight + WIDTH_SPACING / 2, this.Height);
            m_cmdPanel.BorderStyle = BorderStyle.None;
            m_cmdPanel.TabIndex = tabIndex++;
            m_cmdPanel.Dock = DockStyle.Right;

            height = HorizontalCmdLayout(tabIndex++);

            m_cmdPanel.Controls.Add(m_cmdStrip);


            // Complete panel structure & tool tip
            this.Controls.Add(m_mainContainer);
            // The fill-docked main container was added first, so the later-added strip and command
            // panel claim the left and right edges before it fills the remaining space.
            this.Controls.Add(m_classStrip);
            this.Controls.Add(m_cmdPanel);
            
            m_mainContainer.Panel2.Controls.Add(m_quantPanel);
            
            m_mainContainer.Panel2.Controls.Add(m_obsPanel);
            
            // The shared tooltip is created here; the selection handlers call
            // m_toolTip.SetToolTip, so they depend on HorizontalLayout having run.
            m_toolTip = new ToolTip();
            m_toolTip.IsBalloon = false;
            m_toolTip.ShowAlways = true;
            m_toolTip.ToolTipIcon = ToolTipIcon.Info;
            m_toolTip.ToolTipTitle = "Hints...";
            // Every suspended component is resumed without a layout pass, and a single
            // PerformLayout at the end lays out the finished tree once.
            m_cmdStrip.ResumeLayout(false);
            m_cmdPanel.ResumeLayout(false);
            m_classStrip.ResumeLayout(false);
            m_mainContainer.ResumeLayout(false);
            m_baseCodeContainer.ResumeLayout(false);
            m_charContainer.ResumeLayout(false);
            m_obsPanel.ResumeLayout(false);
            m_quantPanel.ResumeLayout(false);

            this.ResumeLayout(false);
            this.PerformLayout();  
        }

        /// <summary>
        /// Creates the observation header in m_obsPanel: a bold code label bound to m_obsValue and
        /// a text label bound to m_txtValue on one row, plus a remarks label and combo box on a
        /// second row when m_remOnObsPanel is set. Returns the panel width, which is the right
        /// panel width less SCROLLBAR_WIDTH.
        /// </summary>
        private int HorizontalObsPanel(int tabIndex)
        {
            int widthPanel = m_mainContainer.Panel2.Width - SCROLLBAR_WIDTH;
            // One header row is HEIGHT_SPACING plus half a button height, and the panel is two
            // rows high when remarks are shown on it.
            int height = HEIGHT_SPACING + m_buttonHeight / 2;

            m_obsPanel = new System.Windows.Forms.Panel();
            this.m_obsPanel.SuspendLayout();

            this.m_obsPanel.Name = "panelObs";
            this.m_obsPanel.Location = new System.Drawing.Point(0, 0);
            this.m_obsPanel.Size = new System.Drawing.Size(widthPanel, m_remOnObsPanel?2*height:height);
            this.m_obsPanel.BorderStyle = BorderStyle.None;
            this.m_obsPanel.TabIndex = 0;

            m_obsPanel.Dock = DockStyle.None;
            m_obsPanel.AutoSize = false;
            m_obsPanel.Resize +=
                delegate(Object o, EventArgs e)
                {
                    // Keeps the text label filling the width to the right of the fixed-width code
                    // label whenever the header panel is resized.
                    m_obsText.Width = m_obsPanel.Width - m_obsCode.Width;
                };


            m_obsCode = new System.Windows.Forms.Label();
            m_obsCode.Name = "labelObsCode";
            m_obsCode.Location = new System.Drawing.Point(0, 0);
            m_obsCode.Size = new System.Drawing.Size(185, height);
            m_obsCode.TabIndex = 0;
            m_obsCode.Text = "";
            m_obsCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            m_obsCode.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, FontStyle.Bold);
            m_obsCode.Dock = DockStyle.None;
            m_obsCode.BorderStyle = BorderStyle.None;
            m_obsCode.BackColor = ObsQuantValue.LABEL_COLOR;
            m_obsCode.AutoSize = false;
            // The selection handlers write the chosen code to m_obsValue.InitialText; m_obsValue
            // is bound to this label here.
            m_obsValue.Bind(ObsControlType.Undefined, null, m_obsCode, null);


            FollowerCode(100, 0, 85, height);

            m_obsText = new System.Windows.Forms.Label();
            m_obsText.Name = "labelObsText";
            m_obsText.AutoSize = false;
            m_obsText.Location = new System.Drawing.Point(m_obsCode.Width, 0);
            // Starts right after the 185-pixel code label and takes the rest of the panel width.
            m_obsText.Size = new System.Drawing.Size(m_obsPanel.Width - m_obsCode.Width, height);
            m_obsText.TabIndex = 1;
            m_obsText.Text = "";
            m_obsText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            m_obsText.Dock = DockStyle.None;
            m_obsText.BorderStyle = BorderStyle.None;
            m_txtValue.Bind(ObsControlType.Undefined, null, m_obsText, null);

            if (m_remOnObsPanel)
            {
                m_remLabel = new System.Windows.Forms.Label();
                m_remLabel.Name = "labelRemarks";
                // Remarks sit on the second row, at y equal to one row height, with the label
                // under the code label.
                m_remLabel.Location = new System.Drawing.Point(0, height);

                m_remLabel.Size = new System.Drawing.Size(m_obsCode.Width, m_buttonHeight);

                m_remLabel.TabIndex = 2;
                m_remLabel.Text = "";
                m_remLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
                m_remLabel.Dock = DockStyle.None;
                m_remLabel.BorderStyle = BorderStyle.None;
                m_remLabel.BackColor = ObsQuantValue.LABEL_COLOR;
                m_remLabel.UseMnemonic = true;
                m_obsRemarks = new System.Windows.Forms.ComboBox();
                m_obsRemarks.Name = "comboRemarks";
                // The combo box sits under the text label and starts out disabled.
                m_obsRemarks.Location = new System.Drawing.Point(m_obsCode.Width, height);
                m_obsRemarks.Size = new System.Drawing.Size(m_obsPanel.Width - m_obsCode.Width, height);
                m_obsRemarks.DropDownStyle = ComboBoxStyle.DropDown;
                m_obsRemarks.TabIndex = 3;
                m_obsRemarks.Text = "";
                m_obsRemarks.Dock = DockStyle.None;
                m_obsRemarks.Enabled = false;
                // The memo handler is built from m_currentBase.MemoDirectory, so m_currentBase
                // must be set before the header is built while remarks are on the panel.
                m_remValue.Bind(ObsControlType.Unlimited, m_remLabel,
                    m_obsRemarks, new MemoHandler("REMARKS", m_currentBase.MemoDirectory));

                m_obsPanel.Controls.Add(m_remLabel);
                m_obsPanel.Controls.Add(m_obsRemarks);
                
            }
            // None of the header controls is docked, so the order they are added affects only
            // z-order, not placement.
            m_obsPanel.Controls.Add(m_obsText);
            m_obsPanel.Controls.Add(m_obsCode);
            
            return widthPanel;
        }
    }
}
