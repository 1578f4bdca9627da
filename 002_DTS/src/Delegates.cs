/*
 * Provides a shared do-nothing handler, so generic events can start out non-null.
 */
namespace DTS
{
	public class Delegates<T>
		where T : System.EventArgs
	{
		public Delegates() { }

		public static System.EventHandler<T> Empty =
			delegate { };
	}
}
