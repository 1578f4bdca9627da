using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Das Objekt <b>DefectRecord</b> bzw. Schnittstelle + <see cref="IDefectRecord"/> +
	/// (List&lt;DefectRecord&gt;, List&lt;IDefectRecord&gt;) beschreibt einzelne Schäden
	/// für die Berechnung der Haltungsklasse. Jeder Schaden (DefectRecord) wird mittels
	/// ThisID einer Haltung (SystemRecord) und dort mittels ObjectID einem Bauwerk (ObjectRecord)
	/// zugeordnet.
	/// </summary>
	[Guid("BAE59C7B-90FD-4ece-A155-F3DBAB07B352")]
	[ComVisible(true), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IDefectRecord
	{
		/// <summary>
		/// Enthält die gebräuchlichen als auch kundenspezifische Schadenscodes. Diese
		/// Eigenschaft liefert auch Werte aus den Streckenwertparametern SOS_Par1 - 6.
		/// </summary>
		/// <param name="id">Name des gesuchten Codierelements.</param>
		/// <returns>Gesuchter Eintrag.</returns>
		[DispId(0)]
		object this[string id] { get; set;}
	}
}
