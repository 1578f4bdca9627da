using System;
using System.Windows.Forms;
using TORLATIX.Data.Standards;

namespace TORLATIX.Data.Standards.UI
{
	/// <summary>
	/// Methode ObsQuantValue_ItemChanged(ObsEntryTypeFlag item, object value) beschreibt das Ereignisobjektereignis, das bei Veraenderung aufgerufen wird.
	/// </summary>
	public delegate void ObsQuantValue_ItemChanged(ObsEntryTypeFlag item, Object value);
}
