using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using TORLATIX.Data.Standards.UI;
#if !NET_30_OR_GREATER
#endif

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Das Objekt <b>ObjectRecord</b> bzw. Schnittstelle + <see cref="IObjectRecord"/> +
	/// (List&lt;ObjectRecord&gt;, List&lt;IObjectRecord&gt;) beschreibt Bauwerkskoordinaten
	/// in Bezug auf eine Haltung. Zu einer Haltung (SystemRecord) gehören normalerweise sowohl
	/// der Leitungsteil und der Objektteil (Schacht / Sonderbauwerk) für SAS-Haltungen bzw. die
	/// DP-Haltungen.
	/// </summary>
	[Guid("19C61C1C-FC98-46dc-90B8-A35CD6C88853")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
	public interface IObjectRecord
	{
		/// <summary>
		/// Speichert den Schaden bzw. die Zuordnung zu einem Schaden in der Schadenliste.
		/// </summary>
		[DispId(0)]
		DefectRecord Push(DefectRecord rec);
		/// <summary>
		/// Enthält die gebräuchlichen als auch kundenspezifische Streckenwerte / Object
		/// Assessment einer Zustandsbewertung.
		/// </summary>
		/// <param name="id">Name des gesuchten Codierelements.</param>
		/// <returns>Gesuchter Eintrag.</returns>
		[DispId(1)]
		object this[string id] { get; set;}
	}
}
