/*
 * Holds the designer-facing properties of the observation entry control and the handlers that
 * react to list selections, keys and command buttons. A selection handler, such as the one for the
 * horizontal Extension2 list, fills the observation code, text and quantity panel and then calls
 * NotifyItemChanged. NotifyItemChanged applies rules that depend on the catalog style, rebuilds
 * the formatted observation text and remarks, raises ItemChanged unless preset mode is on, and
 * finally recomputes the OK button through SetButtonState. Key presses reach
 * ObsEntryControl_KeyDown once KeyboardHandler has hooked the parent form; Enter, Escape and
 * Delete become named buttons for CommandButton_Click, which sets CommandState before raising
 * ButtonClicked. The shared state is the set of m_* ObsQuantValue fields and m_quantList, which
 * the public properties hand out directly.
 */
namespace TORLATIX.Data.Standards.UI {
  using System;
  using System.Collections.Generic;
  using System.Windows.Forms;
  using System.Drawing;
  using System.ComponentModel;
  using System.Resources;
  
  /// <summary>
  /// The core class of the generic observation entry control.
  /// </summary>
  public partial class ObsEntryControl : UserControl {
    
    /// <summary>
    /// The sender is either a CharExt passed in directly (exact type match, so subclasses fall to
    /// the ListBox branch) or the ListBox itself, whose selected item is then taken as the CharExt.
    /// </summary>
    private void HorizontalExtension2List_SelectedIndexChanged(object sender, EventArgs e) {
      ListBox c = null;
      if (sender.GetType().Equals(typeof(CharExt))) m_charExt2 = (CharExt)sender;
      else {
        c = (ListBox)sender;
        m_charExt2 = (CharExt)c.SelectedItem;
      }
      // In preset mode the quantities being preset are kept instead of being reset by the new
      // selection.
      if (!m_presetMode) ResetQuants();
      // The extension's code becomes the observation code, and its text becomes both the
      // observation text value and the original text of the text formatter that later rebuilds the
      // display text.
      m_obsValue.InitialText = m_charExt2.Code;
      m_txtValue.InitialText = m_textFmt.OriginalText = m_charExt2.ObsText;
      m_toolTip.SetToolTip(m_obsText, m_charExt2.ObsText + Hints(m_charExt2.Remarks));
      // The quantity panel is emptied with layout suspended and rebuilt for this extension by
      // HorizontalQuantLayout(3).
      m_quantPanel.SuspendLayout();
      m_quantPanel.Controls.Clear();
      HorizontalQuantLayout(3);
      // A virtual extension rebuilds the panel but raises no item change, so follower hints, style
      // rules and the ItemChanged event are skipped for it.
      if (!m_charExt2.IsVirtual) NotifyItemChanged(ObsEntryTypeFlag.Extension2,m_charExt2);
    }

    /// <summary>
    /// Specifies the "common" Layout of the Control.
    /// </summary>
    [Category("_ObsEntryControl"),Description("Specifies the 'common' Layout of the Control.")]
    public ObsEntryLayout CurrentLayout {
      // The stored layout selects which *SubparamLayout, *ToggleListLayout and code-class click
      // handler the methods below call. Setting it here only stores the value and rebuilds
      // nothing.
      get { return m_currentLayout; }
      set {
        m_currentLayout = value;
      }
    }

    /// <summary>
    /// Specifies the clock type of the Control (graphically/non graphically).
    /// </summary>
    [Category("_ObsEntryControl"),Description("Specifies the clock type of the Control (graphically/non graphically).")]
    public ObsClockType CurrentClockType {
      // Only stored here; setting it redraws nothing.
      get { return m_currentClock; }
      set {
        m_currentClock = value;
      }
    }

    /// <summary>
    /// The (data exchange) base.
    /// </summary>
    [Browsable(false)]
    public CatalogBase CurrentBase {
      // Write-only: the value is stored for other parts of the class, and no getter exists.
      set { m_currentBase = value; }
    }

    /// <summary>
    /// The (data exchange) schema.
    /// </summary>
    [Browsable(false)]
    public CatalogVersion CurrentSchema {
      // Write-only, like CurrentBase.
      set { m_currentSchema = value; }
    }
    
    /// <summary>
    /// Specifies the path for resource files (languages and graphics).
    /// </summary>
    [Category("_ObsEntryControl"),Description("Specifies the path for resource files (languages and graphics).")]
    public static string ResourcePath {
      // The path is static and shared by every instance. The setter also passes it on to
      // ObsClockControl, so both controls read from the same folder.
      get { return m_resourcePath; }
      set {
        m_resourcePath = value;
        ObsClockControl.ResourcePath = value;
      }
    }

    /// <summary>
    /// The ", text" part that the last ISYBAU Char2 choice appended to the Char1 display text. It
    /// stays null until the first such choice and lets the next choice strip the old part before
    /// adding its own.
    /// </summary>
    private string m_c1Suffix;

    /// <summary>
    /// Private event field. It is read and written only through the ItemChanged property below and
    /// raised at the end of NotifyItemChanged.
    /// </summary>
    private event ObsEntryControl_ItemChanged m_itemChanged;

