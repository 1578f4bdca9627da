/*
 * Limits an integer to the inclusive range min..max, returning the nearer bound when it lies
 * outside.
 */
namespace TORLATIX.Core
{
    public static class clsMath
    {
        /// <summary>
        /// value limited to min..max.
        /// </summary>
        public static int Clamp(int value, int min, int max)
        {
            if (value < min) return min;
            if (value > max) return max;
            return value;
        }
    }
}
