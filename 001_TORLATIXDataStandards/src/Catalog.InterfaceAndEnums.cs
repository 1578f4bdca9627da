using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows.Forms;
#if !NET_30_OR_GREATER
#endif

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Das Objekt <b>Catalog</b> beschreibt einen Katalog nach ISYBAU96 bzw. nach Vorgaben
	/// von ATV und anderen Regelwerken für das Kanalwesen in Deutschland, Österreich,
	/// der Schweiz, Skandinavien, Niederlande, UK, USA und fast 20 weiteren Ländern.
	/// </summary>
	[Guid("6A65397A-2A75-4afb-A4A2-5A3B33165EE8")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
	public interface ICatalog
	{
		/// <summary>
		/// Liefert eine dem Katalog bekannte Beschreibung zurück (oder String.empty). Der
		/// ASCII-String umfasst in der Regel max. 30 Zeichen.
		/// </summary>
		[DispId(0)]
		string Description { get; }
	}

	/// <summary>
	/// Sortierreihenfolge der Katalogeinträge.
	/// </summary>
	public enum CatalogSortOrder
	{
		Undefined = 0,
		Default = 1,
		BySortOrder = 1,
		ByItem = 2,
		ByCode = 3,
		Special = 4
	}

	/// <summary>
	/// Beschreibt Art und Eigenschaften eines Katalogs.
	/// </summary>
	public enum CatalogStyleFlag : long
	{
		Undefined = 0x0000,
		WellFormatted = 0x0001,
		GermanType = 0x0002,
		EnglishType = 0x0004,
		DanishType = 0x0008,
		CustomType = 0x0010,
		ShortText = 0x0020,
		EN13508Type = 0x0100,
		Isybau96_01Type = 0x0200,
		ATV143Type = 0x0400,
		DigikanType = 0x0800,
		IsybauXMLType = 0x1000,
		DanDasType = 0x2000,
		ManholeType = 0x10000,
		LateralType = 0x20000,
		HasExceptions = 0x100000,
		HasRatings = 0x400000,
		HasExchange = 0x800000
	}

	/// <summary>
	/// Beschreibt die Eigenschaften eines Codes im Katalog.
	/// </summary>
	public enum CodeTypeFlag : long
	{
		Undefined = 0x0000,
		AbandonedType = 0x0001,
		CDStartType = 0x0002,
		CDEndType = 0x0004,
		IntrudingPipeType = 0x0008,
		ConnectionType = 0x0010,
		ManholeType = 0x0020,
		MustBeClosed = 0x0040,
		CDCommonType = 0x0080,
		SummitType = 0x0100,
		InvertType = 0x0200,
		BendingType = 0x0400,
		NotClassified = 0x0800,
		CustomerType = 0x1000,
		LateralType = 0x2000
	}

	/// <summary>
	/// Beschreibt die Eigenschaften einer Auswahlliste im Katalog.
	/// </summary>
	public enum ListClassTypeFlag : long
	{
		Undefined = 0x0000,
		SimpleList = 0x0001,
		TranslatedList = 0x0002,
		NotLimited = 0x0004,
		EmptyRecord = 0x0008,
		ToggleList = 0x0010,
		HasInternals = 0x0020,
		ShowItemEx = 0x0040,
		Unlimited = NotLimited,
		Counter10 = 0x0100,
		Counter100 = 0x0200,
		Counter1000 = 0x0400,
		CounterUnlimited = 0x0800,
		CounterAll = 0x0F00,
		RatingOnly = 0x8000
	}

	/// <summary>
	/// Bits of CAT_Style that select the rating rules and the column exception handling.
	/// </summary>
	public enum CatalogStyle : long
	{
		ExceptionHandling = CatalogStyleFlag.HasExceptions,
		Rating = CatalogStyleFlag.HasRatings,
		RatingDIN31051 = 0x1000000,
		RatingDIN12889 = 0x2000000,
		RatingDAS = 0x4000000,
		RatingWRC = 0x8000000,
		RatingEN13508 = 0x10000000
	}

	/// <summary>
	/// Bits of CAT_Style that tell how a preset code splits into base code and characterisations.
	/// </summary>
	public enum CatalogFormatStyle : long
	{
		Code_12345D = 0x20000000,
		Code_12345 = 0x40000000,
		Code_1230405D = 0x80000000
	}

	/// <summary>
	/// Bits of CAT_Style that switch the national behaviour of the observation entry.
	/// </summary>
	public enum InterfaceFlag : long
	{
		AU_ATV = CatalogStyleFlag.ATV143Type,
		ISYBAU = CatalogStyleFlag.IsybauXMLType,
		DANDAS = CatalogStyleFlag.DanDasType,
		EDS_MEM = 0x100000000,
		EXT_OBS_LIST = 0x200000000,
		BW = 0x400000000,
		AU_VIA = 0x800000000,
		AU_STV = 0x1000000000,
		VB = 0x2000000000
	}

	/// <summary>
	/// Bits of CE_TypeFlags beyond CodeTypeFlag.
	/// </summary>
	public enum CharacteristicFlag : long
	{
		CLK = 0x4000
	}

	/// <summary>
	/// Bits of LC_TypeFlags beyond ListClassTypeFlag.
	/// </summary>
	public enum ListTypeFlag : long
	{
		SPC = 0x1000
	}
}