    /// <summary>
    /// Refers to the ItemChanged event.
    /// </summary>
    [Browsable(false)]
    public ObsEntryControl_ItemChanged ItemChanged {
      // Returns the current invocation list, or null when no handler is set.
      get { return m_itemChanged; }
      set { m_itemChanged = value; }
    }
    
    /// <summary>
    /// Raised at the end of CommandButton_Click for every command, including names that leave
    /// CommandState at Unknown.
    /// </summary>
    private event ObsEntryControl_ButtonClicked m_buttonClicked;

    /// <summary>
    /// Refers to the ButtonClicked event.
    /// </summary>
    [Browsable(false)]
    public ObsEntryControl_ButtonClicked ButtonClicked {
      get { return m_buttonClicked; }
      set { m_buttonClicked = value; }
    }

    /// <summary>
    /// The command state of the control (e.g. 'OK' or 'CANCEL')
    /// </summary>
    [ReadOnly(true),Browsable(false)]
    public ObsEntryCmd CommandState { 
      // Set only by CommandButton_Click; ButtonClicked handlers read it to learn which command was
      // chosen.
      get { return m_commandState; } 
    }
 
    /// <summary>
    /// Pointer to Memo control value.
    /// </summary>
    [Browsable(false),Bindable(false)]
    public ObsQuantValue Memo {
      // These accessors hand out the field objects themselves. A setter swaps the stored object
      // but does not change which object m_quantList holds.
      get { return m_memValue; }
      set { m_memValue = value; }
    }

    /// <summary>
    /// Pointer to Clock control value.
    /// </summary>
    [Browsable(false),Bindable(false)]
    public ObsQuantValue Clock {
      get { return m_clkValue; }
      set { m_clkValue = value; }
    }

    /// <summary>
    /// Pointer to AtJoint control value.
    /// </summary>
    [Browsable(false),Bindable(false)]
    public ObsQuantValue AtJoint {
      get { return m_ajValue; }
      set { m_ajValue = value; }
    }

    /// <summary>
    /// Pointer to ContinuousDefect (CD) control value.
    /// </summary>
    [Browsable(false),Bindable(false)]
    public ObsQuantValue ContinuousDefect {
      get { return m_cdValue; }
      set { m_cdValue = value; }
    }

    /// <summary>
    /// Pointer to Char1 control value.
    /// </summary>
    [Browsable(false),Bindable(false)]
    public ObsQuantValue Char1 {
      get { return m_c1Value; }
      set { m_c1Value = value; }
    }

    /// <summary>
    /// Pointer to Char2 control value.
    /// </summary>
    [Browsable(false),Bindable(false)]
    public ObsQuantValue Char2 {
      get { return m_c2Value; }
      set { m_c2Value = value; }
    }

    /// <summary>
    /// Pointer to Other1 control value.
    /// </summary>
    [Browsable(false),Bindable(false)]
    public ObsQuantValue Other1 {
      get { return m_o1Value; }
      set { m_o1Value = value; }
    }

    /// <summary>
    /// Pointer to Other2 control value.
    /// </summary>
    [Browsable(false),Bindable(false)]
    public ObsQuantValue Other2 {
      get { return m_o2Value; }
      set { m_o2Value = value; }
    }

    /// <summary>
    /// Pointer to Other3 control value.
    /// </summary>
    [Browsable(false),Bindable(false)]
    public ObsQuantValue Other3 {
      get { return m_o3Value; }
      set { m_o3Value = value; }
    }

    /// <summary>
    /// Pointer to Quantity1 control value.
    /// </summary>
    [Browsable(false),Bindable(false)]
    public ObsQuantValue Quant1 {
      get { return m_q1Value; }
      set { m_q1Value = value; }
    }

    /// <summary>
    /// Pointer to Quantity2 control value.
    /// </summary>
    [Browsable(false),Bindable(false)]
    public ObsQuantValue Quant2 {
      get { return m_q2Value; }
      set { m_q2Value = value; }
    }

    /// <summary>
    /// Pointer to Quantity3 control value.
    /// </summary>
    [Browsable(false),Bindable(false)]
    public ObsQuantValue Quant3 {
      get { return m_q3Value; }
      set { m_q3Value = value; }
    }

    /// <summary>
    /// Pointer to Unit1 control value.
    /// </summary>
    [Browsable(false),Bindable(false)]
    public ObsQuantValue Unit1 {
      get { return m_u1Value; }
      set { m_u1Value = value; }
    }

    /// <summary>
    /// Pointer to Unit2 control value.
    /// </summary>
    [Browsable(false),Bindable(false)]
    public ObsQuantValue Unit2 {
      get { return m_u2Value; }
      set { m_u2Value = value; }
    }

    /// <summary>
    /// Pointer to Unit3 control value.
    /// </summary>
    [Browsable(false),Bindable(false)]
    public ObsQuantValue Unit3 {
      get { return m_u3Value; }
      set { m_u3Value = value; }
    }

