/*
 * Declares an empty public Standards class with only a parameterless constructor.
 */
namespace TORLATIX.Data.Standards
{
    public class Standards
    {
        public Standards()
        {
        }
    }
}
