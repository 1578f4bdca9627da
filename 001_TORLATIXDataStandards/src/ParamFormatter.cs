/*
 * Builds a display string from a template by replacing each parameter's placeholder with a
 * rendered fragment. The working text in m_fmtText accumulates across calls, so each FormatText,
 * FormatCheck or FormatClock call edits the result of the one before. Format restarts from the
 * original template and dispatches every in-use quantity to the matching method by its entry type.
 * After each replacement, Beautify tidies the doubled separators left where fragments are empty.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Drawing;
using TORLATIX.Data.Standards.UI;

namespace TORLATIX.Data.Standards
{
	public class ParamFormatter
	{
        /// <summary>
        /// Only the constructor that takes a catalog sets the style. Otherwise it stays Undefined
        /// and the ShortText separator rule never applies.
        /// </summary>
        private CatalogStyleFlag m_style = CatalogStyleFlag.Undefined;
        private string m_origText = "";
        private string m_fmtText = "";

        public ParamFormatter(string text)
        {
            m_origText = text;
            m_fmtText = text;
        }
        public ParamFormatter(string text, Catalog catalog)
        {
            m_origText = text;
            m_fmtText = text;
            m_style = (CatalogStyleFlag)catalog.Style;
        }
        public void Reset()
        {
        }
        /// <summary>
        /// Each Replace is a single pass, so a run of three spaces leaves two. Example: "Pipe ,,"
        /// becomes "Pipe ," after ",,", then "Pipe," after " ,", and the trim of spaces and commas
        /// gives "Pipe".
        /// </summary>
        private string Beautify(object text)
        {
            string temp = string.Concat(text);
            temp = temp.Replace("  ", " ");
            temp = temp.Replace(",,", ",");
            temp = temp.Replace(", ,", ",");
            temp = temp.Replace(" ,", ",");
            temp = temp.Replace(" :", ":");
            temp = temp.Replace("::", ":");
            temp = temp.Replace(":,", ":");
            temp = temp.Replace("%%", "%");

            return temp.Trim(new char[] { ' ', ',' });
        }
        /// <summary>
        /// Fragment order is separator, prefix, value, add-on, unit, suffix. Example: prefix
        /// "Length", value 5, unit "mm" and no format give ", Length 5mm". With ShortText and a
        /// numeric value the fragment is ": Length 5mm". A null param or null working text returns
        /// the text unchanged.
        /// </summary>
        public string FormatText(Param param, object value, string addOnValue)
        {
            if (param != null && m_fmtText != null)
            {
                string temp = ", ";
                if ((m_style & CatalogStyleFlag.ShortText) > 0)
                {
                    if (Lib.IsNumeric(value) || !string.IsNullOrEmpty(param.Unit))
                        temp = ": ";
                }
                try
                {
                    temp += string.IsNullOrEmpty(param.Prefix) ? "" : " " + param.Prefix;
                    // Here DisplayFmt is used as a whole composite format string, such as
                    // "{0:0.0}". FormatClock instead wraps it in braces itself.
                    temp += string.IsNullOrEmpty(param.DisplayFmt) ? " " + value : " " + (String.Format(param.DisplayFmt, value));
                    temp += (String.IsNullOrEmpty(addOnValue)) ? "" : addOnValue;
                    temp += !string.IsNullOrEmpty(param.Unit) ? param.Unit : "";

                    temp += string.IsNullOrEmpty(param.Suffix) ? "" : " " + param.Suffix;
                }
                catch (CatalogError ex)
                {
                    CatalogError._throw(this, ex, ErrorLevel.Low);
                }
                // Replaces every occurrence of the placeholder. If the placeholder is not in the
                // text, the text changes only through Beautify.
                m_fmtText = Beautify(m_fmtText.Replace(param.Placeholder, temp));
            }
        return m_fmtText;
    }
        public string FormatText(Param param, object value, string addOnValue, string nonFmtText)
        {
            // Discards the accumulated text and formats this parameter against the given text.
            m_fmtText = nonFmtText;
            return FormatText(param, value, addOnValue);
        }
        public string FormatCheck(Param param, object value)
        {
            if (param != null && m_fmtText != null)
            {
                string temp = ", ";
                // For boolean parameters, a true value renders ", prefix" and a false value
                // removes the placeholder entirely. Other types render ", prefix: value".
                if ((param.TypeFlags & (long)DataTypeFlag._BOOL) > 0)
                {
                    temp = Lib.ToBool(value) ? temp + param.Prefix : "";
                }
                else
                {
                    temp += param.Prefix + ": " + value;
                }
                m_fmtText = Beautify(m_fmtText.Replace(param.Placeholder, temp));
            }
            return m_fmtText;
        }
        public string FormatClock(Param param1, object fromValue, Param param2, object toValue)
        {
            //
            // Use the Param with '0'-offset for fromValue value
            // and the Param with '1'-offset for toValue value
            //

            if (param1 != null && m_fmtText != null)
            {
                // A parameter without the DATE_TIME_ flag returns "" but leaves m_fmtText
                // untouched.
                if ((param1.TypeFlags & (long)DataTypeFlag.DATE_TIME_) == 0)
                    return "";

                // Prefixes
                string temp = ", ";
                // The prefix holds two parts separated by ';'. The single-clock case reads
                // strParts[1], so its prefix must contain a ';'. Example: "from;at" gives "at" for
                // a single clock and "from" for a dual clock.
                String[] strParts = param1.Prefix.Split(new char[] { ';' });
                

                // A null from value removes the placeholder.
                if (fromValue == null)
                {
                    temp = "";
                }
                else
                {
                    string rep;
                    if (param2 == null) //  Single clock
                    {
                        rep = strParts[1];
                        if (Lib.ToInt(fromValue) >= 0)
                        {
                            temp += !string.IsNullOrEmpty(rep) ? " " + rep : "";
                            // The format is wrapped in braces. DisplayFmt "0:00" becomes "{0:00}",
                            // so 3 renders as "03", and with prefix "at" the fragment is ", at
                            // 03".
                            temp += string.IsNullOrEmpty(param1.DisplayFmt) ? " " + fromValue : " " + string.Format("{"+param1.DisplayFmt+"}", fromValue);
                            temp += !string.IsNullOrEmpty(param1.Unit) ? param1.Unit : "";
                            temp += string.IsNullOrEmpty(param1.Suffix) ? "" : " " + param1.Suffix;
                        }
                    }
                    else //  Dual clock
                    {
                        rep = strParts[0];
                        if (Lib.ToInt(fromValue) >= 0)
                        {
                            temp += !string.IsNullOrEmpty(rep) ? " " + strParts[0] : "";
                            temp += string.IsNullOrEmpty(param1.DisplayFmt) ? " " + fromValue : " " + string.Format("{"+param1.DisplayFmt+"}", fromValue);
                            temp += !string.IsNullOrEmpty(param1.Unit) ? param1.Unit : "";
                            temp += string.IsNullOrEmpty(param1.Suffix) ? "" : " " + param1.Suffix;
                        }
                        // Each end of a dual clock is omitted on its own when Lib.ToInt gives a
                        // negative value. The end value uses param2's own prefix, not the split
                        // prefix.
                        if (Lib.ToInt(toValue) >= 0)
                        {
                            temp += !string.IsNullOrEmpty(param2.Prefix) ? " " + param2.Prefix : "";
                            temp += string.IsNullOrEmpty(param2.DisplayFmt) ? " " + toValue : " " + string.Format("{"+param2.DisplayFmt+"}", toValue);
                            temp += !string.IsNullOrEmpty(param2.Unit) ? param2.Unit : "";
                            temp += string.IsNullOrEmpty(param2.Suffix) ? "" : " " + param2.Suffix;
                        }
                    }
                }
                m_fmtText = Beautify(m_fmtText.Replace(param1.Placeholder, temp));
            }
            return m_fmtText;
        }
        public string Format(List<ObsQuantValue> quantList)
        {
            // Restarts from the original template, so repeated calls do not compound. A null
            // template becomes "".
            m_fmtText = m_origText??"";
            foreach (ObsQuantValue quant in quantList)
            {
                // Skipped and unlisted entry types leave their placeholders in the text as they
                // are.
                if (!quant.InUse)
                    continue;

                switch (quant.QuantType)
                {
                    case ObsEntryTypeFlag.Memo:
                    case ObsEntryTypeFlag.ContinuousDefect:
                    case ObsEntryTypeFlag.Char1:
                    case ObsEntryTypeFlag.Other1:
                    case ObsEntryTypeFlag.Quant1:
                    case ObsEntryTypeFlag.Quant2:
                    case ObsEntryTypeFlag.Quant3:
                    case ObsEntryTypeFlag.Remarks:
                    case ObsEntryTypeFlag.Char2:
                    case ObsEntryTypeFlag.Other2:
                    case ObsEntryTypeFlag.Other3:
                        if(quant.ListAddOn != null)
                            FormatText(quant.Parameter1, quant.TextValue, quant.ListAddOn.Text);
                        else
                            FormatText(quant.Parameter1, quant.TextValue, null);
                        break;
                    case ObsEntryTypeFlag.AtJoint:
                        FormatCheck(quant.Parameter1, quant.OriginalValue);
                        break;
                    case ObsEntryTypeFlag.Clock:
                    case ObsEntryTypeFlag.Clock1:
                    case ObsEntryTypeFlag.Clock2:
                         // OriginalValue is unboxed as a Point. X is the from value and Y is the
                         // to value, passed to FormatClock with Parameter1 and Parameter2.
                         if (quant.OriginalValue != null)
			                FormatClock(quant.Parameter1, ((Point)(quant.OriginalValue)).X, quant.Parameter2, ((Point)quant.OriginalValue).Y);
		                else
			                FormatClock(quant.Parameter1, null, quant.Parameter2, null);
			            break;
		        }

            }
            return m_fmtText;
        }

        public string OriginalText
        {
            get { return m_origText; }
            // Setting the template also resets the working text, discarding earlier replacements.
            set { m_origText = m_fmtText = value; }
        }
        [ReadOnly(true)]
        public string FormattedText
        {
            get { return m_fmtText; }
        }
    }
}
