using System;

namespace TORLATIX.WinCan3D
{
    /// <summary>
    /// Event arguments carrying an arbitrary object
    /// </summary>
    public class WC3DEventArgs : EventArgs
    {
        /// <summary>
        /// The object passed with the event
        /// </summary>
        public object OBJ;

        /// <summary>
        /// Stores the reference as given; null is accepted and no copy is made.
        /// </summary>
        public WC3DEventArgs(object OBJ)
        { this.OBJ = OBJ; }
    }
}