    /// <summary>
    /// Pointer to Remarks control value.
    /// </summary>
    [Browsable(false),Bindable(false)]
    public ObsQuantValue Remarks {
      get { return m_remValue; }
      set { m_remValue = value; }
    }

    /// <summary>
    /// Pointer to ObservationCode control value.
    /// </summary>
    [Browsable(false),Bindable(false)]
    public ObsQuantValue ObservationCode {
      get { return m_obsValue; }
      set { m_obsValue = value; }
    }

    /// <summary>
    /// Pointer to ObservationText control value.
    /// </summary>
    [Browsable(false),Bindable(false)]
    public ObsQuantValue ObservationText {
      get { return m_txtValue; }
      set { m_txtValue = value; }
    }

    /// <summary>
    /// Representation of the illustrated quants/units.
    /// </summary>
    [ReadOnly(true),Browsable(false),Bindable(false)]
    public List<ObsQuantValue> QuantList {
      // Read-only reference to the live list that SetButtonState checks and the text formatter
      // formats, so changes made through it affect both.
      get { return m_quantList; }
    }
    
    /// <summary>
    /// Extends the observation code for Isybau and Dandas.
    /// </summary>
    [Category("_ObsEntryControl"),Description("Extends the observation code for Isybau and DANDAS.")]
    public bool ExtendObsCode {
      // Used by the DANDAS, BW, ISYBAU and VB rules in NotifyItemChanged to append the selected
      // Char1, Quant1, Other1 or continuous defect value to the observation code.
      get { return m_extendObsCode; }
      set { m_extendObsCode = value; }
    }

    /// <summary>
    /// Show the follower code hints.
    /// </summary>
    [Category("_ObsEntryControl"),Description("Show the follower code hints.")]
    public bool ShowFollower {
      // Only stored here. The follower label in NotifyItemChanged depends on whether m_Follower
      // exists, not on this flag.
      get { return m_showFollower; }
      set { m_showFollower = value; }
    }

    /// <summary>
    /// Show the code lists including code.
    /// </summary>
    [Category("_ObsEntryControl"),Description("Show the code lists including code.")]
    public bool ShowCodeList {
      get { return m_showCodeList; }
      set { m_showCodeList = value; }
    }

    /// <summary>
    /// Defines the code/item list sort order.
    /// </summary>
    [Category("_ObsEntryControl"),Description("Defines the code/item list sort order.")]
    public CatalogSortOrder ItemSortOrder {
      get { return m_itemSortOrder; }
      set { m_itemSortOrder = value; }
    }

    /// <summary>
    /// Access to the illustrated values by using the column name
    /// </summary>
    public ObsQuantValue this[string columnID] {
      get { 
        try {
          return m_quantList.Find(delegate(ObsQuantValue t) { return t.ItemID == columnID; });
        }
        catch (CatalogError) {
          return null;
        }
      }
      set { 
        try {
          // The setter writes OriginalValue of the first value whose ItemID matches.
          m_quantList.Find(delegate(ObsQuantValue t) { return t.ItemID == columnID; }).OriginalValue = value;
        }
        catch (CatalogError e) {
          // A CatalogError raised while the value is assigned is reported through
          // CatalogError._throw at low error level and is not rethrown.
          CatalogError._throw(this,e,ErrorLevel.Low);
        }
      }
    }
    
    /// <summary>
    /// Specifies the splitter bar (label) color.
    /// </summary>
    [Category("_ObsEntryControl"),Description("Specifies the splitter bar (label) color.")]
    public Color SplitterColor {
      get { return m_splitterColor; }
      set { m_splitterColor = value; }
    }

    /// <summary>
    /// Specifies the (Class) button width.
    /// </summary>
    [Category("_ObsEntryControl"),Description("Specifies the (Class) button width.")]
    public int ButtonWidth {
      get { return m_buttonWidth; }
      set { m_buttonWidth = value; }
    }

    /// <summary>
    /// Specifies the (Class) button height.
    /// </summary>
    [Category("_ObsEntryControl"),Description("Specifies the (Class) button height.")]
    public int ButtonHeight {
      get { return m_buttonHeight; }
      set { m_buttonHeight = value; }
    }

    /// <summary>
    /// Specifies the button mask.
    /// </summary>
    [Category("_ObsEntryControl"),Description("Specifies the button mask.")]
    public long ButtonMask {
      get { return m_buttonMask; }
      set { m_buttonMask = value; }
    }
    
    /// <summary>
    /// Gets the runtime type of the instance.
    /// </summary>
    new public System.Type GetType() {
      return typeof(ObsEntryControl);
    }

