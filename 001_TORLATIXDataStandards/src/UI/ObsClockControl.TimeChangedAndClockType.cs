using System;
using System.Windows.Forms;
#if !NET_30_OR_GREATER
#endif

namespace TORLATIX.Data.Standards.UI
{
	/// <summary>
	/// Methode ObsClockControl_TimeChanged(object sender, EventArgs e) beschreibt das Ereignisobjekt-Ereignis,
	/// das beim Erreichen neuer Uhrmeldungen (-Minuten und -Sekunden) aufgerufen wird.
	/// </summary>
	public delegate void ObsClockControl_TimeChanged(object sender, EventArgs e);

	/// <summary>
	/// Enthält die gebräuchlichsten Erscheinungbilder und deren Kombinationen einer virtuellen
	/// Haltungsuhr (Uhrbild, Textanzeige).
	/// </summary>
	public enum ObsClockType
	{
		/// <summary>
		/// Lässt die Uhr in ihrer Ursprungsform bestehen.
		/// </summary>
		Default = 0,
		/// <summary>
		/// Zeigt die Uhr als einziges Bild.
		/// </summary>
		Graphic = 0x0001,
		/// <summary>
		/// Zeigt die Uhr bestehend aus dem Feld Stunden (0) und aus einem Textfeld für die Minutenangabe in Textform.
		/// </summary>
		Text = 0x0002,
	}
}
