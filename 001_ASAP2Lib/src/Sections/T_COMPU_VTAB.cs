/*
 * Parses a verbal conversion table into O_VALUE_PAIRS, which T_COMPU_METHOD uses to map a raw
 * value to text and text back to a raw value. The constructor must run ProcessParams before
 * AutoGenVPs, because the pair count comes from the parsed header. The pairs themselves are read
 * from the start of _unprocessed_items.
 */
using System;
using System.Collections.Generic;
using System.Globalization;

namespace ASAP2Lib.Sections
{
    public class T_COMPU_VTAB : SectionBase
    {
        public enum Fields
        {
            F_Name, F_LongIdentifier, F_ConversionType, F_NumberValuePairs
        }

        /// <summary>
        /// Filled once, by the constructor, in the order the pairs appear; each lookup scans it
        /// linearly and returns the first match.
        /// </summary>
        public C_VALUE_PAIRS O_VALUE_PAIRS = new C_VALUE_PAIRS();

        public T_COMPU_VTAB(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
            AutoGenVPs();
        }

        public string P_Name { get { return Params[(int)Fields.F_Name]; } }
        public string P_LongIdentifier { get { return Params[(int)Fields.F_LongIdentifier]; } }
        public E_ConversionType.Values P_ConversionType { get { return E_ConversionType.ToValue(Params[(int)Fields.F_ConversionType]); } }
        public UInt16 P_NumberValuePairs { get { return Convert.ToUInt16(Params[(int)Fields.F_NumberValuePairs]); } }

        /// <summary>
        /// Consumes items two at a time: index 0 and 1 form the first pair, 2 and 3 the second. For
        /// example, a count of 2 with items 0, "OFF", 1, "ON" gives (0, OFF) and (1, ON). Fewer
        /// than 2·count items throws. Any surplus stays in _unprocessed_items, because only the
        /// consumed range is removed.
        /// </summary>
        private void AutoGenVPs()
        {
            int index = 0;
            if (_unprocessed_items.Count < P_NumberValuePairs * 2)
            {
                throw new Exception("Count of items in COMPU_VTAB not as expected!");
            }
            while(index < P_NumberValuePairs * 2)
            {
                // The string constructor parses the raw side invariantly, so a non-numeric raw
                // entry throws FormatException.
                C_VALUE_PAIR p = new C_VALUE_PAIR(_unprocessed_items[index], _unprocessed_items[index + 1]);
                O_VALUE_PAIRS.Add(p);
                index += 2;
            }
            _unprocessed_items.RemoveRange(0, P_NumberValuePairs * 2);
        }

        /// <summary>
        /// A raw value with its text, ordered by raw value and then by text when the raw values are
        /// equal under Common.FloatEqual.
        /// </summary>
        public class C_VALUE_PAIR : IComparable<C_VALUE_PAIR>
        {
            public float InValue;
            public string OutValue;
            public C_VALUE_PAIR(string p_in, string p_out)
            {
                InValue = float.Parse(p_in, NumberFormatInfo.InvariantInfo);
                OutValue = p_out;
            }
            public C_VALUE_PAIR(float p_in, string p_out)
            {
                InValue = p_in;
                OutValue = p_out;
            }

            public int CompareTo(C_VALUE_PAIR other)
            {
                if (Common.FloatEqual(InValue, other.InValue))
                {
                    if(OutValue == other.OutValue)
                    {
                        return 0;
                    }
                }
                // When the raw values are equal, a culture-sensitive string comparison of the
                // texts decides the order; equal raw values with equal text have already returned
                // 0.
                if (Common.FloatEqual(InValue, other.InValue))
                {
                    return OutValue.CompareTo(other.OutValue);
                }
                else
                {
                    return InValue.CompareTo(other.InValue);
                }
            }
        }

        public class C_VALUE_PAIRS : List<C_VALUE_PAIR>
        {
            /// <summary>
            /// Dictionary.Add throws ArgumentException if two pairs have exactly the same raw
            /// value.
            /// </summary>
            public Dictionary<float, string> ToDict()
            {
                Dictionary<float, string> dict = new Dictionary<float, string>();
                for (int i = 0; i < this.Count; i++)
                {
                    dict.Add(this[i].InValue, this[i].OutValue);
                }
                return dict;
            }

            public List<string> ToStrings()
            {
                List<string> strings = new List<string>();
                for (int i = 0; i < this.Count; i++)
                {
                    strings.Add(this[i].OutValue);
                }
                return strings;
            }

            /// <summary>
            /// Matches with Common.FloatEqual and returns the first pair's text, or an empty string
            /// when no pair matches.
            /// </summary>
            public string In_to_Out_Value(float in_value)
            {
                for (int i = 0; i < this.Count; i++)
                {
                    if (Common.FloatEqual(this[i].InValue, in_value))
                    {
                        return this[i].OutValue;
                    }
                }
                return "";
            }

            /// <summary>
            /// Uses an exact, case-sensitive text match and returns the first match. Unmatched text
            /// gives 0, the same result as a pair whose raw value is 0.
            /// </summary>
            public float Out_to_In_Value(string out_value)
            {
                for (int i = 0; i < this.Count; i++)
                {
                    if (this[i].OutValue == out_value)
                    {
                        return this[i].InValue;
                    }
                }
                return 0;
            }

        }
    }
}
