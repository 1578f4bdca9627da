/*
 * Groups fixed code strings for countries, languages and data types into nested static classes.
 * Country codes are between one and three letters long. Language and data type codes are three
 * letters each.
 */
namespace TORLATIX.Data.Standards
{
	public static class  CatalogTypes
	{
		#region COUNTRIES
		
		public static class CountryCodes
		{
			public static string AUSTRIA = "A";
			public static string GERMANY = "D";
			public static string SWITZERLAND = "CH";
			public static string ITALY = "I";
			public static string DENMARK = "DK";
			public static string ENGLAND = "UK";
			public static string USA = "USA";
			public static string AUSTRALIA = "AUS";
		}
		
		#endregion
		
		#region LANGUAGES
		
		public static class LanguageCodes
		{
			public static string GERMAN = "GER";
			public static string ENGLISH = "ENG";
			public static string ITALIEN = "ITA";
			public static string DANISH = "DAN";
			public static string FRENCH = "FRE";
			
		}
		#endregion
		
		#region DATA_TYPES
		
		/// <summary>
		/// Fields whose names start with an underscore keep that underscore as part of the name.
		/// </summary>
		public static class DataTypes
		{
			public static string SYSTEM = "SYS";
			public static string TEXT = "TXT";
			public static string _DECIMAL = "DEC";
			public static string INTEGER = "INT";
			public static string _BOOL = "BOL";
			public static string DATE = "DAT";
		}
		
		#endregion
	}
}
