/*
 * Represents one observation entry field. It holds one or two Param definitions, builds the
 * WinForms input that suits the entry type, and keeps three views of the current value in step
 * with that input: the original value, the display text and the internal value. Create builds
 * controls from Parameter1/Parameter2 and the list classes of a CatalogProfile, while Bind takes
 * over controls made elsewhere. User edits flow through the control events into
 * Control_ItemChanged, which refreshes the value fields and raises the ItemChanged callback;
 * Preset and SetValue push values the other way. Parameter1 is assigned before CreateLabel or
 * Create, which read it directly; Reset and Clear empty the instance so it can be reused.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;

namespace TORLATIX.Data.Standards.UI
{
	[DefaultProperty("ToString")]
	public class ObsQuantValue
	{
		/// <summary>
		/// Assigned only by Bind when a handler is passed; once set, every handled change is sent
		/// to it through Update and the control text is rewritten to the display text.
		/// </summary>
		private MemoHandler m_memoHandler =	null;
		/// <summary>
		/// Range enforced by CheckValue; when the two bounds are equal, including the 0/0 default,
		/// no range check is made.
		/// </summary>
		private double		m_minValue =	0;
		private double		m_maxValue =	0;

		/// <summary>
		/// Selects which control Create builds and which mnemonic letter the caption gets, and is
		/// passed to the ItemChanged callback on committed changes.
		/// </summary>
		private ObsEntryTypeFlag m_quantType =	ObsEntryTypeFlag.None;
		/// <summary>
		/// Combined as flags for list combos (Translated, Unlimited, CntrAddOn, ListAddOn), so
		/// those bits are tested with a bitwise AND, while CheckBox and the clock kinds are
		/// compared with ==.
		/// </summary>
		private ObsControlType	m_ctrlType =	ObsControlType.Undefined;
		/// <summary>
		/// Default means "take Param1.ClockType on the next Create"; once resolved, later Create
		/// calls keep the resolved value.
		/// </summary>
		private ObsClockType	m_clockType =	ObsClockType.Default;
		
		/// <summary>
		/// Raw value: a list item's ItemEx, trimmed text, a bool for check boxes or a Point for
		/// clocks.
		/// </summary>
		private object		m_originalValue =	null;
		private string		m_textValue =		"";
		/// <summary>
		/// A list item's Internal value; for the other kinds it equals the original value.
		/// </summary>
		private object		m_internalValue =	null;
		/// <summary>
		/// Last value read from the counter add-on.
		/// </summary>
		private decimal		m_numericValue =	0;
		private string		m_tempValue =		"";
		/// <summary>
		/// Fallback value used by Preset when it is called with null.
		/// </summary>
		private object		m_presetValue =		null;
		
		/// <summary>
		/// Gates the Visible setter; the InUse setter also enables or disables the control.
		/// </summary>
		private bool		m_inUse =		false;
		
		/// <summary>
		/// Primary definition; the optional second one drives the "to" box of a text clock or the
		/// linked list add-on.
		/// </summary>
		private Param		m_param1 =		null;
		private Param		m_param2 =		null;
		/// <summary>
		/// Composed by the Parameter1 and Parameter2 setters as "col1;col2".
		/// </summary>
		private string		m_columnID =	"";

		private Control			m_control =		null;
		private Label			m_label =		null;
		/// <summary>
		/// Counter shown to the right of a list combo; a second list combo for the linked
		/// parameter.
		/// </summary>
		private NumericUpDown	m_cntrAddOn =	null;
		private ComboBox		m_listAddOn =	null;

		/// <summary>
		/// TypeFlags of the list class found by the last Create; reset to 0 at every Create.
		/// </summary>
		private long m_listTypeFlags = 0;

		/// <summary>
		/// Comment flag of the last selected list item; cleared at the start of every handled
		/// change.
		/// </summary>
		private bool m_listItemCmnt = false;
		/// <summary>
		/// While false, Control_ItemChanged ignores events; Reset and Clear set it back to true at
		/// their end, so suppression covers only the programmatic clearing.
		/// </summary>
		private bool m_notifyChanges = true;

		public static Color		SELECTED_COLOR =	Color.White;
		public static Color		DESELECTED_COLOR =	Color.LightGray;
		/// <summary>
		/// CreateLabel colours the label MANDATORY_COLOR for mandatory parameters and LABEL_COLOR
		/// otherwise.
		/// </summary>
		public static Color		LABEL_COLOR =		Color.LightBlue;
		public static Color		MANDATORY_COLOR =	Color.PaleGoldenrod;

		/// <summary>
		/// Placed after the mnemonic in captions, e.g. "&amp;Q] Depth:".
		/// </summary>
		public static string	SHORTCUT_DELIM =	"]";
		public static int		SHORTCUT_F1 =		112;
		public static int		SHORTCUT_F9 =		120;
		public static int		SHORTCUT_F10 =		120;
		public static int		SHORTCUT_F11 =		121;
		public static int		SHORTCUT_F12 =		122;
		public static char		SHORTCUT_NUM0 =		'0';
		public static char		SHORTCUT_NUM1 =		'1';
		public static char		SHORTCUT_NUM9 =		'9';

		public static char		SHORTCUT_CODECLASS =	'L';
		public static char		SHORTCUT_BASECODE =		'B';
		public static char		SHORTCUT_EXTENSION1 =	'E';
		public static char		SHORTCUT_EXTENSION2 =	'X';

		/// <summary>
		/// Letters returned by Mnemonic; prefixed with '&amp;' so the caption underlines the letter
		/// and Alt plus that letter moves focus.
		/// </summary>
		public static char		SHORTCUT_QUANT1 =	'Q';
		public static char		SHORTCUT_QUANT2 =	'U';
		public static char		SHORTCUT_QUANT3 =	'A';
		public static char		SHORTCUT_CD =		'D';
		public static char		SHORTCUT_AJ =		'J';
		public static char		SHORTCUT_CHAR1 =	'H';
		public static char		SHORTCUT_CHAR2 =	'F';
		public static char		SHORTCUT_OTHER1 =	'O';
		public static char		SHORTCUT_OTHER2 =	'G';
		public static char		SHORTCUT_OTHER3 =	'H';
		public static char		SHORTCUT_CLOCK =	'C';
		public static char		SHORTCUT_MEMO =		'M';
		public static char		SHORTCUT_TREE =		'T';
		public static char		SHORTCUT_REMARKS =	'R';

		/// <summary>
		/// Creates an empty entry; values stay empty until set or changed through a control.
		/// </summary>
		public ObsQuantValue(ObsEntryTypeFlag quantType)
		{
			m_quantType = quantType;
		}
 
		/// <summary>
		/// Seeds the original and display values; "" + value turns null into an empty display text.
		/// A later Parameter1 assignment replaces the column ID given here.
		/// </summary>
		public ObsQuantValue(ObsEntryTypeFlag quantType, object value, string columnID)
		{
			m_quantType = quantType;
			
			m_originalValue = value;
			m_textValue = "" + value;
			
			m_columnID = columnID;
		}

		/// <summary>
		/// The label is created once and reused, but its text and colour are recomputed on every
		/// call.
		/// </summary>
		internal Label CreateLabel()
		{
			if (m_label == null)
			{
				
				m_label = new Label();
				m_label.Visible = false;
				m_label.Name = "label" + m_param1.Column_ID;
				m_label.AutoSize = false;
			}

			string unit = "";
			string range = "";
			string desc = "";

			string precision = "";

			// Builds the decimal part shown in the range, e.g. Precision 2 gives ".00"; the
			// template has eleven characters, so Precision must stay at or below 10.
			if (m_param1.Precision > 0) precision = ".0000000000".Substring(0, m_param1.Precision + 1);

			// Example: RangeForm 0, RangeTo 100, Precision 2 give "0.00..100.00"; with equal
			// bounds the maximum length is shown instead, e.g. "20".
			if (m_param1.RangeForm != m_param1.RangeTo) range = m_param1.RangeForm + precision + ".." + m_param1.RangeTo + precision;
			else if (m_param1.Length != 0) range = "" + m_param1.Length;

			if (m_param1.Unit != null && m_param1.Unit .Length >0 ) unit = m_param1.Unit;

			// The trimmed unit follows the range directly, e.g. range "0..10" and unit "mm" give "
			// [0..10mm]", and a unit alone gives " [mm]".
			if (range != "" || unit != "") desc = " [" + range + (" " + unit).Trim() + "]";
			
			// Example result: "&Q] Depth [0..10mm]:", where the "&" marks the mnemonic letter.
			m_label.Text = Mnemonic() + SHORTCUT_DELIM + " " + m_param1.Caption + desc + ":";

			m_label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			if (m_param1.Mandatory) m_label.BackColor = MANDATORY_COLOR;
			else m_label.BackColor = LABEL_COLOR;

			m_label.UseMnemonic = true;

			return m_label;
		}

		/// <summary>
		/// Entry types that are not listed get "", so their caption begins with the delimiter
		/// alone.
		/// </summary>
		private string Mnemonic()
		{
			switch (m_quantType)
			{
				case ObsEntryTypeFlag.Quant1:
					return "&" + SHORTCUT_QUANT1;
				case ObsEntryTypeFlag.Quant2:
					return "&" + SHORTCUT_QUANT2;
				case ObsEntryTypeFlag.Quant3:
					return "&" + SHORTCUT_QUANT3;
				case ObsEntryTypeFlag.ContinuousDefect:
					return "&" + SHORTCUT_CD;
				case ObsEntryTypeFlag.Char1:
					return "&" + SHORTCUT_CHAR1;
				case ObsEntryTypeFlag.Char2:
					return "&" + SHORTCUT_CHAR2;
				case ObsEntryTypeFlag.Other1:
					return "&" + SHORTCUT_OTHER1;
				case ObsEntryTypeFlag.Other2:
					return "&" + SHORTCUT_OTHER2;
				case ObsEntryTypeFlag.Other3:
					return "&" + SHORTCUT_OTHER2;
				case ObsEntryTypeFlag.AtJoint:
					return "&" + SHORTCUT_AJ;
				case ObsEntryTypeFlag.Clock:
				case ObsEntryTypeFlag.Clock1:
				case ObsEntryTypeFlag.Clock2:
					return "&" + SHORTCUT_CLOCK;
				case ObsEntryTypeFlag.Memo:
					return "&" + SHORTCUT_MEMO;
				case ObsEntryTypeFlag.Remarks:
					return "&" + SHORTCUT_REMARKS;
			}
			return "";
		}

		/// <summary>
		/// Builds the input for the current entry type and returns it. With no Parameter1, nothing
		/// is built and the existing control is returned unchanged. The add-ons are cleared first,
		/// so callers read CntrAddOn and ListAddOn after this call.
		/// </summary>
		internal Control Create(CatalogProfile profile)
		{
			m_listTypeFlags = 0;

			if (m_param1 != null)
			{
				m_cntrAddOn = null;
				m_listAddOn = null;

				switch (m_quantType)
				{
					case ObsEntryTypeFlag.Clock:
					case ObsEntryTypeFlag.Clock1:
					case ObsEntryTypeFlag.Clock2:
						#region Clock

						m_control = null;
						// The clock type comes from the parameter only while it is still Default.
						if (m_clockType == ObsClockType.Default) 
							m_clockType = (ObsClockType)m_param1.ClockType;

						// A text clock is a Panel whose children must keep the order label, "from"
						// box, "to" box, because Reset, Control_ItemChanged and SetValue address
						// them by index 0, 1 and 2.
						if (m_clockType == ObsClockType.Text)
						{
							CreateLabel();

							Panel clock = new Panel();

							clock.Visible = false;
							clock.Name = m_param1.Column_ID;
							clock.AutoSize = false;
							clock.BorderStyle = BorderStyle.None;
							
							ComboBox from = new ComboBox();
							from.Name = "from" + m_param1.Column_ID;
							from.DropDownStyle = ComboBoxStyle.DropDownList;
                            // Lays out the label across the top half and the boxes side by side in
                            // the bottom half, e.g. a 200x40 panel gives a 200x20 label at (0,0),
                            // "from" 100x20 at (0,22) and "to" at (100,22).
                            clock.Resize += delegate(object sender, EventArgs e)
							{
								int height = clock.Height / 2;

								if (clock.Controls.Count > 1)
								{
									clock.Controls[0].Location = new Point(0, 0);
									clock.Controls[0].Size = new Size(clock.Width, height);
								
									clock.Controls[1].Location = new Point(0, height + 2);
									clock.Controls[1].Size = new Size(clock.Width / 2, height);

									if (clock.Controls.Count > 2)
									{
										clock.Controls[2].Location = new Point(clock.Width / 2 , height + 2);
										clock.Controls[2].Size = new Size(clock.Width / 2, height);
									}
								}
							};

							ListClass lc = profile.ListClassByClassID(m_param1.ListClass_ID);
							if (lc != null)
							{
								m_listTypeFlags = lc.TypeFlags;
								from.DataSource = lc.ListItems(CatalogSortOrder.Default);
								
								from.DisplayMember = ListItem.CAPTION_PROPERTY;

								// With ShowItemEx the selected value is the caption; otherwise it
								// is the item property.
								if ((lc.TypeFlags & (long)ListClassTypeFlag.ShowItemEx) > 0) 
									from.ValueMember = ListItem.CAPTION_PROPERTY; 
								else from.ValueMember = CatalogRow.ITEM_PROPERTY;

								// Unlimited lists also commit on Validated, on top of
								// SelectedIndexChanged; without a list class, Validated is the
								// only commit event.
								if ((lc.TypeFlags & (long)ListClassTypeFlag.Unlimited) == 0) 
									from.DropDownStyle = ComboBoxStyle.DropDownList;
								else from.Validated += new EventHandler(Control_ItemChanged);
								
								from.SelectedIndexChanged += new EventHandler(Control_ItemChanged);
							}
							else from.Validated += new EventHandler(Control_ItemChanged);

							// Adding order fixes the child indexes that the rest of the class
							// relies on.
							clock.Controls.Add(m_label);
							clock.Controls.Add(from);
							
							// The "to" box exists only when a second parameter is present.
							if (m_param2 != null)
							{
								ComboBox to = new ComboBox();
								to.Name = "to" + m_param2.Column_ID;
								to.DropDownStyle = ComboBoxStyle.DropDownList;

								lc = profile.ListClassByClassID(m_param1.ListClass_ID);
								if (lc != null)
								{
									to.DataSource = lc.ListItems(CatalogSortOrder.Default);

									to.DisplayMember = ListItem.CAPTION_PROPERTY;

									if ((lc.TypeFlags & (long)ListClassTypeFlag.ShowItemEx) > 0) 
										to.ValueMember = ListItem.CAPTION_PROPERTY; 
									else to.ValueMember = CatalogRow.ITEM_PROPERTY;

									if ((lc.TypeFlags & (long)ListClassTypeFlag.Unlimited) == 0)
										to.DropDownStyle = ComboBoxStyle.DropDownList;
									else to.Validated += new EventHandler(Control_ItemChanged);

									to.SelectedIndexChanged += new EventHandler(Control_ItemChanged);
								}
								else to.Validated += new EventHandler(Control_ItemChanged);

								clock.Controls.Add(to);
							}

							m_ctrlType = ObsControlType.TextClock;
							m_control = clock;
						}
						else
						{
							// The graphical clock reports changes through TimeChanged; Enter and
							// Leave only redraw its border.
							ObsClockControl clock = new ObsClockControl();

							clock.FullClock = 12;

							clock.Visible = false;
							clock.Name = m_param1.Column_ID;
							clock.AutoSize = false;
							clock.BorderStyle = BorderStyle.None;
							clock.Dock = DockStyle.None;
							clock.Enter += new EventHandler(Clock_Enter);
							clock.Leave += new EventHandler(Clock_Leave);
							clock.TimeChanged += new ObsClockControl_TimeChanged(Control_ItemChanged);

							m_ctrlType = ObsControlType.UserClock;
							m_control = clock;
						}

						#endregion
						break;
					// A check box has no separate label, so its own text carries the mnemonic and
					// caption; the value starts as false.
					case ObsEntryTypeFlag.AtJoint:
						#region CheckBox

						m_control = null;
						CheckBox checkbox = new CheckBox();
						checkbox.Visible = false;
						checkbox.Name = m_param1.Column_ID;
						checkbox.Checked = false;
						checkbox.AutoSize = false;
						checkbox.Text = Mnemonic() + SHORTCUT_DELIM + " " + m_param1.Caption;
						checkbox.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
						checkbox.UseMnemonic = true;

						checkbox.CheckedChanged += new EventHandler(Control_ItemChanged);
						
						m_originalValue = m_internalValue = false;
						m_ctrlType = ObsControlType.CheckBox;
						m_control = checkbox;
						
						#endregion
						break;
					case ObsEntryTypeFlag.Quant1:
					case ObsEntryTypeFlag.Quant2:
					case ObsEntryTypeFlag.Quant3:
					case ObsEntryTypeFlag.ContinuousDefect:
					case ObsEntryTypeFlag.Char1:
					case ObsEntryTypeFlag.Char2:
					case ObsEntryTypeFlag.Other1:
					case ObsEntryTypeFlag.Other2:
					case ObsEntryTypeFlag.Other3:
					case ObsEntryTypeFlag.Memo:
						#region Memo

						m_control = null;

						if (string.IsNullOrEmpty(m_param1.ListClass_ID))
						{
							// Keine CodeList angegeben, also TextBox oder MaskedTextBox anlegen

							double range = 0;

							// INTEGER and _DECIMAL parameters get a masked box; all other data
							// types get a plain TextBox.
							if (m_param1.DataType == CatalogTypes.DataTypes.INTEGER || 
								m_param1.DataType == CatalogTypes.DataTypes._DECIMAL)
							{
								#region MaskedTextBox

								#region Masken

								string precisionMask = "", mask = m_param1.DisplayFmt == null ? "" : m_param1.DisplayFmt;

								if (mask == "")
								{

									if (m_param1.Precision > 0) precisionMask += ".0000000000".Substring(0, m_param1.Precision + 1);
									else if (m_param1.DataType == CatalogTypes.DataTypes._DECIMAL) precisionMask += ".000";
									

									if (m_param1.RangeTo> 0)
									{
										range = m_param1.RangeTo;
										mask = "0000000000".Substring(0, range.ToString().Length) + precisionMask;
									}
									else mask = "000000" + precisionMask;
								}

                                #endregion

                                MaskedTextBox masked = new MaskedTextBox();
								masked.Visible = false;
								masked.Name = m_param1.Column_ID;
								masked.PromptChar = '_';
								masked.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
								masked.HidePromptOnLeave = true;
								// Text read from the box leaves out prompt characters and
								// literals.
								masked.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals;
								
								// A fixed length limits input and turns off the range check by
								// zeroing both bounds; otherwise the bounds come from
								// RangeForm/RangeTo and are enforced by CheckValue when they
								// differ.
								if (m_param1.Length > 0) 
								{
									masked.MaxLength = m_param1.Length;
									m_minValue = m_maxValue = range = 0;
								}
								else 
								{
									m_minValue = Lib.ToDouble(m_param1.RangeForm);
									m_maxValue = Lib.ToDouble(m_param1.RangeTo);
								}

								// Enter restores the normal background after a failed check,
								// TextChanged sends a live notification, and Validated commits the
								// value.
								masked.Enter += new EventHandler(Control_Enter);
								masked.TextChanged += new EventHandler(Control_TextChanged);
								masked.Validated += new EventHandler(Control_ItemChanged);

								m_ctrlType = ObsControlType.TextBox;
								m_control = masked;

								#endregion
							}
							else
							{
								#region TextBox

								// The plain text box starts with the parameter's default text.
								TextBox text = new TextBox();
								text.Visible = false;
								text.Name = m_param1.Column_ID;
								text.Text = m_param1.Default;
								text.TextAlign = System.Windows.Forms.HorizontalAlignment.Left;

								if (m_param1.Length > 0) 
								{
									text.MaxLength = m_param1.Length;
									m_minValue = m_maxValue = range = 0;
								}
								else 
								{
									m_minValue = Lib.ToDouble(m_param1.RangeForm);
									m_maxValue = Lib.ToDouble(m_param1.RangeTo);
								}

								text.Enter += new EventHandler(Control_Enter);
								text.TextChanged += new EventHandler(Control_TextChanged);
								text.Validated += new EventHandler(Control_ItemChanged);

								m_ctrlType = ObsControlType.TextBox;
								m_control = text;

								#endregion 
							}
						}
						else
						{
							ComboBox combo = new ComboBox();
							combo.Visible = false;
							combo.Name = m_param1.Column_ID;

							combo.DropDownStyle = ComboBoxStyle.DropDown;
							// Starts at Undefined and collects flag bits below depending on the
							// list class.
							m_ctrlType = ObsControlType.Undefined;

							ListClass lc = profile.ListClassByClassID(m_param1.ListClass_ID);
							if (lc != null)
							{
								m_listTypeFlags = lc.TypeFlags;

								combo.DataSource = lc.ListItems();
								
								combo.DisplayMember = ListItem.CAPTION_PROPERTY;
                                
                                // Selecting by the item property marks the control as Translated,
                                // meaning the stored value differs from the caption shown.
                                if ((lc.TypeFlags & (long)ListClassTypeFlag.ShowItemEx) > 0) 
									combo.ValueMember = ListItem.CAPTION_PROPERTY; 
								else 
								{
									combo.ValueMember = CatalogRow.ITEM_PROPERTY;
									m_ctrlType |= ObsControlType.Translated;
								}
								
								if ((lc.TypeFlags & (long)ListClassTypeFlag.Unlimited) == 0)
									combo.DropDownStyle = ComboBoxStyle.DropDownList;
								else
								{
									combo.Validated += new EventHandler(Control_ItemChanged);
									m_ctrlType |= ObsControlType.Unlimited;
								}

								long counterType = 0;
								// counterType keeps only the counter bits; the switch matches one
								// exact bit, so Counter100 gives 1..99, and any other combination
								// falls to 999999.
								if ((counterType = lc.TypeFlags & (long)ListClassTypeFlag.CounterAll) > 0)
								{
									NumericUpDown num = new NumericUpDown();
									num.Visible = false;
									num.Name = "numeric" + m_param1.Column_ID;
									num.Minimum = 1;
									switch ((ListClassTypeFlag)counterType)
									{
										case ListClassTypeFlag.Counter10: num.Maximum = 9; break;
										case ListClassTypeFlag.Counter100: num.Maximum = 99; break;
										case ListClassTypeFlag.Counter1000: num.Maximum = 999; break;
										default: num.Maximum = 999999; break;
									}
									num.ValueChanged += new EventHandler(Control_ItemChanged);
									num.Enabled = true;

									// Keeps the counter a quarter of the combo's width and
									// directly to its right whenever the combo is resized.
									combo.Resize += new EventHandler(delegate(object sender, EventArgs e)
									{
										num.Size = new System.Drawing.Size(combo.Width / 4 , combo.Height);
										num.Location = new System.Drawing.Point(combo.Right, combo.Top); 
									});

									m_cntrAddOn = num;

									m_ctrlType |= ObsControlType.CntrAddOn;
								}

								combo.SelectedIndexChanged += new EventHandler(Control_ItemChanged);
							}
							else combo.Validated += new EventHandler(Control_ItemChanged);

							m_control = combo;
						}

						// A linked second parameter adds a combo of the same size to the right of
						// the main control; it does not change m_listTypeFlags.
						if (m_param1.LinkedTo_REF != System.Guid.Empty && m_param2 != null)
						{
							ComboBox combo = new ComboBox();
							combo.Visible = false;
							combo.Name = m_param2.Column_ID;
							combo.DropDownStyle = ComboBoxStyle.DropDown;
							
							ListClass lc = profile.ListClassByClassID(m_param2.ListClass_ID);
							if (lc != null)
							{
								combo.DataSource = lc.ListItems();
								combo.DisplayMember = ListItem.CAPTION_PROPERTY;

								if ((lc.TypeFlags & (long)ListClassTypeFlag.ShowItemEx) > 0) 
									combo.ValueMember = ListItem.CAPTION_PROPERTY; 
								else
								{
									combo.ValueMember = CatalogRow.ITEM_PROPERTY;
								}

								if ((lc.TypeFlags & (long)ListClassTypeFlag.Unlimited) == 0)
									combo.DropDownStyle = ComboBoxStyle.DropDownList;
								else
								{
									combo.Validated += new EventHandler(Control_ItemChanged);
								}
							}
							m_control.Resize += new EventHandler(delegate(object sender, EventArgs e)
							{
								combo.Size = new System.Drawing.Size(m_control.Width, m_control.Height); 
								combo.Location = new System.Drawing.Point(m_control.Right, m_control.Top); 
							});

							combo.SelectedIndexChanged += new EventHandler(Control_ItemChanged);
							m_ctrlType |= ObsControlType.ListAddOn;
							m_listAddOn = combo;
						}
						#endregion
						break;
					case ObsEntryTypeFlag.Remarks:
						m_ctrlType = ObsControlType.Unlimited;
						break;

				}
			}
			return m_control;
		}

		/// <summary>
		/// Attaches a label and control made elsewhere, with the control type chosen by the caller.
		/// Validated always commits. The type checks match the exact ListBox or ComboBox type, not
		/// subclasses. With a memo handler, the list is bound to its data source. Without one, any
		/// handler kept from an earlier Bind stays in place.
		/// </summary>
		internal void Bind(ObsControlType ctrlType, Label label, Control control, MemoHandler memo)
		{
			m_ctrlType = ctrlType;
			m_label = label;
			m_control = control;

			m_control.Validated += new EventHandler(Control_ItemChanged);

			if (control.GetType().Equals(typeof(ListBox)))
			{
				if (memo != null)
				{
					m_memoHandler = memo;
					((ListBox)control).DataSource = memo.DataSource;
					((ListBox)control).DisplayMember = MemoHandler.ITEM_PROPERTY;
					((ListBox)control).ValueMember = MemoHandler.KEY_PROPERTY;
				}
				((ListBox)control).SelectedIndexChanged += new EventHandler(Control_ItemChanged);
			}
			else if (control.GetType().Equals(typeof(ComboBox)))
			{
				if (memo != null)
				{
					m_memoHandler = memo;
					((ComboBox)control).DataSource = memo.DataSource;
					((ComboBox)control).DisplayMember = MemoHandler.ITEM_PROPERTY;
					((ComboBox)control).ValueMember = MemoHandler.KEY_PROPERTY;
				}
				((ComboBox)control).SelectedIndexChanged += new EventHandler(Control_ItemChanged);
			}
		}

		/// <summary>
		/// Resets the entry, then drops the parameters, label and add-ons; the main control
		/// reference is kept.
		/// </summary>
		internal void Clear(bool notifyChanges, bool disable)
		{
			Reset(notifyChanges, disable);

			m_notifyChanges = notifyChanges;
			m_label = null;
			m_cntrAddOn = null;
			m_listAddOn = null;
			m_param1 = null;
			m_param2 = null;
			m_notifyChanges = true;
		}

		/// <summary>
		/// Clears the control and all value fields, and enables or disables the control. Only
		/// CatalogError is caught and passed to CatalogError._throw. Notifications follow
		/// notifyChanges during the clearing and are switched back on at the end.
		/// </summary>
		internal void Reset(bool notifyChanges, bool disable)
		{
			m_notifyChanges = notifyChanges;
			m_inUse = false;

			object internalNull = null;

			if (m_control != null && m_ctrlType != ObsControlType.Undefined) 
			{
				try
				{
					if (m_ctrlType == ObsControlType.CheckBox)
					{
						// The assignment yields false, so after resetting a check box the original
						// and internal values become false rather than null.
						internalNull = ((CheckBox)m_control).Checked = false;
					}
					else if (m_ctrlType == ObsControlType.TextClock)
					{
						if (m_control.Controls.Count > 1)
						{
							// Only the boxes at index 1 and 2 are cleared; the label at index 0
							// keeps its text.
							m_control.Controls[1].Text = "";
							if (m_control.Controls.Count > 2) m_control.Controls[2].Text = "";
						}
					}
					else if (m_ctrlType == ObsControlType.UserClock)
					{
						((ObsClockControl)m_control).ClockSet = new Point(-1, -1);
					}
					else m_control.Text = "";

					// The counter returns to its minimum, 1 for counters built by Create.
					if ((m_ctrlType & ObsControlType.CntrAddOn) > 0)
					{
						if (m_cntrAddOn != null) m_cntrAddOn.Value = m_cntrAddOn.Minimum;
					}



					m_control.Enabled = !disable;
				}
				catch(CatalogError ex)
				{
					CatalogError._throw(this, ex, ErrorLevel.Undefined);
				}

			}

			m_originalValue = internalNull;
			m_textValue = "";
			m_numericValue = 0;
			m_internalValue = internalNull;
			m_tempValue = "";

			// The column ID is emptied although the parameters stay; ItemID still answers from
			// Parameter1 when it is set.
			m_columnID = "";

			m_notifyChanges = true;
		}

		/// <summary>
		/// Same as the DisplayText setter, but also seeds TempValue with the trimmed text.
		/// </summary>
		internal string InitialText
		{
			set
			{
				m_originalValue = Lib.Trim(value);
				m_textValue = "" + m_originalValue;
				m_internalValue = m_originalValue;
				
				m_tempValue = "" + m_originalValue;

				try
				{
					// Setting Text on a text box raises TextChanged, so listeners receive a live
					// notification.
					if (m_control != null) m_control.Text = "" + m_originalValue;
				}
				catch(CatalogError ex)
				{
					CatalogError._throw(this, ex, ErrorLevel.Undefined);
				}
			}
		}

		internal string DisplayText
		{
			get { return m_textValue; }
			set
			{
				m_originalValue = Lib.Trim(value);
				m_textValue = "" + m_originalValue;
				m_internalValue = m_originalValue;

				try
				{
					if (m_control != null) m_control.Text = "" + m_originalValue;
				}
				catch(CatalogError ex)
				{
					CatalogError._throw(this, ex, ErrorLevel.Undefined);
				}
			}
		}

		/// <summary>
		/// Tests the control text against the numeric range when the bounds differ, e.g. bounds
		/// 0..100 reject "150"; a value in range then passes if it is non-empty or the entry is not
		/// mandatory.
		/// </summary>
		internal bool CheckValue()
		{
			#region check number

			if (m_minValue != m_maxValue)
			{
				double value = Lib.ToDouble(m_control.Text.Trim());

				if (value < m_minValue || value > m_maxValue) return false;
			}
			#endregion
			return m_control == null ? false | Mandatory : !Mandatory | (m_control.Text != "");
		}

		/// <summary>
		/// Restores the normal background, undoing the red shown after a failed check.
		/// </summary>
		private void Control_Enter(object sender, EventArgs e)
		{
			m_control.BackColor = System.Drawing.SystemColors.Window;
		}

		/// <summary>
		/// Reads a clock part from the selected item's ItemEx; with nothing selected it returns -1.
		/// </summary>
		private static int ClockPart(ComboBox box)
		{
			ListItem li = box.SelectedItem as ListItem;
			return li == null ? -1 : Lib.ToInt(li.ItemEx);
		}

		/// <summary>
		/// Sends ObsEntryTypeFlag.None so listeners can tell live typing apart from committed
		/// changes, which carry the entry type.
		/// </summary>
		private void Control_TextChanged(object sender, EventArgs e)
		{
			if (m_itemChanged != null) m_itemChanged(ObsEntryTypeFlag.None, this);
		}

		/// <summary>
		/// Central commit handler for every control kind: it recomputes the three values from the
		/// control, applies the counter, then notifies the callback and the memo handler.
		/// </summary>
		private void Control_ItemChanged(object sender, EventArgs e)
		{
			if (m_control != null && m_notifyChanges) 
			{
				m_listItemCmnt = false;

				#region check value, store original Value and displayed Text

				if (m_ctrlType == ObsControlType.CheckBox)
				{
					if (((CheckBox)m_control).Checked)
					{
						m_originalValue = true;
						// A checked box displays the parameter's prefix, or keeps the previous
						// text when there is no parameter.
						if (m_param1 != null) m_textValue = m_param1.Prefix;
						m_internalValue = m_originalValue;
					}
					else
					{
						m_originalValue = false;
						m_textValue = "";
						m_internalValue = m_originalValue;
					}
				}
				else if ((m_ctrlType & ObsControlType.ListBox) > 0)
				{
					ListItem li = (ListItem)((ComboBox)m_control).SelectedItem;

					// Unlimited lists accept typed text that matches no item and store it as all
					// three values; limited lists store null and "" when nothing is selected.
					if ((m_ctrlType & ObsControlType.Unlimited) > 0)
					{
						if (li == null)
						{
							m_originalValue = m_control.Text;
							m_textValue = "" + m_originalValue;
							m_internalValue = m_originalValue;
						}
						else
						{
							m_originalValue = li.ItemEx;
							m_textValue = li.Caption;
							m_internalValue = li.Internal;
							m_listItemCmnt = li.Comment;
						}
					}
					else
					{
						if (li == null)
						{
							m_originalValue = null;
							m_textValue = "";
							m_internalValue = m_originalValue;
						}
						else
						{
							m_originalValue = li.ItemEx;
							m_textValue = li.Caption;
							m_internalValue = li.Internal;
							m_listItemCmnt = li.Comment;
						}
					}
				}
				else
				{
					int valueHour, valueMin;

					if (m_ctrlType == ObsControlType.UserClock)
					{
						m_originalValue = ((ObsClockControl)m_control).ClockSet;
						// Stored as "X;Y", e.g. the point (3,15) becomes "3;15".
						m_textValue = "" + ((ObsClockControl)m_control).ClockSet.X + ";" + ((ObsClockControl)m_control).ClockSet.Y;
						m_internalValue = m_originalValue;
					}
					else if (m_ctrlType == ObsControlType.TextClock)
					{
						valueHour = -1; valueMin = -1;
						
						if (m_control.Controls.Count > 1)
						{
							// Hour from the "from" box and minute from the "to" box; a missing box
							// or selection gives -1, e.g. "4;-1".
							valueHour = ClockPart((ComboBox)m_control.Controls[1]);
							if (m_control.Controls.Count > 2)
								valueMin = ClockPart((ComboBox)m_control.Controls[2]);
						}

						m_originalValue = new Point(valueHour, valueMin);
						m_textValue = "" + valueHour + ";" + valueMin;
						m_internalValue = m_originalValue;
					}
					else
					{
						// A passing value is stored trimmed; a failing one turns the control red,
						// empties its text and nulls the values.
						if (CheckValue())
						{
							m_originalValue = m_control.Text.Trim();
							m_textValue = m_control.Text.Trim();
							m_internalValue = m_originalValue;
						}
						else
						{
							m_control.BackColor = System.Drawing.Color.Red;
							m_control.Text = "";
							m_originalValue = null;
							m_textValue = "";
							m_internalValue = null;
						}
					}
				}

				#endregion

				#region if control has a counter
				if ((m_ctrlType & ObsControlType.CntrAddOn) > 0)
				{
					if (m_cntrAddOn != null)
					{
						m_numericValue = m_cntrAddOn.Value;
						// When the display text ends with "#", the counter is appended, e.g.
						// ItemEx "BCA", caption "Crack #" and counter 3 give "BCA3".
						if (m_originalValue + "" != "" && m_textValue.EndsWith("#"))
						{
							m_originalValue += m_numericValue.ToString();
							m_internalValue += m_numericValue.ToString();
						}
					}
				}
				#endregion

				// The callback runs after all values are settled, then the memo handler receives
				// the display text.
				if (m_itemChanged != null) m_itemChanged(m_quantType, this);
				
				if (m_memoHandler != null)
				{
					m_memoHandler.Update(m_textValue + "");
					m_control.Text = "" + m_textValue;
				}
				
			}
		}

		/// <summary>
		/// Turns notifications on and applies value, or PresetValue when value is null; control
		/// changes made by SetValue can raise events that run Control_ItemChanged again.
		/// </summary>
		public void Preset(object value)
		{
			m_notifyChanges = true;
			SetValue(value == null ? m_presetValue : value);
		}

		/// <summary>
		/// Stores value in all three fields and shows it in the control; it does nothing when there
		/// is no control. Clock kinds require a boxed Point: null or another type makes the cast
		/// throw.
		/// </summary>
		private void SetValue(object value)
		{
			if (m_control != null)
			{
				if (m_ctrlType == ObsControlType.CheckBox)
				{
					if (Lib.ToBool(value))
					{
						m_originalValue = true;
						if (m_param1 != null) m_textValue = m_param1.Prefix;
						m_internalValue = true;
						((CheckBox)m_control).Checked = true;
					}
					else
					{
						m_originalValue = false;
						m_textValue = "";
						m_internalValue = false;
						((CheckBox)m_control).Checked = false;
					}
				}
				else if ((m_ctrlType & ObsControlType.ListBox) > 0)
				{
					// Unlimited lists show the value as text; limited lists select the item whose
					// value member equals it.
					if ((m_ctrlType & ObsControlType.Unlimited) > 0)
					{
						m_originalValue = value;
						m_textValue = "" + value;
						m_internalValue = value;
						m_control.Text = "" + value;
					}
					else
					{
						m_originalValue = value;
						m_textValue = "" + value;
						m_internalValue = value;
						((ComboBox)m_control).SelectedValue = value;
					}
				}
				else if (m_ctrlType == ObsControlType.UserClock)
				{
					m_originalValue = value;
					m_textValue = "" + ((Point)value).X + ";" + ((Point)value).Y;
					m_internalValue = value;
					((ObsClockControl)m_control).ClockSet = (Point)value;
				}
				else if (m_ctrlType == ObsControlType.TextClock)
				{
					m_originalValue = value;
					m_textValue = "" + ((Point)value).X + ";" + ((Point)value).Y;
					m_internalValue = value;
					
					// X selects the "from" box and Y the "to" box through their value members.
					if (m_control.Controls.Count > 1)
					{
						((ComboBox)m_control.Controls[1]).SelectedValue = ((Point)value).X;
						if (m_control.Controls.Count > 2) ((ComboBox)m_control.Controls[2]).SelectedValue = ((Point)value).Y;
					}
				}
				else
				{
					m_originalValue = value;
					m_textValue = "" + value;
					m_internalValue = value;
					m_control.Text = "" + value;
				}
			}
		}

		internal void Focus()
		{
			if (m_control != null) m_control.Focus();
		}

		/// <summary>
		/// A black border marks the focused clock; leaving it restores the system control colour.
		/// </summary>
		private void Clock_Enter(object sender, EventArgs e)
		{
			ObsClockControl clock = (ObsClockControl)sender;

			clock.DrawBorder(Color.Black);
		}

		private void Clock_Leave(object sender, EventArgs e)
		{
			ObsClockControl clock = (ObsClockControl)sender;
			
			clock.DrawBorder(System.Drawing.SystemColors.Control);
		}

		public ObsEntryTypeFlag QuantType
		{
			get { return m_quantType; }
			protected set { m_quantType = value; }
		}

		[ReadOnly(true)]
		public ObsControlType ControlType { get { return m_ctrlType; } }

		internal ObsClockType ClockType
		{
			get { return m_clockType; }
			set {m_clockType = value; }
		}

		/// <summary>
		/// The three value views are written by Control_ItemChanged, SetValue and the text setters;
		/// the internal setters let the owning code override them.
		/// </summary>
		public object OriginalValue { get { return m_originalValue; } internal set { m_originalValue = value; } }
		public string TextValue { get { return m_textValue; } internal set { m_textValue = value; } }
		public object InternalValue { get { return m_internalValue; } internal set { m_internalValue = value; } }
		public decimal NumericValue { get { return m_numericValue; } internal set { m_numericValue = value; } }
		internal string TempValue { get { return m_tempValue; } set { m_tempValue = value; } }

		public object PresetValue { get { return m_presetValue; } set { m_presetValue = value; } }

		/// <summary>
		/// Enabling follows this flag directly; Reset clears the flag without touching the
		/// control's enabled state.
		/// </summary>
		public bool InUse
		{
			get { return m_inUse; }
			internal set 
			{
				m_inUse = value;
				if (m_control != null) 
				{
					if (m_inUse) m_control.Enabled = true;
					else m_control.Enabled = false;
				}
			}
		}

		/// <summary>
		/// With two parameters, the entry is mandatory only when both are mandatory.
		/// </summary>
		public bool Mandatory
		{
			get { return m_param1 == null ? false : m_param2 == null ? m_param1.Mandatory : m_param1.Mandatory & m_param2.Mandatory; }
		}

		/// <summary>
		/// Replaces the column ID; assign it before Parameter2, whose setter appends, e.g. "A1"
		/// then "A2" gives "A1;A2".
		/// </summary>
		public Param Parameter1
		{
			get { return m_param1; }
			internal set 
			{
				m_param1 = value;
				if (m_param1 != null) m_columnID = m_param1.Column_ID;
			}
		}

		public Param Parameter2
		{
			get { return m_param2; }
			internal set
			{
				m_param2 = value;
				// Each assignment appends again, so setting Parameter2 twice adds two suffixes.
				if (m_param2 != null) m_columnID += ";" + m_param2.Column_ID;
			}
		}

		[ReadOnly(true)]
		public string COLUMN_ID { get { return m_columnID; } }
		public string ItemID { get { return m_param1 != null ? m_param1.Column_ID : m_columnID; } }
		public Control Finder { get; set; }

		internal Control Input { get { return m_control; } set { m_control = value; } }
		internal Label Caption { get { return m_label; } set { m_label = value; } }
		internal NumericUpDown CntrAddOn { get { return m_cntrAddOn; } set { m_cntrAddOn = value; } }
		internal ComboBox ListAddOn { get { return m_listAddOn; } set { m_listAddOn = value; } }

		[ReadOnly(true)]
		internal long ListTypeFlags { get { return m_listTypeFlags; } }

		[ReadOnly(true)]
		public bool ListItemCmnt { get { return m_listItemCmnt; } }
		
		internal bool NotifyChanges { get { return m_notifyChanges; } set { m_notifyChanges = value; } }

		/// <summary>
		/// Receives ObsEntryTypeFlag.None for live text edits and the entry type for committed
		/// changes.
		/// </summary>
		private ObsQuantValue_ItemChanged m_itemChanged;
		internal ObsQuantValue_ItemChanged ItemChanged { get { return m_itemChanged; } set { m_itemChanged = value; } }

		/// <summary>
		/// Property grids and lists show the display text.
		/// </summary>
		public override string ToString() { return m_textValue; }

		public System.Type GetType() { return typeof(ObsQuantValue); }
		
		/// <summary>
		/// The assigned value is ignored: while in use, the label, control and add-ons are shown,
		/// and otherwise nothing changes.
		/// </summary>
		public bool Visible
		{
			get { return m_control == null ? false : m_control.Visible; }
			internal set 
			{
				if (m_inUse)
				{
					if (m_label != null) m_label.Visible = true;
					if (m_control != null) m_control.Visible = true;
					if (m_cntrAddOn != null) m_cntrAddOn.Visible = true;
					if (m_listAddOn != null) m_listAddOn.Visible = true;
				}
			}
		}
	}
}