    /// <summary>
    /// Runs after any part of the observation changes. Exactly one style branch runs, picked by the
    /// catalog Style flags in this order: EDS_MEM, DANDAS, BW, AU_VIA or AU_STV, AU_ATV without
    /// ISYBAU, ISYBAU, VB. The steps that follow run for every style. With item None, only
    /// SetButtonState runs.
    /// </summary>
    private void NotifyItemChanged(ObsEntryTypeFlag item, object value) {
      if (item != ObsEntryTypeFlag.None) {
        // For EDS_MEM, choosing a memo rebuilds the sub-parameter fields for the current layout
        // and takes a snapshot of the memo text in TempValue.
        if ((m_catalog.Style & (long)InterfaceFlag.EDS_MEM) != 0) {
          if (item == ObsEntryTypeFlag.Memo) {
            switch(m_currentLayout) {
              case ObsEntryLayout.Classic:
                ClassicSubparamLayout((ObsQuantValue)value);
                break;
              case ObsEntryLayout.Modern:
                ModernSubparamLayout((ObsQuantValue)value);
                break;
              case ObsEntryLayout.Compact:
                CompactSubparamLayout((ObsQuantValue)value);
                break;
              case ObsEntryLayout.Horizontal:
                HorizontalSubparamLayout((ObsQuantValue)value);
                break;
              case ObsEntryLayout.Vertical:
                VerticalSubparamLayout((ObsQuantValue)value);
                break;
              case ObsEntryLayout.Extender:
                ExtenderSubparamLayout((ObsQuantValue)value);
                break;
            }
            // Other1 changes below always format from this snapshot, so picking Other1 several
            // times rebuilds the memo text from the same base instead of adding to it.
            m_memValue.TempValue = m_memValue.TextValue;
          }
          if (item == ObsEntryTypeFlag.Other1) {
            // The memo text is built by m_memoFmt from Other1's first parameter, the Other1 text
            // and the snapshot taken when the memo was chosen.
            string s = m_memoFmt.FormatText((m_o1Value.Parameter1),((ObsQuantValue)value).TextValue,null,m_memValue.TempValue);
            m_memValue.TextValue = s;
          }
        }
        else if ((m_catalog.Style & (long)InterfaceFlag.DANDAS) != 0) {
          if (item == ObsEntryTypeFlag.Extension2) {
            CharExt c = (CharExt)value;
            // An extension flagged CLK puts the clock in use and starts it at point (0,0), with
            // matching text "0;0".
            if ((c.TypeFlags & (long)CharacteristicFlag.CLK) != 0) {
              m_clkValue.InUse = true;
              m_clkValue.OriginalValue = new Point(0,0);
              m_clkValue.TextValue = "0;0";
            }
          }
          else if (item == ObsEntryTypeFlag.Quant1) {
            // Only with an extended code list. The code shown is TempValue followed by what
            // Lib.Right returns for the quantity prefixed with "00", given the count 4 minus
            // TempValue's length; for a two-character TempValue that count is 2.
            if (m_extendObsCode && ((m_catalog.Style & (long)InterfaceFlag.EXT_OBS_LIST) != 0))
              m_obsValue.DisplayText = m_obsValue.TempValue + Lib.Right("00" + ((ObsQuantValue)value).OriginalValue,4-m_obsValue.TempValue.Length,"");
          }
          else if (item == ObsEntryTypeFlag.Char1) {
            // With an extended code list, Lib.Left gets TempValue padded with four spaces and a
            // count of 4, and the Char1 value is appended after its result.
            if (m_extendObsCode && ((m_catalog.Style & (long)InterfaceFlag.EXT_OBS_LIST) != 0))
              m_obsValue.DisplayText = Lib.Left(m_obsValue.TempValue + "    ",4,"") + ((ObsQuantValue)value).OriginalValue;
          }
          else if (item == ObsEntryTypeFlag.Other1) {
            // Only without the extended code list. The trailing space makes Substring(0,1) safe:
            // Other1 "A" gives "A", and an empty or null value gives a single space. The
            // continuous defect value follows it.
            if (m_extendObsCode && ((m_catalog.Style & (long)InterfaceFlag.EXT_OBS_LIST) == 0)) {
              string ds = ((ObsQuantValue)value).OriginalValue + " ";
              m_obsValue.DisplayText = m_obsValue.TempValue + ds.Substring(0,1) + m_cdValue.OriginalValue;
            }
          }
          else if (item == ObsEntryTypeFlag.ContinuousDefect) {
            ObsQuantValue cd = (ObsQuantValue)value;
            // The code is extended only when the continuous defect list has the SPC flag. The
            // first character of Other1, or a space, goes between TempValue and the defect value.
            if (m_extendObsCode && ((cd.ListTypeFlags & (long)ListTypeFlag.SPC) != 0)) {
              string ds = m_o1Value.OriginalValue + " ";
              // string.Concat on the object returns "" for null, so a null value and an empty
              // value both leave the defect part off.
              if (string.Concat(cd.OriginalValue) != "") m_obsValue.DisplayText = m_obsValue.TempValue + ds.Substring(0,1) + cd.OriginalValue.ToString();
              else m_obsValue.DisplayText = m_obsValue.TempValue + ds.Substring(0,1);
            }
          }
        }
        else if ((m_catalog.Style & (long)InterfaceFlag.BW) != 0) {
          // BW shares the DANDAS clock reset for CLK extensions.
          if (item == ObsEntryTypeFlag.Extension2) {
            CharExt c = (CharExt)value;
            if ((c.TypeFlags & (long)CharacteristicFlag.CLK) != 0) {
              m_clkValue.InUse = true;
              m_clkValue.OriginalValue = new Point(0,0);
              m_clkValue.TextValue = "0;0";
            }
          }
          else if (item != ObsEntryTypeFlag.Quant1 && item != ObsEntryTypeFlag.Char1 &&
                   item != ObsEntryTypeFlag.Other1) {
            if (item == ObsEntryTypeFlag.ContinuousDefect) {
              ObsQuantValue cd = (ObsQuantValue)value;
              if (m_extendObsCode && ((cd.ListTypeFlags & (long)ListTypeFlag.SPC) != 0)) {
                string ds = m_o1Value.OriginalValue + " ";
                if (string.Concat(cd.OriginalValue) != "") m_obsValue.DisplayText = m_obsValue.TempValue + ds.Substring(0,1) + cd.OriginalValue.ToString();
                else m_obsValue.DisplayText = m_obsValue.TempValue + ds.Substring(0,1);
              }
            }
          }
        }
        else if ((m_catalog.Style & (long)InterfaceFlag.AU_VIA) != 0 ||
                 (m_catalog.Style & (long)InterfaceFlag.AU_STV) != 0) {
        }
        else if ((m_catalog.Style & (long)InterfaceFlag.AU_ATV) != 0 &&
                 (m_catalog.Style & (long)InterfaceFlag.ISYBAU) == 0) {
          // AU_ATV catalogs without ISYBAU: a quantity whose list entry has an add-on shows the
          // add-on's text as the initial text of its unit and puts that unit in use.
          if (item == ObsEntryTypeFlag.Quant2) {
            if (((ObsQuantValue)value).ListAddOn != null) {
              m_u2Value.InitialText = ((ObsQuantValue)value).ListAddOn.Text;
              m_u2Value.InUse = true;
            }
          }
          else if (item == ObsEntryTypeFlag.Quant3) {
            if (((ObsQuantValue)value).ListAddOn != null) {
              m_u3Value.InitialText = ((ObsQuantValue)value).ListAddOn.Text;
              m_u3Value.InUse = true;
            }
          }
        }
        else if ((m_catalog.Style & (long)InterfaceFlag.ISYBAU) != 0) {
          // The Char1 value is appended to TempValue, both in the code text box and in the
          // observation value itself, not only in the displayed text.
          if (item == ObsEntryTypeFlag.Char1) { 
            if (m_extendObsCode) {
              m_obsCode.Text = m_obsValue.TempValue + ((ObsQuantValue)value).OriginalValue;
              m_obsValue.OriginalValue = m_obsValue.TempValue + ((ObsQuantValue)value).OriginalValue;
            }
            // A Char1 parameter flagged ToggleList gets the toggle-list fields for the current
            // layout. This happens even when the code is not extended.
            if ((((ObsQuantValue)value).Parameter1.TypeFlags & (long)ParameterFlag.ToggleList) != 0) {
              switch(m_currentLayout) {
                case ObsEntryLayout.Classic:
                  ClassicToggleListLayout((ObsQuantValue)value);
                  break;
                case ObsEntryLayout.Modern:
                  ModernToggleListLayout((ObsQuantValue)value);
                  break;
                case ObsEntryLayout.Compact:
                  CompactToggleListLayout((ObsQuantValue)value);
                  break;
                case ObsEntryLayout.Horizontal:
                  HorizontalToggleListLayout((ObsQuantValue)value);
                  break;
                case ObsEntryLayout.Vertical:
                  VerticalToggleListLayout((ObsQuantValue)value);
                  break;
                case ObsEntryLayout.Extender:
                  ExtenderToggleListLayout((ObsQuantValue)value);
                  break;
              }
            }
          }
          if (item == ObsEntryTypeFlag.Char2) {
            if (m_extendObsCode) {
              // The displayed code joins TempValue, the current Char1 value and the Char2 value.
              m_obsValue.DisplayText = m_obsValue.TempValue + m_c1Value.OriginalValue + ((ObsQuantValue)value).OriginalValue;
              // Appends to the existing Char1 text. A ", ..." part added by an earlier Char2 choice
              // is replaced.
              string c1 = string.Concat(m_c1Value.DisplayText);
              // For example, Char1 text "Crack" with Char2 "wide" gives "Crack, wide"; choosing
              // "narrow" next strips ", wide" and gives "Crack, narrow". If the text no longer
              // ends with the stored suffix, nothing is stripped.
              if (m_c1Suffix != null && c1.EndsWith(m_c1Suffix)) c1 = c1.Substring(0,c1.Length - m_c1Suffix.Length);
              m_c1Suffix = ", " + ((ObsQuantValue)value).DisplayText;
              m_c1Value.DisplayText = c1 + m_c1Suffix;
            }
          }
        }
        else if ((m_catalog.Style & (long)InterfaceFlag.VB) != 0) {
          // VB takes over the ISYBAU Char1 code building but not the toggle-list handling.
          if (item == ObsEntryTypeFlag.Char1) {
            if (m_extendObsCode) {
              m_obsCode.Text = m_obsValue.TempValue + ((ObsQuantValue)value).OriginalValue;
              m_obsValue.OriginalValue = m_obsValue.TempValue + ((ObsQuantValue)value).OriginalValue;
            }
          }
        }
        // A "#" in the continuous defect text stands for its number and is replaced only when the
        // text is not empty and the number is positive. For example, "every # m" with 5 becomes
        // "every 5 m"; with 0 the "#" stays.
        if (item == ObsEntryTypeFlag.ContinuousDefect) {
          ObsQuantValue cd = (ObsQuantValue)value;
          if (!string.IsNullOrEmpty(cd.TextValue) && cd.NumericValue > 0) cd.TextValue = cd.TextValue.Replace("#",cd.NumericValue.ToString());
        }
        // Choosing a code class hides the follower hint. Choosing a base code or an extension
        // shows "-->" plus its follower, or hides the hint when it has none.
        if (item == ObsEntryTypeFlag.CodeClass) {
          if (m_Follower != null) m_Follower.Visible = false;
        }
        else if (item == ObsEntryTypeFlag.BaseCode) {
          if (m_Follower != null) {
            BaseCode bc = (BaseCode)value;
            if (!string.IsNullOrEmpty(bc.Follower)) {m_Follower.Text = "-->" + bc.Follower; m_Follower.Visible = true;} else m_Follower.Visible = false;
          }
        }
        else if (item == ObsEntryTypeFlag.Extension1 || item == ObsEntryTypeFlag.Extension2) {
          if (m_Follower != null) {
            CharExt c = (CharExt)value;
            if (!string.IsNullOrEmpty(c.Follower)) {m_Follower.Text = "-->" + c.Follower; m_Follower.Visible = true;} else m_Follower.Visible = false;
          }
        }
        // AU_ATV copies the formatted observation text into the remarks. The remarks are blanked
        // and NotifyChanges is cleared first, and it is set again only after every remarks field
        // has been written at the end of this sequence.
        if ((m_catalog.Style & (long)InterfaceFlag.AU_ATV) != 0) {
          m_remValue.NotifyChanges = false;
          m_remValue.InitialText = "";
        }         
        if (item != ObsEntryTypeFlag.CodeClass) { 
          // The observation text is rebuilt from the whole quantity list after every change except
          // a code-class change.
          m_txtValue.DisplayText = m_textFmt.Format(m_quantList);
        }
        // Runs after the text rebuild, so the remarks get the current text and not the text from
        // before this change.
        if ((m_catalog.Style & (long)InterfaceFlag.AU_ATV) != 0) {
          string rt = m_txtValue.TextValue;
          m_remValue.TextValue = rt;
          m_obsRemarks.Text = rt;
          m_remValue.OriginalValue = m_remValue.InternalValue = rt;
          m_remValue.NotifyChanges = true;
        }
        // Exact type check. A value whose list item needs a comment marks the remarks label with
        // the mandatory color; any other ObsQuantValue resets it to the normal label color.
        if (value.GetType().Equals(typeof(ObsQuantValue))) {
          if (m_remLabel != null) {
            if (((ObsQuantValue)value).ListItemCmnt) m_remLabel.BackColor = ObsQuantValue.MANDATORY_COLOR;
            else m_remLabel.BackColor = ObsQuantValue.LABEL_COLOR;
          }
        }
        // Preset mode suppresses the event so loading an existing observation does not report
        // every field as a user change.
        if (!m_presetMode) if (m_itemChanged != null) m_itemChanged(this,item,value);
      }
      // Runs even for item None, so the OK button always reflects the latest value.
      SetButtonState(value);
    }
    
