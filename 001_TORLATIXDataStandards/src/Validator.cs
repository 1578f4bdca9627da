namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Base class for data type validators
	/// </summary>
	public class Validator
	{
		/// <summary>
		/// 
		/// </summary>
		public Validator()
		{
		}
	}
}
