/*
 * Splits a semicolon-separated SHOWDIALOG message into nine named fields by position and picks the
 * INI key that the measured angle is stored under. Parse fills every field and returns null when
 * the message is null or has fewer than nine parts. ResultKey then maps the Parameter field to a
 * key name.
 */
using System;

namespace TORLATIX.PhotoAssistant
{
    /// <summary>
    /// The "SHOWDIALOG" parameters: nine positional fields separated by ';'
    /// (product;country;parameter;photo;diameter;unit;degree divisions;direction or pixels per mm;resource file).
    /// </summary>
    internal class clsShowDialogMessage
    {
        internal const int FieldCount = 9;

        internal string Product;
        internal string Country;
        internal string Parameter;
        internal string PhotoFile;
        internal int Diameter;
        internal string Unit;
        internal string DegreeDivisions;
        internal string DirectionOrPixelsPerMM;
        internal string ResourceFile;

        /// <summary>Nothing when fewer than nine fields arrive.</summary>
        internal static clsShowDialogMessage Parse(string message)
        {
            if (message == null)
                return null;

            // Parts beyond the ninth are ignored, and empty parts stay as empty strings, so
            // "a;;;;;;;;" (eight separators, nine parts) parses.
            string[] fields = message.Split(';');
            if (fields.Length < FieldCount)
                return null;

            clsShowDialogMessage m = new clsShowDialogMessage();
            m.Product = fields[0];
            m.Country = fields[1];
            m.Parameter = fields[2];
            m.PhotoFile = fields[3];
            // An empty or non-numeric diameter does not fail the parse: TryParse leaves Diameter
            // at 0.
            int.TryParse(fields[4], out m.Diameter);
            m.Unit = fields[5];
            m.DegreeDivisions = fields[6];
            m.DirectionOrPixelsPerMM = fields[7];
            m.ResourceFile = fields[8];
            return m;
        }

        /// <summary>The PA_TEMP.ini key the measured angle is kept under.</summary>
        internal string ResultKey
        {
            get
            {
                // Any other Parameter, including an empty or null one, falls back to the
                // bend-angle key.
                if (string.Equals(Parameter, "LATERALANGLE_DEG", StringComparison.OrdinalIgnoreCase))
                    return "LateralAngle_DEG";
                return "BendAngle_DEG";
            }
        }
    }
}