    private void ObsEntryControl_ClientSizeChanged(object sender, EventArgs e) {
      switch(m_currentLayout) {
        case ObsEntryLayout.Vertical:
          break;
      }
    }

    /// <summary>
    /// Applies the control's keyboard command handler to the parent's Form KeyDown event handler.
    /// </summary>
    /// <param name="frm">The parent Form.</param>
    /// <remarks>Call this method in the Form_Activated event, if the Form SHORTCUT_BUTTONs hould be supported.</remarks>
    public void KeyboardHandler(Form frm) {
      // Removing before adding keeps the handler from being attached twice when this is called on
      // every Activated event.
      frm.KeyDown -= new KeyEventHandler(this.ObsEntryControl_KeyDown);
      frm.KeyDown += new KeyEventHandler(this.ObsEntryControl_KeyDown);
      // KeyPreview lets the form see keys before the focused child control, so the shortcuts work
      // wherever the focus is.
      frm.KeyPreview = true;
    }
    
    private void ObsEntryControl_KeyDown(object sender, KeyEventArgs e) {
      // F1 to F10 select code-class strip items at even indices: F1 takes item 0 and F3 takes item
      // 4. Keys beyond the strip's item count are ignored, and the Modern and Compact layouts
      // ignore them entirely.
      if (e.KeyValue>=ObsQuantValue.SHORTCUT_F1 && e.KeyValue<=ObsQuantValue.SHORTCUT_F10) {
        int n = 2 * (e.KeyValue - ObsQuantValue.SHORTCUT_F1);
        switch(m_currentLayout) {
          case ObsEntryLayout.Classic:
            if (n < m_classStrip.Items.Count) ClassicCodeClassButton_Click(m_classStrip.Items[n],null);
            break;
          case ObsEntryLayout.Modern:
            break;
          case ObsEntryLayout.Compact:
            break;
          case ObsEntryLayout.Horizontal:
            if (n < m_classStrip.Items.Count) HorizontalCodeClassButton_Click(m_classStrip.Items[n],null);
            break;
          case ObsEntryLayout.Vertical:
            if (n < m_classStrip.Items.Count) VerticalCodeClassButton_Click(m_classStrip.Items[n],null);
            break;
        }
      }
      else if (e.Alt) {
        // With Alt, the layout-specific shortcuts focus the code lists, the tree or a tab page
        // (only if the control exists or the tab page is there). The shared field shortcuts after
        // this switch are then checked as well.
        switch(m_currentLayout) {
          case ObsEntryLayout.Classic:
            if (e.KeyValue == ObsQuantValue.SHORTCUT_BASECODE && m_baseCodeList != null) m_baseCodeList.Focus();
            else if (e.KeyValue == ObsQuantValue.SHORTCUT_EXTENSION1 && m_charExt1List != null) m_charExt1List.Focus();
            else if (e.KeyValue == ObsQuantValue.SHORTCUT_EXTENSION2 && m_charExt2List != null) m_charExt2List.Focus();
            break;
          case ObsEntryLayout.Modern:
            if (e.KeyValue == ObsQuantValue.SHORTCUT_TREE && m_codeView != null) m_codeView.Focus();
            break;
          case ObsEntryLayout.Compact:
            if (m_tabControl != null) {
              if (e.KeyValue == ObsQuantValue.SHORTCUT_CODECLASS && m_tabControl.TabPages.Count > 0) m_tabControl.SelectedIndex = 0;
              else if (e.KeyValue == ObsQuantValue.SHORTCUT_BASECODE && m_tabControl.TabPages.Count > 1) m_tabControl.SelectedIndex = 1;
              else if (e.KeyValue == ObsQuantValue.SHORTCUT_EXTENSION1 && m_tabControl.TabPages.Count > 2) m_tabControl.SelectedIndex = 2;
              else if (e.KeyValue == ObsQuantValue.SHORTCUT_EXTENSION2 && m_tabControl.TabPages.Count > 3) m_tabControl.SelectedIndex = 3;
            }
            break;
          case ObsEntryLayout.Horizontal:
            if (e.KeyValue == ObsQuantValue.SHORTCUT_BASECODE && m_baseCodeList != null) m_baseCodeList.Focus();
            else if (e.KeyValue == ObsQuantValue.SHORTCUT_EXTENSION1 && m_charExt1List != null) m_charExt1List.Focus();
            else if (e.KeyValue == ObsQuantValue.SHORTCUT_EXTENSION2 && m_charExt2List != null) m_charExt2List.Focus();
            break;
          case ObsEntryLayout.Vertical:
            if (e.KeyValue == ObsQuantValue.SHORTCUT_BASECODE && m_baseCodeList != null) m_baseCodeList.Focus();
            else if (e.KeyValue == ObsQuantValue.SHORTCUT_EXTENSION1 && m_charExt1List != null) m_charExt1List.Focus();
            else if (e.KeyValue == ObsQuantValue.SHORTCUT_EXTENSION2 && m_charExt2List != null) m_charExt2List.Focus();
            break;
        }
        if (e.KeyValue == ObsQuantValue.SHORTCUT_QUANT1) m_q1Value.Focus();
        else if (e.KeyValue == ObsQuantValue.SHORTCUT_QUANT2) m_q2Value.Focus();
        else if (e.KeyValue == ObsQuantValue.SHORTCUT_QUANT3) m_q3Value.Focus();
        else if (e.KeyValue == ObsQuantValue.SHORTCUT_AJ) m_ajValue.Focus();
        else if (e.KeyValue == ObsQuantValue.SHORTCUT_CD) m_cdValue.Focus();
        else if (e.KeyValue == ObsQuantValue.SHORTCUT_CHAR1) m_c1Value.Focus();
        else if (e.KeyValue == ObsQuantValue.SHORTCUT_CHAR2) m_c2Value.Focus();
        else if (e.KeyValue == ObsQuantValue.SHORTCUT_OTHER1) m_o1Value.Focus();
        else if (e.KeyValue == ObsQuantValue.SHORTCUT_OTHER2) m_o2Value.Focus();
        else if (e.KeyValue == ObsQuantValue.SHORTCUT_CLOCK) m_clkValue.Focus();
        else if (e.KeyValue == ObsQuantValue.SHORTCUT_MEMO) m_memValue.Focus();
        else if (e.KeyValue == ObsQuantValue.SHORTCUT_REMARKS) m_remValue.Focus();
      }
      else if (e.KeyValue == 13 || e.KeyValue == 27 || e.KeyValue == 46) {
        // Enter does nothing while OK is disabled, so the keyboard cannot confirm an observation
        // that SetButtonState rejected.
        if (e.KeyValue == 13 && m_buttonOK != null && !m_buttonOK.Enabled) return;
        // A throwaway Button carries only the command name, so CommandButton_Click takes its
        // Button branch. On that branch Delete sets the command state but does not call Reset and
        // ShowReset.
        Button c = new Button();
        switch(e.KeyValue) {
          case 13: c.Name = "BUTTONOK"; break;
          case 27: c.Name = "BUTTONCANCEL"; break;
          case 46: c.Name = "BUTTONDELETE"; break;
        }
        CommandButton_Click(c,null);
      }
    }

