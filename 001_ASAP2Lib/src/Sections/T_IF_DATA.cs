/*
 * Holds an IF_DATA block whose first parameter names the interface it describes. Setup_Objects
 * must be called after construction to build the parsed content. Only the CANAPE_EXT name yields
 * an object; the other named cases are matched but left unparsed. The CANAPE_EXT constructor walks
 * the remaining raw tokens and recognises LINK_MAP, DISPLAY and VIRTUAL_CONVERSION keywords. Each
 * keyword reads a fixed number of following tokens by position.
 */
using System;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_IF_DATA : SectionBase
    {
        public enum Fields{ F_Name }
        public string P_Name { get { return Params[(int)Fields.F_Name]; } }

        public const string NAME__CANAPE_EXT = "CANAPE_EXT";
        public const string NAME__CANAPE_MODULE = "CANAPE_MODULE";
        public const string NAME__XCP = "XCP";
        public const string NAME__CANAPE_GROUP = "CANAPE_GROUP";

        /// <summary>
        /// Stays null unless Setup_Objects ran on a block named CANAPE_EXT.
        /// </summary>
        private CANAPE_EXT _canapeExt = null;

        public T_IF_DATA(KeyWords.Value v, List<string> items) : base(v, items) {
            ProcessParams<Fields>();
        }

        public void Setup_Objects()
        {
            switch (P_Name)
            {
                case NAME__CANAPE_EXT:
                    // Hands over the tokens left in _unprocessed_items, whose first entry
                    // CANAPE_EXT treats as its version number.
                    _canapeExt = new CANAPE_EXT(_unprocessed_items);
                    break;
                case NAME__CANAPE_MODULE:
                    break;
                case NAME__XCP:
                    break;
                case NAME__CANAPE_GROUP:
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Returns null before Setup_Objects has run, or for any other interface name.
        /// </summary>
        public CANAPE_EXT Get_CANAPE_EXT()
        {
            return _canapeExt;
        }

        /* CANAPE EXT - LINK_MAP, DISPLAY, VIRTUAL CONVERSION  */

        public class CANAPE_EXT
        {
            public string version_number = "";

            private LINK_MAP _linkMap = null;
            private DISPLAY _display = null;
            private VIRTUAL_CONVERSION _virtualConversion = null;

            public LINK_MAP Get_LINK_MAP()
            {
                return _linkMap;
            }

            public DISPLAY Get_DISPLAY()
            {
                return _display;
            }

            public VIRTUAL_CONVERSION Get_VIRTUAL_CONVERSION()
            {
                return _virtualConversion;
            }

            public CANAPE_EXT(List<string> items)
            {
                // An empty token list throws ArgumentOutOfRangeException here.
                version_number = items[0];

                // Starts at 1 because index 0 was consumed as the version number. Tokens that
                // match no keyword are skipped one at a time.
                for (short idx = 1; idx < items.Count; ++idx)
                {
                    switch (items[idx])
                    {
                        case LINK_MAP.NAME:
                            // The nested constructor reads from the token after the keyword. If
                            // fewer tokens than NUM follow, it throws. When a keyword repeats, the
                            // later occurrence replaces the earlier object.
                            _linkMap = new LINK_MAP(items, idx + 1);
                            // Example: LINK_MAP at idx 1 reads tokens 2 through 9. idx becomes 9,
                            // and the loop's ++idx lands on 10, the next keyword.
                            idx += LINK_MAP.NUM; // forward to next section
                            break;
                        case DISPLAY.NAME:
                            _display = new DISPLAY(items, idx + 1);
                            idx += DISPLAY.NUM; // forward to next section
                            break;
                        case VIRTUAL_CONVERSION.NAME:
                            _virtualConversion = new VIRTUAL_CONVERSION(items, idx + 1);
                            idx += VIRTUAL_CONVERSION.NUM; // forward to next section
                            break;
                        default:
                            break;
                    }
                }
            }

            public class LINK_MAP
            {
                public const string NAME = "LINK_MAP";
                /// <summary>
                /// Must equal the number of tokens the constructor reads, since CANAPE_EXT skips
                /// exactly this many.
                /// </summary>
                public const short NUM = 8;

                public string segment_name; // string - 8 characters
                public string base_address; // Hex
                public string address_extension; // Hex
                public string flag; // Byte (1 to 4 bits per value)
                public string offset; // Byte (2 to 4 Bits per value)
                public string public_set; // Enum
                public string enum_datatyp; // Data Type
                public string bit_offset; // Byte (1 to 4 Bits per value)


                /// <summary>
                /// Reads eight consecutive tokens starting at pos and keeps them as raw strings,
                /// without converting hex or enum values.
                /// </summary>
                public LINK_MAP(List<string> items, int pos)
                {
                    segment_name = items[pos];
                    base_address = items[pos + 1];
                    address_extension = items[pos + 2];
                    flag = items[pos + 3];
                    offset = items[pos + 4];
                    public_set = items[pos + 5];
                    enum_datatyp = items[pos + 6];
                    bit_offset = items[pos + 7];
                }
            }

            public class DISPLAY
            {
                public const string NAME = "DISPLAY";
                /// <summary>
                /// Matches the three tokens read by the constructor below.
                /// </summary>
                public const short NUM = 3;

                public string display_color; // Byte
                public string min_display_value; // Byte
                public string max_display_value; // Byte

                public DISPLAY(List<string> items, int pos)
                {
                    display_color = items[pos];
                    min_display_value = items[pos + 1];
                    max_display_value = items[pos + 2];
                }
            }

            public class VIRTUAL_CONVERSION
            {
                public const string NAME = "VIRTUAL_CONVERSION";
                /// <summary>
                /// A single token follows the keyword: the conversion formula name.
                /// </summary>
                public const short NUM = 1;

                public string conv_formula_name; // string

                public VIRTUAL_CONVERSION(List<string> items, int pos)
                {
                    conv_formula_name = items[pos];
                }
            }
        }
    }


}
