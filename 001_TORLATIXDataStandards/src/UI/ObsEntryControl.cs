/*
 * Hosts an observation-code entry screen over a catalog. Bind stores the catalog, profile and
 * optional extender, works out a button width and has Reset build the controls for the current
 * layout. ShowReset clears all entered values and fills the code-class list. ShowPreset instead
 * splits the stored preset code into base code and extensions, then calls the same selection
 * handlers a user click would reach, in the order class, base code, first extension, second
 * extension, with m_presetMode set while it does. The per-field values live in ObsQuantValue
 * objects, and InitQuants marks which of them the selected code's parameters use. Bind has to run
 * before either Show method, because both read m_catalog and m_codeClasses.
 */
using System;
using System.Drawing;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

using Aga.Controls.Tree;
using Aga.Controls.Tree.NodeControls;


namespace TORLATIX.Data.Standards.UI
{
    public partial class ObsEntryControl : UserControl
    {
		#region PRIVATE ATTRIBUTES
        /// <summary>
        /// Set by Bind; every later method reads the catalog from here rather than taking it as an
        /// argument.
        /// </summary>
        private Catalog m_catalog = null;
        /// <summary>
        /// Falls back to the catalog's start profile in Bind when a null profile is passed.
        /// </summary>
        private CatalogProfile m_profile = null;
        /// <summary>
        /// Current selection chain, from code class to base code to first and second extension;
        /// ShowPreset fills all four from the preset code.
        /// </summary>
        private CodeClass m_codeClass = null;
        private BaseCode m_baseCode = null;
        private CharExt m_charExt1 = null;
        private CharExt m_charExt2 = null;
        /// <summary>
        /// Parameter list of the deepest selected level, loaded by InitQuants; other fromLevel
        /// values leave the earlier list in place.
        /// </summary>
        private Param[] m_params = null;
        /// <summary>
        /// Taken from the first extra argument of Bind; ShowReset refuses the Extender layout while
        /// this is null.
        /// </summary>
        private CodeExtender m_extender = null;
        /// <summary>
        /// Bind rebinds it to the new catalog and profile only when it already holds an evaluator.
        /// </summary>
        private Evaluator m_evaluator = null;
        /// <summary>
        /// Both formatters are created anew on each Bind with a null pattern and the bound catalog.
        /// </summary>
        private ParamFormatter m_textFmt = null;
        private ParamFormatter m_memoFmt = null;
        /// <summary>
        /// True only while ShowPreset replays selection handlers; cleared at the end of ShowPreset
        /// and at the start of ShowReset.
        /// </summary>
        private bool m_presetMode = false;
        private bool m_splitterDir = false;
        private bool m_onTabChange = false;
        private bool m_remOnObsPanel = true;
        /// <summary>
        /// Code classes from Bind in m_itemSortOrder; their count decides the button width.
        /// </summary>
        private CodeClass[] m_codeClasses = null;
        private ToolStrip m_classStrip = null;
        private ToolStrip m_baseCodeStrip = null;
        private ToolStrip m_cmdStrip = null;
        private SplitContainer m_mainContainer = null;
        private SplitContainer m_baseCodeContainer = null;
        private SplitContainer m_charContainer = null;
        private SplitContainer m_quantContainer = null;
        private Label m_topLabel = null;
        private Label m_obsCode = null;
        private Label m_obsText = null;
        private Label m_Follower = null;
        private Label m_remLabel = null;
        private ComboBox m_obsRemarks = null;
        private ListBox m_baseCodeList = null;
        private ListBox m_charExt1List = null;
        private ListBox m_charExt2List = null;
        private Panel m_obsPanel = null;
        private Panel m_cmdPanel = null;
        private Panel m_quantPanel = null;
        private ToolTip m_toolTip = null;
        private ToolStripButton m_buttonOK = null;
        private Label m_leftLabel = null;
        private TreeViewAdv m_codeView = null;
        private TreeColumn m_codeItem = null;
        private NodeStateIcon m_iconType = null;
        private NodeTextBox m_textItem = null;
        private TreeModel m_codeModel = null;
        private TabControl m_tabControl = null;
        private TabPage m_quantPage = null;
        private ListBox m_codeClassList = null;
        private ListView m_extenderList = null;

        /// <summary>
        /// Chooses which builder Reset runs and which list filler ShowReset and ShowPreset call,
        /// and whether button width comes from height or width.
        /// </summary>
        private ObsEntryLayout m_currentLayout = ObsEntryLayout.Classic;
        private ObsClockType m_currentClock = ObsClockType.Default;
        /// <summary>
        /// When m_currentSchema is set, BuildTopLabel adds a schema tooltip to the header.
        /// </summary>
        private CatalogBase m_currentBase = null;
        private CatalogVersion m_currentSchema = null;
        private ImageList imageClass;
        private ImageList imageCmd;

