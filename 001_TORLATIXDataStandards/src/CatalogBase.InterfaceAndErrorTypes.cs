using System;
using System.Runtime.InteropServices;
#if !NET_30_OR_GREATER
#endif

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Die Schnittstelle <b>ICatalogBase</b> stellt den Zugriff auf das Katalogverzeichnis,
	/// die geladenen Kataloge und deren Profile zur Verfügung.
	/// </summary>
	[Guid("66A30E3B-66A3-4b6e-9FD0-96F4C67BD99F")]
	[ComVisible(true), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface ICatalogBase
	{
		/// <summary>
		/// Pfadangabe zum betriebsbereiten Katalogverzeichnis.
		/// </summary>
		[DispId(0)]
		string CatalogDirectory { get; set; }
		/// <summary>
		/// Lädt die Inhalte der durch ihren Namen identifizierbaren Katalogverzeichnis-Datei
		/// (CAT-Datei). Katalogverzeichnis-Datein stehen sowohl im Klar- als auch im
		/// verschlüsseltem Format (XML-Text) zur Verfügung.
		/// </summary>
		/// <param name="catalogName">Dateiname (oder Pfadadresse) der Katalogverzeichnis-Datei.</param>
		/// <param name="isEncrypted">True, wenn die Katalogverzeichnis-Datei verschlüsselt angelegt ist.</param>
		/// <returns>True, wenn die Inhalte einwandfrei geladen wurden.</returns>
		[DispId(1)]
		bool LoadFromFile(string catalogName, bool isEncrypted);
		/// <summary>
		/// Liefert den Katalog mit dem angegebenen Index zurück.
		/// </summary>
		[DispId(2)]
		Catalog CatalogByIndex(int index);
		/// <summary>
		/// Liefert das Profil (CatalogProfile) mit dem angegebenen Index zurück.
		/// </summary>
		[DispId(3)]
		CatalogProfile ProfileByIndex(int index);
	}

	/// <summary>
	/// Legt das Verhalten nach einem Fehler fest.
	/// </summary>
	public enum ErrorBehavior
	{
		Undefined = 0,
		Ignore = 0,
		Repeat = 1,
		Terminate = 2
	}

	/// <summary>
	/// Beschreibt die Schwere eines Fehlers.
	/// </summary>
	public enum ErrorLevel
	{
		Undefined = 0,
		Ignorable = 0,
		Low = 1,
		Medium = 2,
		High = 3
	}

	/// <summary>
	/// Ereignis, das bei einem Fehler im Modul aufgerufen wird.
	/// </summary>
	public delegate void Module_Error(object sender, CatalogError err, ref ErrorBehavior behavior);
}
