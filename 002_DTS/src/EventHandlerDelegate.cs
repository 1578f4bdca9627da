/*
 * Provides a shared do-nothing EventHandler, so events can start out non-null.
 */
namespace DTS
{
	public class EventHandlerDelegate
	{
		public EventHandlerDelegate() { }

		public static System.EventHandler Empty =
			delegate { };
	}
}