        private int m_quantPos;
        private int m_quantHeight;
        private int m_quantSqrHeight;
        private int m_quantWidth;
        private int m_quantIndex;
        private int m_bakzPos;
        private int m_bakzIndex;
        private int m_dandasPos;
        private int m_dandasIndex;

        private ObsEntryControl_ItemChanged m_itemChangedHandler = null;
        private ObsEntryControl_ButtonClicked m_buttonClickedHandler = null;
        private ObsEntryCmd m_commandState = ObsEntryCmd.Unknown;

        // quant values
        private ObsQuantValue m_memValue = new ObsQuantValue(ObsEntryTypeFlag.Memo);
        /// <summary>
        /// Each value is tagged with one ObsEntryTypeFlag; InitQuants matches parameter type flags
        /// against these tags to decide which values are in use.
        /// </summary>
        private ObsQuantValue m_clkValue = new ObsQuantValue(ObsEntryTypeFlag.Clock);
        private ObsQuantValue m_ajValue = new ObsQuantValue(ObsEntryTypeFlag.AtJoint);
        private ObsQuantValue m_cdValue = new ObsQuantValue(ObsEntryTypeFlag.ContinuousDefect);
        private ObsQuantValue m_c1Value = new ObsQuantValue(ObsEntryTypeFlag.Char1);
        private ObsQuantValue m_c2Value = new ObsQuantValue(ObsEntryTypeFlag.Char2);
        private ObsQuantValue m_o1Value = new ObsQuantValue(ObsEntryTypeFlag.Other1);
        private ObsQuantValue m_o2Value = new ObsQuantValue(ObsEntryTypeFlag.Other2);
        private ObsQuantValue m_o3Value = new ObsQuantValue(ObsEntryTypeFlag.Other3);
        private ObsQuantValue m_q1Value = new ObsQuantValue(ObsEntryTypeFlag.Quant1);
        private ObsQuantValue m_q2Value = new ObsQuantValue(ObsEntryTypeFlag.Quant2);
        private ObsQuantValue m_q3Value = new ObsQuantValue(ObsEntryTypeFlag.Quant3);
        /// <summary>
        /// Unlike the others, the three unit values are neither added to m_quantList nor subscribed
        /// in the constructor; ResetQuants still resets them.
        /// </summary>
        private ObsQuantValue m_u1Value = new ObsQuantValue(ObsEntryTypeFlag.Unit1);
        private ObsQuantValue m_u2Value = new ObsQuantValue(ObsEntryTypeFlag.Unit2);
        private ObsQuantValue m_u3Value = new ObsQuantValue(ObsEntryTypeFlag.Unit3);
        private ObsQuantValue m_remValue = new ObsQuantValue(ObsEntryTypeFlag.Remarks);
        /// <summary>
        /// The observation code and text values are always marked in use by InitQuants and always
        /// preset by PresetQuants, yet are not subscribed to ItemChanged.
        /// </summary>
        private ObsQuantValue m_obsValue = new ObsQuantValue(ObsEntryTypeFlag.ObsCode);
        private ObsQuantValue m_txtValue = new ObsQuantValue(ObsEntryTypeFlag.ObsText);

        // quant list
        private List<ObsQuantValue> m_quantList = new List<ObsQuantValue>();

        private bool m_extendObsCode = false;
        private bool m_showFollower = false;
        private bool m_showCodeList = false;
        /// <summary>
        /// Sort order handed to catalog.CodeClasses in Bind.
        /// </summary>
        private CatalogSortOrder m_itemSortOrder = CatalogSortOrder.Default;

        /// <summary>
        /// Also used as the header label's background colour.
        /// </summary>
        private Color m_splitterColor = Color.LightSalmon;
        /// <summary>
        /// Default only; Bind recalculates the width and sets the height back to 40.
        /// </summary>
        private int m_buttonWidth = 200;
        private int m_buttonHeight = 40;

        private long m_buttonMask = 0;

        private IContainer components = null;

        /// <summary>
        /// Captions for the command buttons.
        /// </summary>
        const string CMD_OK_TEXT = "<-";
        const string CMD_CANCEL_TEXT = "Esc";
        const string CMD_DEL_TEXT = "Del";
        const string CMD_RATE_TEXT = "Rate";
        /// <summary>
        /// Tags for the tree node kinds: code class, base code and the two extension levels.
        /// </summary>
        private const string TREEVIEW_CC = "CC";
        private const string TREEVIEW_BC = "BC";
        private const string TREEVIEW_E1 = "E1";
        private const string TREEVIEW_E2 = "E2";
		#endregion

        #region PUBLIC METHODS

