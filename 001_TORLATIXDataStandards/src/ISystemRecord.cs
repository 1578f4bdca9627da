using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Windows.Forms;
#if !NET_30_OR_GREATER
#endif
namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Das Objekt <b>SystemRecord</b> bzw. Schnittstelle + <see cref="ISystemRecord"/> +
	/// (List&lt;SystemRecord&gt;, List&lt;ISystemRecord&gt;) beschreibt eine Datenzeile
	/// für die Berechnung der Schadensklasse einer Haltung.
	/// </summary>
	[Guid("5CDA2823-DD1C-4db5-9C4B-6FBE3D789BD6")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
	public interface ISystemRecord
	{
		/// <summary>
		/// Enthält die gebräuchlichen als auch kundenspezifische Streckenwerte der Zustands-
		/// bewertung sowie eine vorgezogene Schadenliste.
		/// </summary>
		/// <param name="id">Name des gesuchten Codierelements.</param>
		/// <returns>Gesuchter Eintrag.</returns>
		[DispId(0)]
		object this[string id] { get; set;}
	}
}