    private void Control_Enter(object sender, EventArgs e) {
      Control c = (Control)sender;
      // Focus highlighting: entering a control paints it with the selected color, and leaving
      // restores the deselected color.
      c.BackColor = ObsQuantValue.SELECTED_COLOR;
    }
    
    private void Control_Leave(object sender, EventArgs e) {
      Control c = (Control)sender;
      c.BackColor = ObsQuantValue.DESELECTED_COLOR;
    }

    /// <summary>
    /// OK is enabled only when the changed value passes its own CheckValue and no other value that
    /// is in use and mandatory is empty. Values that are not an ObsQuantValue, such as a CharExt or
    /// BaseCode, skip CheckValue.
    /// </summary>
    private void SetButtonState(object value) {
      if (m_buttonOK != null) {
        bool checkState = true;
        if (value.GetType().Equals(typeof(ObsQuantValue))) checkState = ((ObsQuantValue)value).CheckValue();
        if (checkState) {
          foreach (ObsQuantValue q in m_quantList) {
            // The cast to object makes this a reference comparison, so the changed value, already
            // checked above, is skipped. string.Concat counts a null OriginalValue as empty.
            if (q.InUse && q.Mandatory && (object)q != value && string.Concat(q.OriginalValue) == "") {
              checkState = false;
              break;
            }
          }
        }
        m_buttonOK.Enabled = checkState;
      }
    }