        /// <summary>
        /// Subscribes thirteen values to NotifyItemChanged and collects fifteen into m_quantList;
        /// the list's order is the order in which InitQuants clears InUse.
        /// </summary>
        public ObsEntryControl()
        {
            InitializeComponent();

            m_memValue.ItemChanged += new ObsQuantValue_ItemChanged(NotifyItemChanged);
            m_clkValue.ItemChanged += new ObsQuantValue_ItemChanged(NotifyItemChanged);
            m_ajValue.ItemChanged += new ObsQuantValue_ItemChanged(NotifyItemChanged);
            m_cdValue.ItemChanged += new ObsQuantValue_ItemChanged(NotifyItemChanged);
            m_c1Value.ItemChanged += new ObsQuantValue_ItemChanged(NotifyItemChanged);
            m_c2Value.ItemChanged += new ObsQuantValue_ItemChanged(NotifyItemChanged);
            m_q1Value.ItemChanged += new ObsQuantValue_ItemChanged(NotifyItemChanged);
            m_q2Value.ItemChanged += new ObsQuantValue_ItemChanged(NotifyItemChanged);
            m_q3Value.ItemChanged += new ObsQuantValue_ItemChanged(NotifyItemChanged);
            m_o1Value.ItemChanged += new ObsQuantValue_ItemChanged(NotifyItemChanged);
            m_o2Value.ItemChanged += new ObsQuantValue_ItemChanged(NotifyItemChanged);
            m_o3Value.ItemChanged += new ObsQuantValue_ItemChanged(NotifyItemChanged);
            m_remValue.ItemChanged += new ObsQuantValue_ItemChanged(NotifyItemChanged);

            // The unit values are left out of this list, so loops over m_quantList never reach
            // them.
            m_quantList.Add(m_memValue);
            m_quantList.Add(m_clkValue);
            m_quantList.Add(m_ajValue);
            m_quantList.Add(m_cdValue);
            m_quantList.Add(m_c1Value);
            m_quantList.Add(m_c2Value);
            m_quantList.Add(m_q1Value);
            m_quantList.Add(m_q2Value);
            m_quantList.Add(m_q3Value);
            m_quantList.Add(m_o1Value);
            m_quantList.Add(m_o2Value);
            m_quantList.Add(m_o3Value);
            m_quantList.Add(m_remValue);
            m_quantList.Add(m_obsValue);
            m_quantList.Add(m_txtValue);
        }

        /// <summary>
        /// Only paramArray[0] is read, and it is cast to CodeExtender, so an argument of any other
        /// type throws InvalidCastException. A null profile is replaced by the catalog's start
        /// profile.
        /// </summary>
        public void Bind(Catalog catalog, CatalogProfile profile, params object[] paramArray)
        {
            m_catalog = catalog;
            m_profile = profile;
            if (paramArray.Length > 0)
                m_extender = (CodeExtender)paramArray[0];

            // The evaluator gets the profile exactly as passed, before the null fallback below
            // replaces it.
            if (m_evaluator != null)
                m_evaluator.Bind(catalog, profile);

            if (m_profile == null)
                m_profile = m_catalog.StartProfile();

            m_textFmt = new ParamFormatter((string)null, catalog);
            m_memoFmt = new ParamFormatter((string)null, catalog);
            // Refreshed on every Bind, so a second Bind with another catalog also replaces the
            // class list used by the Show methods.
            m_codeClasses = catalog.CodeClasses(true, m_itemSortOrder);

            // calculate suitable button width
            if (m_codeClasses.Length > 0)
            {
                // One class or five and more give a fifth of the size; two to four divide by the
                // class count. With width 800 and a layout other than Horizontal: 4 classes give
                // 200, 6 give 160, and 1 also gives 160.
                if (m_codeClasses.Length == 1 || m_codeClasses.Length >= 5)
                {
                    // Horizontal lays the class buttons along the height, so the height is divided
                    // instead of the width.
                    if (m_currentLayout == ObsEntryLayout.Horizontal)
                        m_buttonWidth = this.Height / 5;
                    else
                        m_buttonWidth = this.Width / 5;
                }
                else
                {
                    if (m_currentLayout == ObsEntryLayout.Horizontal)
                        m_buttonWidth = this.Height / m_codeClasses.Length;
                    else
                        m_buttonWidth = this.Width / m_codeClasses.Length;
                }
            }
            else
            {
                // An empty class list still gets a fifth of the size, so the layouts get a usable
                // width.
                if (m_currentLayout == ObsEntryLayout.Horizontal)
                    m_buttonWidth = this.Height / 5;
                else
                    m_buttonWidth = this.Width / 5;
            }

            // Height stays at 40 whatever the control size.
            m_buttonHeight = 40;
            // Reset comes last because the layout builders read m_buttonWidth; ExtenderLayout uses
            // it as the minimum size of both panels.
            Reset();
        }

        #endregion

        #region PRIVATE METHODS

