using System;
using System.Runtime.InteropServices;
#if !NET_30_OR_GREATER
#endif

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Das Objekt <b>CatalogProfile</b> stellt ein Zeichen-Codiersystem nach nationalen und
	/// internationalen Normen, auch programmintern Section genannt, für die Objekte der
	/// konkret im Module_CatalogPool instanzierten Kataloge zur Verfügung.
	/// </summary>
	[Guid("3538C541-EDE3-408e-A8F9-B6E785F6E4DF")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
	public interface ICatalogProfile
	{
		/// <summary>
		/// Liefert eine dem Codiersystem bekannte Beschreibung des Ausfüllungsformat zum Beispiel
		/// laut DWA-t509 type VARCHAR (1) * 3 oder eine ähnliche Angabe (String.empty).
		/// </summary>
		[DispId(0)]
		string Format { get; }
	}
	internal interface ICatalogTable
	{
		void ResetControl();
	}

	/// <summary>
	/// Ereignis, das bei einer Spaltenausnahme eines Katalogs aufgerufen wird.
	/// </summary>
	public delegate void Catalog_ColumnException(object sender, Guid key, ColumnException exception);

	/// <summary>
	/// Art einer Spaltenausnahme.
	/// </summary>
	public enum ColumnExceptionType
	{
		Unknown = 0,
		Material = 1,
		Profile = 2
	}

	/// <summary>
	/// Beschreibt die Eigenschaften einer Spalte.
	/// </summary>
	public enum ColumnTypeFlag : long
	{
		Undefined = 0x0000
	}

	/// <summary>
	/// Beschreibt die Eigenschaften eines Parameters.
	/// </summary>
	public enum ParamTypeFlag : long
	{
		Undefined = 0x0000,
		CommonPlaceholder = 0x0001,
		Subparameter = 0x0002,
		MaterialChange = 0x0004,
		ProfileChange = 0x0008,
		DoubleParameter = 0x0010,
		OptionalParameter = 0x0020,
		DASReserve = 0x0040,
		ToggleList = 0x0080,
		FromClock = 0x0100,
		ToClock = 0x0200,
		AtJoint = 0x0400,
		ContinuousDefect = 0x0800,
		Char1 = 0x1000,
		Other1 = 0x2000,
		Quant1 = 0x4000,
		Quant2 = 0x8000,
		Quant3 = 0x10000,
		Remarks = 0x20000,
		Reserve1 = 0x40000,
		WinCanV8Style = 0x80000,
		Char2 = 0x100000,
		Other2 = 0x200000,
		Other3 = 0x400000,
		Unit1 = 0x800000,
		Unit2 = 0x1000000,
		Unit3 = 0x2000000,
		Reserve4 = 0x4000000,
		Reserve5 = 0x8000000,
		Remove_All_Quants = 0x73FF01
	}

	/// <summary>
	/// Bits of PARAM_TypeFlags, as named by the entry control.
	/// </summary>
	public enum ParameterFlag : long
	{
		ToggleList = ParamTypeFlag.ToggleList
	}

	/// <summary>
	/// Bits of PARAM_TypeFlags that give a parameter's value type to the formatter.
	/// </summary>
	public enum DataTypeFlag : long
	{
		DATE_TIME_ = ParamTypeFlag.FromClock | ParamTypeFlag.ToClock,
		_BOOL = ParamTypeFlag.AtJoint
	}
}
