using System;

namespace TORLATIX.Core
{
    public static class clsWinAPI
    {
        /// <summary>
        /// Copies length bytes from source to destination (the blocks must not overlap).
        /// </summary>
        public static unsafe void CopyMemory(IntPtr destination, IntPtr source, uint length)
        {
            Buffer.MemoryCopy(source.ToPointer(), destination.ToPointer(), length, length);
        }
    }
}