        /// <summary>
        /// Removes all child controls and rebuilds the layout named by m_currentLayout; any value
        /// without its own case falls to the Classic layout.
        /// </summary>
        private void Reset()
        {
            this.Controls.Clear();

            switch (m_currentLayout)
            {
                case ObsEntryLayout.Modern:
                    ModernLayout();
                    break;
                case ObsEntryLayout.Compact:
                    CompactLayout();
                    break;
                case ObsEntryLayout.Vertical:
                    VerticalLayout();
                    break;
                case ObsEntryLayout.Horizontal:
                    HorizontalLayout();
                    break;
                case ObsEntryLayout.Extender:
                    ExtenderLayout();
                    break;
                default:
                    ClassicLayout();
                    break;
            }
        }

        /// <summary>
        /// Shows the control in its empty state. In the Extender layout without an extender it
        /// shows a message in place of the lists; in the Extender layout with one it fills nothing.
        /// </summary>
        public void ShowReset()
        {
            if (m_currentLayout == ObsEntryLayout.Extender && m_extender == null)
            {
                // Clearing removes the layout built by Reset along with every other child control.
                this.Controls.Clear();
                Label lb = new Label();
                lb.Name = "label";
                // The message starts a fifth of the way across and spans three fifths: width 1000
                // gives x 200 and width 600.
                lb.Location = new Point(this.Width / 5, this.Height / 2);
                lb.Size = new Size((this.Width / 5) * 3, 40);
                lb.Text = "Extender class not initialized!";
                lb.Font = new Font("Arial", 16, FontStyle.Bold);
                this.Controls.Add(lb);
            }
            else
            {
                // Leaves preset mode before the list fillers run, so the handlers they trigger see
                // a normal entry.
                m_presetMode = false;
                // Every value, units included, is reset before the class list is filled.
                ResetQuants();

                switch (m_currentLayout)
                {
                    case ObsEntryLayout.Modern:
                        ModernCodeClassList(m_catalog, m_codeClasses);
                        break;
                    case ObsEntryLayout.Compact:
                        CompactCodeClassList(m_catalog, m_codeClasses);
                        break;
                    case ObsEntryLayout.Vertical:
                        VerticalCodeClassList(m_catalog, m_codeClasses);
                        break;
                    case ObsEntryLayout.Horizontal:
                        HorizontalCodeClassList(m_catalog, m_codeClasses);
                        break;
                    case ObsEntryLayout.Extender:
                        break;
                    default:
                        ClassicCodeClassList(m_catalog, m_codeClasses);
                        break;
                }
            }

            // The OK button exists only if the current layout created it, hence the null check; a
            // fresh entry starts with it disabled.
            if (m_buttonOK != null)
                m_buttonOK.Enabled = false;

            this.Show();
        }

