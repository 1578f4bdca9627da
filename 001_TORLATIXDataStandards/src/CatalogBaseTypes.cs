using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using TORLATIX.Data.Standards.UI;
#if !NET_30_OR_GREATER
#endif

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Das Objekt <b>CatalogDirectory</b> bzw. Schnittstelle +<see cref="ICatalogDirectory"/> +
	/// (List&lt;CatalogDirectory&gt;, List&lt;ICatalogDirectory&gt;), auch Directory genannt,
	/// stellt die Eckdaten eines TORLATIX-Katalogs dar. Dazu gehören der einmalig dem Katalog
	/// zugewiesene GUID, der Landeskode, der Sprachkode, der Objekttyp, der Grundtyp, der
	/// Kundentyp, die Versionsnummer und die vom Ersteller zugewiesene Beschreibung des Katalogs.
	/// <p/>Im Umfeld der Schadensklassenverwaltung bezeichnet ein Katalog entweder eine konkrete
	/// Katalogdatei oder eine Einzelmenge von Codierhinweisen (CodeHint) die aus einer
	/// Katalogdatei gefiltert sind. Einzelmengen von Codierhinweisen sind Bestandteile der
	/// Katalogdatei. Sie beschreiben jeweils eine Codierhinweisliste, die einem Objekttyp (CD,
	/// MH, LAT) zugewiesen sind. Ein + <see cref="ICatalog"/> + liefert die Beschreibung der
	/// Codierhinweisliste des Objekttyps zurück.
	/// <p/>Im Umfeld der Bestandsbeschreibung bzw. Bestandsdokumentation bedeutet ein Katalog
	/// nur den Dekorvorgang der Einleitung Codierhinweisliste-Description. Bestandsdaten
	/// führen immer die OrdinalNumber der Hauptcodierhinweisliste. Im Falle der Spezialkataloge
	/// aus dem DigiKan-Projekt und aus der Kommunalen Sanierungsplanung liegt das aktuelle
	/// Standardprofile zugrunde.
	/// </summary>
	[ComVisible(false)]
	public interface ICatalogDirectory
	{
		/// <summary>
		/// Führt die Werte nach ihrer Reihenfolge in ein neues Objekt des
		/// Katalogverzeichnis-Elements ein.
		/// </summary>
		void Initialize(string key, string ordinal, string country, string language,
			string objType, string baseType, string custType, string version,
			string created, string description, string publisher, long control, string url);
	}

	/// <summary>
	/// Beschreibt die Datenart eines Datensatzes.
	/// </summary>
	public enum DAT : long
	{
		Undefined = 0,
		CoreDataPipe = 1,
		InspDataPipe = 2,
		ObsDataPipe = 3,
		CoreDataMH = 4,
		InspDataMH = 5,
		ObsDataMH = 6,
		CoreDataConn = 7,
		CoreDataCover = 8,
		CoreDataBld = 9,
		CoreDataPart = 10,
		CoreDataLAT = 11,
		InspDataLAT = 12,
		ObsDataLAT = 13,
		PosDataPipe = 14,
		PosDataMH = 15,
		PosDataCover = 16,
		CoreDataEntry = 17,
		JobData = 18,
		TechAssetData = 28,
		ProjectData = 29,
		MetaData = 99
	}
}
