using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
#if !NET_30_OR_GREATER
#endif

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Das Objekt <b>Evaluator</b> drückt die Schadensklassen eines Abschnitt (SystemRecord) und
	/// der zugehörigen Bauwerke (ObjectRecord) ihren Schäden (DefectRecord) entsprechend der
	/// zuladenden Bewertungsalgorithmen aus. Als Eingangsgrößen gelten die geladenen Schaden-
	/// Datenmengen, eine Profildeklaration und die zu bewertenden Strecken- und Bauwerks-Daten.
	/// </summary>
	[Guid("083EA94C-4A5B-4f6f-B69C-48626A76D8FC")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
	public interface IEvaluator
	{
		/// <summary>
		/// Bindet einen Bewertungsalgorithmus an den / die Bewerter. Die Methode Clear()
		/// setzt an Bewerter den aktuellen Bewertungsalgorithmus frei.
		/// </summary>
		[DispId(0)]
		void Bind(Catalog catalog, CatalogProfile profile);
		/// <summary>
		/// Setzt den aktuell an den / die Bewerter gebundenen Bewertungsalgorithmus frei.
		/// </summary>
		[DispId(1)]
		void Clear();
		/// <summary>
		/// Bewertet die im Objekt <b>SystemRecord</b> aufgelisteten Dateninhalte als geladene
		/// Schadendatensätze (DefectRecord) des aktuell referenzierten Streckenabschnitts.
		/// </summary>
		[DispId(2)]
		SystemRecord Rate();
		/// <summary>
		/// Erzeugt ein neues Objekt <b>DefectRecord</b> und verteilt die im ParameterArray
		/// (Parameter 5 bis 18) vorgehaltenen Daten als DefectClass-Items im Objekt. Die Eingabe
		/// von Objektnummer bzw. Zustandsbewertungsklasse / Strukturklasse im XX-Array
		/// (Parameter 2 und 4) ist optional.
		/// </summary>
		[DispId(3)]
		DefectRecord NewDefectRecord(string primary, double distance, string code,
			int clock1, int clock2, string contDef, string contDefNo, object quant1,
			object quant2, object quant3, object other1, object other2, object other3,
			bool atJoint, string part, string memo, int sortOrder);
		/// <summary>
		/// Erzeugt ein neues Objekt <b>ObjectRecord</b> aus den übergebenen Bauwerksdaten.
		/// </summary>
		[DispId(4)]
		ObjectRecord NewObjectRecord(string primary, double pipeLength, double objectDia,
			double objectLength, int sortOrder, string drainSystem, string waterType,
			string protArea, string soilType, string groundWater, bool defectDensity,
			bool defectLength, double hydraulicCoeff, int constructionType);
	}

	/// <summary>
	/// Ereignis zur Aktualisierung im Hintergrund.
	/// </summary>
	public delegate void Evaluator_BkgndUpdater(RatingRecord record);

	/// <summary>
	/// Ereignis, das nach der Bewertung eines Schadens aufgerufen wird.
	/// </summary>
	public delegate void Evaluator_DefectCalculated(object sender, DefectRecord record);

	/// <summary>
	/// Ereignis, das nach der Bewertung eines Bauwerks aufgerufen wird.
	/// </summary>
	public delegate void Evaluator_ObjectCalculated(object sender, ObjectRecord record);

	/// <summary>
	/// Ereignis, das nach der Bewertung einer Haltung aufgerufen wird.
	/// </summary>
	public delegate void Evaluator_SystemCalculated(object sender, SystemRecord record);

	/// <summary>
	/// Bauart bzw. Werkstoffgruppe eines Bauwerks.
	/// </summary>
	public enum ConstructionType
	{
		Unknown = 0,
		WRCConcretePipe = 1,
		WRCBrickwork = 2,
		WRCPlasticPipe = 5,
		WRCSteelPipe = 9,
		ENFlexBendMaterial = 17,
		ENInflexBendMaterial = 33
	}

	/// <summary>
	/// Art der Zustandsklasse.
	/// </summary>
	public enum ScoreClassType
	{
		Undefined = 0,
		Default = 1,
		Hydraulics = 1,
		Structural = 2,
		Service = 3
	}
}