        /// <summary>
        /// Rebuilds the selection from the preset observation code. The Extender layout is refused
        /// with a message; every other layout fills its class list and then calls its handlers
        /// level by level, each only when the level above was found.
        /// </summary>
        public void ShowPreset()
        {
            if (m_currentLayout == ObsEntryLayout.Extender)
            {
                this.Controls.Clear();
                Label lb = new Label();
                lb.Name = "label";
                lb.Location = new Point(this.Width / 5, this.Height / 2);
                lb.Size = new Size((this.Width / 5) * 3, 40);
                lb.Text = "Extender mode not allowed for presets!";
                lb.Font = new Font("Arial", 16, FontStyle.Bold);
                this.Controls.Add(lb);
            }
            else
            {
                // Stays true only while the handler calls below run and is set back to false once
                // they finish.
                m_presetMode = true;
                // Eight spaces are appended so every Substring below stays in range even for a
                // short or empty preset code. For example, a three-character code "ABC" becomes
                // eleven characters, enough for Substring(6, 2).
                string paramValue = m_obsValue.PresetValue + "        ";
                string baseCode = "";
                string charCode1 = "";
                string charCode2 = "";
                string charCode3 = "";
                string charCode4 = "";

                // The catalog style flags are tested in this order and the first match wins. For
                // Code_12345D, "ABCD1 23" gives base "ABCD", char1 "1" and char2 "23", and the
                // character at index 5 is skipped.
                if ((m_catalog.Style & (long)(CatalogFormatStyle.Code_12345D)) > 0)
                {
                    baseCode = paramValue.Substring(0, 4).Trim();
                    charCode1 = paramValue.Substring(4, 1).Trim();
                    charCode2 = paramValue.Substring(6, 2).Trim();
                }
                else if ((m_catalog.Style & (long)(CatalogFormatStyle.Code_12345)) > 0)
                {
                    baseCode = paramValue.Substring(0, 4).Trim();
                    charCode1 = "";
                    charCode2 = paramValue.Substring(6, 2).Trim();
                }
                else if ((m_catalog.Style & (long)(CatalogFormatStyle.Code_1230405D)) > 0)
                {
                    baseCode = paramValue.Substring(0, 3).Trim();
                    charCode3 = paramValue.Substring(4, 1).Trim();
                    charCode4 = paramValue.Substring(5, 1).Trim();
                }
                else
                    baseCode = paramValue.Trim();

                // The base code string is tried first as an extension code. A match with an empty
                // CharExt_REF is a first-level extension; any other match is second-level, and its
                // parent is loaded by key.
                m_charExt1 = null;
                m_charExt2 = m_catalog.CharExtByCode(baseCode);
                if (m_charExt2 != null)
                {
                    if (m_charExt2.CharExt_REF == Guid.Empty)
                    {
                        m_charExt1 = m_charExt2;
                        m_charExt2 = null;
                    }
                    else
                        m_charExt1 = m_catalog.CharExtByKey(m_charExt2.CharExt_REF);
                }

                // If the string matched no extension, m_charExt1 stays null, so the base code is
                // looked up by name.
                if (m_charExt1 == null)
                    m_baseCode = m_catalog.BaseCodeByCode(baseCode);
                else
                    m_baseCode = m_catalog.BaseCodeByKey(m_charExt1.BaseCode_FK);

                // Without a base code the class stays null, so none of the handlers below is
                // called.
                m_codeClass = m_baseCode != null ? m_catalog.CodeClassByKey(m_baseCode.Class_FK) : null;

                // Each branch sets the matching list's SelectedItem after calling that level's
                // handler.
                switch (m_currentLayout)
                {
                    case ObsEntryLayout.Modern:
                        ModernCodeClassList(m_catalog, m_codeClasses);
                        if (m_codeClass != null)
                        {
                            ModernCodeClassNode_Click(m_codeClass, null);
                            if (m_baseCode != null)
                            {
                                ModernBaseCodeNode_Click(m_baseCode, null);
                                m_baseCodeList.SelectedItem = m_baseCode;
                                if (m_charExt1 != null)
                                {
                                    ModernExtension1Node_Click(m_charExt1, null);
                                    m_charExt1List.SelectedItem = m_charExt1;
                                    if (m_charExt2 != null)
                                    {
                                        ModernExtension2Node_Click(m_charExt2, null);
                                        m_charExt2List.SelectedItem = m_charExt2;
                                    }
                                }
                            }
                        }
                        break;
                    case ObsEntryLayout.Compact:
                        CompactCodeClassList(m_catalog, m_codeClasses);
                        if (m_codeClass != null)
                        {
                            CompactCodeClassList_SelectedIndexChanged(m_charExt2, null);
                            if (m_baseCode != null)
                            {
                                CompactBaseCodeList_SelectedIndexChanged(m_baseCode, null);
                                m_baseCodeList.SelectedItem = m_baseCode;
                                if (m_charExt1 != null)
                                {
                                    CompactExtension1List_SelectedIndexChanged(m_charExt1, null);
                                    m_charExt1List.SelectedItem = m_charExt1;
                                    if (m_charExt2 != null)
                                    {
                                        CompactExtension2List_SelectedIndexChanged(m_charExt2, null);
                                        m_charExt2List.SelectedItem = m_charExt2;
                                    }
                                }
                            }
                        }
                        break;
                    case ObsEntryLayout.Vertical:
                        VerticalCodeClassList(m_catalog, m_codeClasses);
                        if (m_codeClass != null)
                        {
                            VerticalCodeClassButton_Click(m_codeClass, null);
                            if (m_baseCode != null)
                            {
                                VerticalBaseCodeList_SelectedIndexChanged(m_baseCode, null);
                                m_baseCodeList.SelectedItem = m_baseCode;
                                if (m_charExt1 != null)
                                {
                                    VerticalExtension1List_SelectedIndexChanged(m_charExt1, null);
                                    m_charExt1List.SelectedItem = m_charExt1;
                                    if (m_charExt2 != null)
                                    {
                                        VerticalExtension2List_SelectedIndexChanged(m_charExt2, null);
                                        m_charExt2List.SelectedItem = m_charExt2;
                                    }
                                }
                            }
                        }
                        break;
                    case ObsEntryLayout.Horizontal:
                        HorizontalCodeClassList(m_catalog, m_codeClasses);
                        if (m_codeClass != null)
                        {
                            HorizontalCodeClassButton_Click(m_codeClass, null);
                            if (m_baseCode != null)
                            {
                                HorizontalBaseCodeList_SelectedIndexChanged(m_baseCode, null);
                                m_baseCodeList.SelectedItem = m_baseCode;
                                if (m_charExt1 != null)
                                {
                                    HorizontalExtension1List_SelectedIndexChanged(m_charExt1, null);
                                    m_charExt1List.SelectedItem = m_charExt1;
                                    if (m_charExt2 != null)
                                    {
                                        HorizontalExtension2List_SelectedIndexChanged(m_charExt2, null);
                                        m_charExt2List.SelectedItem = m_charExt2;
                                    }
                                }
                            }
                        }
                        break;
                    // Extender is already answered with the message above, so nothing is done
                    // here.
                    case ObsEntryLayout.Extender:
                        break;
                    // In the Classic layout the base code is picked with its button handler, so no
                    // base code list selection is set.
                    default:
                        ClassicCodeClassList(m_catalog, m_codeClasses);
                        if (m_codeClass != null)
                        {
                            ClassicCodeClassButton_Click(m_codeClass, null);
                            if (m_baseCode != null)
                            {
                                ClassicBaseCodeButton_Click(m_baseCode, null);
                                if (m_charExt1 != null)
                                {
                                    ClassicExtension1List_SelectedIndexChanged(m_charExt1, null);
                                    m_charExt1List.SelectedItem = m_charExt1;
                                    if (m_charExt2 != null)
                                    {
                                        ClassicExtension2List_SelectedIndexChanged(m_charExt2, null);
                                        m_charExt2List.SelectedItem = m_charExt2;
                                    }
                                }
                            }
                        }
                        break;
                }

                m_presetMode = false;
            }
            this.Show();
        }

