using System;
using System.Windows.Forms;
#if !NET_30_OR_GREATER
#endif

namespace TORLATIX.Data.Standards.UI
{
	/// <summary>
	/// Methode ButtonClicked(object sender, EventArgs e) beschreibt das Ereignisobjektereignis, das den Start des Vorgangs
	/// mit dem aktuellen Ergebnis mitteilt.
	/// </summary>
	public delegate void ObsEntryControl_ButtonClicked(object sender, EventArgs e);

	/// <summary>
	/// Methode ItemChanged(ObsEntryTypeFlag item, object value) beschreibt das Ereignisobjektereignis,
	/// das bei Veraenderung aufgerufen wird.
	/// </summary>
	public delegate void ObsEntryControl_ItemChanged(object sender, ObsEntryTypeFlag item, Object value);

	/// <summary>
	/// Enthält die möglichen Erscheinungsbilder eines Kataloges des benutzerdefinierten
	/// Kontrollelements Standards_ObsEntryControl.
	/// </summary>
	public enum ObsEntryLayout
	{
		/// <summary>
		/// Klassisches Erscheinungsbild wie bei REKON (vier Felder: Wert - Code - Uhr2 - Uhr1).
		/// </summary>
		Unknown = 0,
		/// <summary>
		/// Klassisches Erscheinungsbild (drei Felder: Wert - Code - Uhr 1).
		/// </summary>
		Classic = 1,
		/// <summary>
		/// Klassisches Erscheinungsbild (zwei Felder: Wert - Code/Uhr 1).
		/// </summary>
		Compact = 3,
		/// <summary>
		/// 'Moderner' Darstellungsform nach DIN EN 13508.
		/// </summary>
		Modern = 2,
		/// <summary>
		/// Aufstellung der Felder als vertikale Ausrichtung.
		/// </summary>
		Vertical = 4,
		/// <summary>
		/// Aufstellung der Felder als horizontale Ausrichtung.
		/// </summary>
		Horizontal = 5,
		/// <summary>
		/// Darstellung als Zustandserweitung.
		/// </summary>
		Extender = 6
	}

	/// <summary>
	/// Der Datentyp ObsEntryCmd beschreibt die möglichen Kontrollelement-Bestätigungsarten.
	/// </summary>
	public enum ObsEntryCmd
	{
		/// <summary>
		/// Unknown
		/// </summary>
		Unknown = 0x0000,
		/// <summary>
		/// Cancel
		/// </summary>
		Cancel = 0x0001,
		/// <summary>
		/// OK
		/// </summary>
		OK = 0x0002,
		/// <summary>
		/// Info
		/// </summary>
		Info = 0x0004,
		/// <summary>
		/// Copy
		/// </summary>
		Copy = 0x0008,
		/// <summary>
		/// Delete
		/// </summary>
		Delete = 0x0010,
		/// <summary>
		/// Reset
		/// </summary>
		Reset = 0x0020,
		/// <summary>
		/// Option
		/// </summary>
		Option = 0x0040,
		/// <summary>
		/// Rate
		/// </summary>
		Rate = 0x0080
	}

	/// <summary>
	/// Der Datentyp ObsEntryTypeFlag enthält menschenlesbare Beschreibungen der verfügbaren Mengenelemente.
	/// </summary>
	public enum ObsEntryTypeFlag : long
	{
		/// <summary>
		/// Standardwert None
		/// </summary>
		None = 0x0000,
		/// <summary>
		/// Memo-Eintrag (Anmerkung)
		/// </summary>
		Memo = 0x0001,
		/// <summary>
		/// Teilbauwerk (Subparameter)
		/// </summary>
		Subparameter = 0x0002,
		/// <summary>
		/// Reserve
		/// </summary>
		Reserve0 = 0x0004,
		/// <summary>
		/// Zeiteingabe01
		/// </summary>
		Clock1 = 0x0100,
		/// <summary>
		/// Zeiteingabe02
		/// </summary>
		Clock2 = 0x0200,
		/// <summary>
		/// Clock
		/// </summary>
		Clock = 0x0300,
		/// <summary>
		/// IfJoint
		/// </summary>
		AtJoint = 0x0400,
		/// <summary>
		/// DefectLength
		/// </summary>
		ContinuousDefect = 0x0800,
		/// <summary>
		/// TextLine1
		/// </summary>
		Char1 = 0x1000,
		/// <summary>
		/// Other1
		/// </summary>
		Other1 = 0x2000,
		/// <summary>
		/// Quant1
		/// </summary>
		Quant1 = 0x4000,
		/// <summary>
		/// Quant2
		/// </summary>
		Quant2 = 0x8000,
		/// <summary>
		/// Quant3
		/// </summary>
		Quant3 = 0x10000,
		/// <summary>
		/// Remarks
		/// </summary>
		Remarks = 0x20000,
		/// <summary>
		/// Misc01
		/// </summary>
		Reserve1 = 0x40000,
		/// <summary>
		/// Misc02
		/// </summary>
		Reserve2 = 0x80000,
		/// <summary>
		/// TextLine2
		/// </summary>
		Char2 = 0x100000,
		/// <summary>
		/// Other2
		/// </summary>
		Other2 = 0x200000,
		/// <summary>
		/// Other3
		/// </summary>
		Other3 = 0x400000,
		/// <summary>
		/// Unit1
		/// </summary>
		Unit1 = 0x800000,
		/// <summary>
		/// Unit2
		/// </summary>
		Unit2 = 0x1000000,
		/// <summary>
		/// Unit3
		/// </summary>
		Unit3 = 0x2000000,
		/// <summary>
		/// Misc15
		/// </summary>
		Reserve4 = 0x4000000,
		/// <summary>
		/// Misc16
		/// </summary>
		Reserve5 = 0x8000000,
		/// <summary>
		/// CodeClass
		/// </summary>
		CodeClass = 0x10000000,
		/// <summary>
		/// Code
		/// </summary>
		BaseCode = 0x20000000,
		/// <summary>
		/// Extended01
		/// </summary>
		Extension1 = 0x40000000,
		/// <summary>
		/// Extended02
		/// </summary>
		Extension2 = 0x80000000L,
		/// <summary>
		/// EditCode
		/// </summary>
		ObsCode = 0x100000000L,
		/// <summary>
		/// CharClass
		/// </summary>
		ObsText = 0x200000000L,
		/// <summary>
		/// BendAngel
		/// </summary>
		BendAngel = 0x0040,
		/// <summary>
		/// LatAngel
		/// </summary>
		LatAngel = Reserve1,
		/// <summary>
		/// All quantity slots
		/// </summary>
		Clear_All_Quants = 0x73FF01
	}

	/// <summary>
	/// Der Datentyp ObsControlType beschreibt Kontrollelement-Fähigkeiten bzw. enthält die
	/// einzustellenden Kontrollelement-Eigenschaften.
	/// </summary>
	public enum ObsControlType
	{
		Undefined = 0x0000,
		UserClock = 0x0001,
		TextClock = 0x0002,
		Unlimited = 0x0004,
		Translated = 0x0008,
		CheckBox = 0x0010,
		TextBox = 0x0020,
		CntrAddOn = 0x0040,
		ListAddOn = 0x0080,
		ListBox = 0x0100
	}

	/// <summary>
	/// Levels from which the quantity screen is built.
	/// </summary>
	public static class FormMode
	{
		public const int Basic = 1;
		public const int Extension1 = 2;
		public const int Extension2 = 3;
	}
}