    /// <summary>
    /// Resets CommandState to Unknown, then maps the sender's name, upper-cased, to a command.
    /// Names not listed, and BUTTONRATE, which only calls Rate, leave it at Unknown.
    /// </summary>
    private void CommandButton_Click(object sender, EventArgs e) {
      m_commandState = ObsEntryCmd.Unknown;
      m_remValue.Focus();
      string cmd = null;
      // Exact type checks: a subclass of either button type matches neither branch and leaves the
      // state Unknown.
      if (sender.GetType().Equals(typeof(ToolStripButton))) {
        cmd = ((ToolStripButton)sender).Name;
        switch(cmd.ToUpper()) {
          case "BUTTONCANCEL":
            m_commandState = ObsEntryCmd.Cancel;
            break;  // Cancel 
          // Only the tool strip branch accepts the M_BUTTONOK name.
          case "M_BUTTONOK":
          case "BUTTONOK":
            m_commandState = ObsEntryCmd.OK;
            break;  // OK
          case "BUTTONINFO":
            m_commandState = ObsEntryCmd.Info;
            break;  // Info
          case "BUTTONCOPY":
            m_commandState = ObsEntryCmd.Copy;
            break;  // Copy
          case "BUTTONDELETE":
            m_commandState = ObsEntryCmd.Delete;
            // Delete from the tool strip clears the entry and shows the reset state before the
            // host is told.
            Reset(); // delete
            ShowReset();
            break;  // Delete
          case "BUTTONRESET":
            m_commandState = ObsEntryCmd.Reset;
            break;  // Reset
          case "BUTTONRATE":
            Rate();
            break;
        }
      }
      else if (sender.GetType().Equals(typeof(Button))) {
        cmd = ((Button)sender).Name;
        switch(cmd.ToUpper()) {
          case "BUTTONCANCEL":
            m_commandState = ObsEntryCmd.Cancel;
            break;  // Cancel 
          case "BUTTONOK":
            m_commandState = ObsEntryCmd.OK;
            break;  // OK
          case "BUTTONINFO":
            m_commandState = ObsEntryCmd.Info;
            break;  // Info
          case "BUTTONCOPY":
            m_commandState = ObsEntryCmd.Copy;
            break;  // Copy
          case "BUTTONDELETE":
            m_commandState = ObsEntryCmd.Delete;
            break;  // Delete
          case "BUTTONRESET":
            m_commandState = ObsEntryCmd.Reset;
            break;  // Reset
          case "BUTTONRATE":
            Rate();
            break;
        }
      }
      // Raised after CommandState is set, so handlers can read it. The keyboard path passes null
      // event args.
      if (m_buttonClicked != null) m_buttonClicked(this,e);
    }
  }
}