        /// <summary>
        /// Loads the stored preset into each value InitQuants marked in use; the observation code
        /// and text are always preset.
        /// </summary>
        private void PresetQuants()
        {
            if (m_q1Value.InUse)
                m_q1Value.Preset(null);

            if (m_q2Value.InUse)
                m_q2Value.Preset(null);

            if (m_q3Value.InUse)
                m_q3Value.Preset(null);

            if (m_ajValue.InUse)
                m_ajValue.Preset(null);

            // continuous defect
            if (m_cdValue.InUse)
            {
                // Appending "" turns a null PresetValue into an empty string before the Lib calls.
                // The value is preset with its first character only, and a number read by Lib.Mid
                // sets CntrAddOn when it is greater than zero.
                m_cdValue.Preset(Lib.Left(m_cdValue.PresetValue + "", 1, ""));
                int factor = Lib.ToInt(Lib.Mid(m_cdValue.PresetValue + "", 1, 1, ""));
                if (factor > 0)
                    m_cdValue.CntrAddOn.Value = factor;
            }

            // memo
            if (m_memValue.InUse)
            {
                // A memo also presets the first Other value, whether or not InitQuants marked it
                // in use.
                m_memValue.Preset(null);
                m_o1Value.Preset(null);
            }

            // clock
            if (m_clkValue.InUse)
                m_clkValue.Preset(null);

            m_obsValue.Preset(null);
            m_txtValue.Preset(null);

            if (m_remValue.InUse)
                m_remValue.Preset(null);
        }

        /// <summary>
        /// Builds the header label from the catalog description, version and profile format, for
        /// example "Main (Version 2) / Profile: X".
        /// </summary>
        private void BuildTopLabel(int tabIndex)
        {
            m_topLabel = new Label();
            m_topLabel.Name = "labelTop";
            m_topLabel.Location = new Point(0, 0);
            m_topLabel.Size = new System.Drawing.Size(this.Width, ObsEntryControl.LABEL_HEIGHT);
            m_topLabel.TabIndex = tabIndex;
            m_topLabel.Text = m_catalog.Description + " (Version " + m_catalog.Version + ") / Profile: " + m_profile.Format;
            m_topLabel.TextAlign = ContentAlignment.MiddleCenter;
            m_topLabel.Dock = DockStyle.Top;
            m_topLabel.BorderStyle = BorderStyle.None;
            m_topLabel.BackColor = m_splitterColor;
            // With mnemonics off, an '&' in the description is shown as written and not taken as
            // an access key.
            m_topLabel.UseMnemonic = false;

            // A schema tooltip is added only when a schema is set; a CatalogError while building
            // it is handed to CatalogError._throw, and the label is kept without a tooltip.
            if (m_currentSchema != null)
            {
                try
                {
                    string t = string.Concat("Version  : ", m_currentSchema.Version,
                                                    "\nDate      : ", m_currentSchema.Date.ToShortDateString(),
                                                    "\nCreator : ", m_currentSchema.Creator,
                                                    "\nKey        : ", m_currentSchema.Key);

                    ToolTip toolTip = new ToolTip();
                    toolTip.IsBalloon = false;
                    toolTip.ShowAlways = true;
                    toolTip.ToolTipIcon = ToolTipIcon.Info;
                    toolTip.ToolTipTitle = "Schema Information";
                    toolTip.SetToolTip(m_topLabel, t);
                }
                catch (CatalogError e)
                {
                    CatalogError._throw(this, e, ErrorLevel.Undefined);
                }
            }
        }

        /// <summary>
        /// Puts each "..." on a new line and adds a leading line break: "a...b" becomes "\na\nb".
        /// Null or empty input is returned unchanged.
        /// </summary>
        private string Hints(string remarks)
        {
            if (!string.IsNullOrEmpty(remarks))
            {
                return "\n" + remarks.Replace("...", "\n");
            }
            else
                return remarks;
        }

        /// <summary>
        /// Adds a hidden follower label to m_obsPanel only when m_showFollower is set, so
        /// m_obsPanel must exist before this call; otherwise m_Follower keeps whatever it held
        /// before.
        /// </summary>
        private void FollowerCode(int x, int y, int width, int height)
        {
            if (m_showFollower)
            {
                m_Follower = new Label();
                m_Follower.Name = "labelFollower";
                m_Follower.Text = "";
                m_Follower.Size = new Size(width, height);
                m_Follower.Location = new Point(x, y);
                m_Follower.Dock = DockStyle.None;
                m_Follower.TabIndex = 1;
                m_Follower.TextAlign = ContentAlignment.MiddleLeft;
                m_Follower.Font = new Font("Microsoft Sans Serif", 10, FontStyle.Bold);
                m_Follower.BorderStyle = BorderStyle.None;
                m_Follower.BackColor = Color.LightGreen;
                m_Follower.AutoSize = false;
                m_Follower.Visible = false;
                m_obsPanel.Controls.Add(m_Follower);
            }
        }

        /// <summary>
        /// Loads the parameters of level 1 (base code), 2 (first extension) or 3 (second
        /// extension), which must not be null, then marks which values those parameters use.
        /// Returns the number of parameters left after the quant filter.
        /// </summary>
        private int InitQuants(int fromLevel)
        {
            switch (fromLevel)
            {
                case 1:
                    m_params = m_baseCode.Params(CatalogSortOrder.Default);
                    break;
                case 2:
                    m_params = m_charExt1.Params(CatalogSortOrder.Default);
                    break;
                case 3:
                    m_params = m_charExt2.Params(CatalogSortOrder.Default);
                    break;
            }

            // Only parameters that pass the Remove_All_Quants filter are matched; all of them
            // count toward the return value, matched or not.
            Param[] paramLst = Param.Parameters(m_params, (ParamTypeFlag)ParamTypeFlag.Remove_All_Quants);

            // InUse is cleared, but Parameter1 and Parameter2 keep earlier parameters, so InUse
            // alone shows which values are current.
            foreach (ObsQuantValue qv in m_quantList)
                qv.InUse = false;

            for (int i = 0; i < paramLst.Length; i++)
            {
                // Masking with Clear_All_Quants keeps just the quant kind; a kind with no case is
                // ignored, and a second parameter of the same kind overwrites the first.
                switch (paramLst[i].TypeFlags & (long)ObsEntryTypeFlag.Clear_All_Quants)
                {
                    case (long)ObsEntryTypeFlag.Memo:
                        m_memValue.InUse = true;
                        m_memValue.Parameter1 = paramLst[i];
                        break;
                    // Clock1 and Clock2 feed one clock value as its first and second parameter.
                    case (long)ObsEntryTypeFlag.Clock1:
                        m_clkValue.InUse = true;
                        m_clkValue.Parameter1 = paramLst[i];
                        break;
                    case (long)ObsEntryTypeFlag.Clock2:
                        m_clkValue.InUse = true;
                        m_clkValue.Parameter2 = paramLst[i];
                        break;
                    case (long)ObsEntryTypeFlag.AtJoint:
                        m_ajValue.InUse = true;
                        m_ajValue.Parameter1 = paramLst[i];
                        break;
                    case (long)ObsEntryTypeFlag.ContinuousDefect:
                        m_cdValue.InUse = true;
                        m_cdValue.Parameter1 = paramLst[i];
                        break;
                    case (long)ObsEntryTypeFlag.Char1:
                        m_c1Value.InUse = true;
                        m_c1Value.Parameter1 = paramLst[i];
                        break;
                    case (long)ObsEntryTypeFlag.Char2:
                        m_c2Value.InUse = true;
                        m_c2Value.Parameter1 = paramLst[i];
                        break;
                    case (long)ObsEntryTypeFlag.Quant1:
                        m_q1Value.InUse = true;
                        m_q1Value.Parameter1 = paramLst[i];
                        // Each quantity also gets the parameter its LinkedTo_REF points at, looked
                        // up in the full list rather than the filtered one.
                        m_q1Value.Parameter2 = Param.FindLinkTo(m_params, paramLst[i].LinkedTo_REF);
                        break;
                    case (long)ObsEntryTypeFlag.Quant2:
                        m_q2Value.InUse = true;
                        m_q2Value.Parameter1 = paramLst[i];
                        m_q2Value.Parameter2 = Param.FindLinkTo(m_params, paramLst[i].LinkedTo_REF);
                        break;
                    case (long)ObsEntryTypeFlag.Quant3:
                        m_q3Value.InUse = true;
                        m_q3Value.Parameter1 = paramLst[i];
                        m_q3Value.Parameter2 = Param.FindLinkTo(m_params, paramLst[i].LinkedTo_REF);
                        break;
                    case (long)ObsEntryTypeFlag.Other1:
                        m_o1Value.InUse = true;
                        m_o1Value.Parameter1 = paramLst[i];
                        break;
                    case (long)ObsEntryTypeFlag.Other2:
                        m_o2Value.InUse = true;
                        m_o2Value.Parameter1 = paramLst[i];
                        break;
                    case (long)ObsEntryTypeFlag.Other3:
                        m_o3Value.InUse = true;
                        m_o3Value.Parameter1 = paramLst[i];
                        break;
                    case (long)ObsEntryTypeFlag.Remarks:
                        m_remValue.InUse = true;
                        m_remValue.Parameter1 = paramLst[i];
                        break;
                }
            }

            // Code and text are in use for every code, even one with no parameters.
            m_obsValue.InUse = true;
            m_txtValue.InUse = true;

            return paramLst.Length;
        }

        /// <summary>
        /// Resets all eighteen values, units included, with false for both flags, except remarks,
        /// which gets true as its second argument.
        /// </summary>
        private void ResetQuants()
        {
            m_memValue.Reset(false, false);
            m_clkValue.Reset(false, false);
            m_ajValue.Reset(false, false);
            m_cdValue.Reset(false, false);
            m_c1Value.Reset(false, false);
            m_c2Value.Reset(false, false);
            m_q1Value.Reset(false, false);
            m_q2Value.Reset(false, false);
            m_q3Value.Reset(false, false);
            m_o1Value.Reset(false, false);
            m_o2Value.Reset(false, false);
            m_o3Value.Reset(false, false);
            m_u1Value.Reset(false, false);
            m_u2Value.Reset(false, false);
            m_u3Value.Reset(false, false);
            m_remValue.Reset(false, true);
            m_obsValue.Reset(false, false);
            m_txtValue.Reset(false, false);
        }

        #endregion

        #region LAYOUTS

        /// <summary>
        /// Builds the Extender layout: a vertical split whose left panel holds the extender list
        /// and whose right panel scrolls.
        /// </summary>
        private void ExtenderLayout()
        {
            this.SuspendLayout();

            int tabIndex = 0;

            m_mainContainer = new SplitContainer();
            m_mainContainer.SuspendLayout();
            m_mainContainer.Name = "containerMain";
            m_mainContainer.Location = new Point(0, 0);
            m_mainContainer.Size = new Size(this.Width, this.Height);
            m_mainContainer.TabIndex = tabIndex++;
            m_mainContainer.Dock = DockStyle.Fill;
            m_mainContainer.BorderStyle = BorderStyle.Fixed3D;
            m_mainContainer.Orientation = Orientation.Vertical;
            // Both panel minimums follow the button width from Bind, so Bind must run before this
            // builder.
            m_mainContainer.Panel1MinSize = m_buttonWidth;
            m_mainContainer.Panel2MinSize = m_buttonWidth;
            // The splitter sits at two thirds with integer steps: width 900 gives 600, width 1000
            // gives 333 * 2 = 666.
            m_mainContainer.SplitterDistance = ((m_mainContainer.Width / 3) * 2);
            m_mainContainer.IsSplitterFixed = false;

            m_mainContainer.Panel2.AutoScroll = true;

            m_extenderList = new ListView();
            m_extenderList.Name = "listExtender";
            m_extenderList.Location = new Point(0, 0);
            m_extenderList.Size = new Size(this.Width / 2, this.Height);
            m_extenderList.BorderStyle = BorderStyle.None;
            m_extenderList.Dock = DockStyle.Fill;
            m_extenderList.FullRowSelect = true;
            m_extenderList.GridLines = true;
            m_extenderList.HeaderStyle = ColumnHeaderStyle.Nonclickable;
            m_extenderList.MultiSelect = false;
            m_extenderList.ShowGroups = false;
            m_extenderList.TabIndex = 0;
            m_extenderList.UseCompatibleStateImageBehavior = false;
            m_extenderList.View = System.Windows.Forms.View.Details;
            m_extenderList.SelectedIndexChanged += new EventHandler(extenderList_SelectedIndexChanged);
            m_extenderList.Columns.Add("Code", 75, HorizontalAlignment.Left);
            m_extenderList.Columns.Add("Item", 200, HorizontalAlignment.Left);
            m_extenderList.Columns.Add("Text", 400, HorizontalAlignment.Left);
            // Key and Type have width zero, so they hold data per row without taking visible
            // space.
            m_extenderList.Columns.Add("Key", 000, HorizontalAlignment.Left);
            m_extenderList.Columns.Add("Type", 000, HorizontalAlignment.Left);
            
            m_mainContainer.Panel1.Controls.Add(m_extenderList);
            this.Controls.Add(m_mainContainer);

            // Layout was suspended during building; ResumeLayout(false) resumes it without forcing
            // a layout pass.
            m_mainContainer.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion
    }
}
