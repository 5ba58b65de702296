/*
 * Converts between raw values and physical text for one conversion-method section. After
 * construction, InitComponents must be called with the module so that table-based types can
 * resolve their referenced table into O_TAB or O_VTAB; until then the verbal-table branches find
 * O_VTAB null and leave their initial result. FLOAT_Value_to_PHYS chooses a formula by
 * P_ConversionType, takes coefficients from the COEFFS_LINEAR or COEFFS child section, and formats
 * the result with P_Format or a caller-supplied format. The PHYS_to_* methods parse physical text
 * back toward a raw value, and the INT variants wrap these paths.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_COMPU_METHOD : SectionBase
    {
        public const string NO_COMPU_METHOD_STR = "NO_COMPU_METHOD";
        /// <summary>
        /// Set only by InitComponents, and only for T_TAB_NOINTP; JsonIgnore keeps the referenced
        /// table out of this object's JSON.
        /// </summary>
        [JsonIgnore]
        public T_COMPU_TAB O_TAB;
        /// <summary>
        /// Set only by InitComponents, and only for T_TAB_VERB; the verbal-table branches below
        /// skip their lookup while it is null.
        /// </summary>
        [JsonIgnore]
        public T_COMPU_VTAB O_VTAB;

        /// <summary>
        /// Order gives the Params indices, from F_Name at 0 to F_Unit at 4.
        /// </summary>
        public enum Fields
        {
            F_Name, F_LongIdentifier, F_ConversionType, F_Format, F_Unit
        }
        public T_COMPU_METHOD(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public string P_Name { get { return Params[(int)Fields.F_Name]; } }
        public string P_LongIdentifier { get { return Params[(int)Fields.F_LongIdentifier]; } }
        public E_ConversionType.Values P_ConversionType { get { return E_ConversionType.ToValue(Params[(int)Fields.F_ConversionType]); } }
        public string P_Format { get { return Params[(int)Fields.F_Format]; } }

        public string P_Unit { get { return Common.FixDegreeChar(Params[(int)Fields.F_Unit]); } }

        /// <summary>
        /// The conversion branches below use this result without a null check.
        /// </summary>
        public T_COEFFS GetParam_COEFFS()
        {
            return GetParam<T_COEFFS>();
        }

        public T_COEFFS_LINEAR GetParam_COEFFS_LINEAR()
        {
            return GetParam<T_COEFFS_LINEAR>();
        }

        public T_COMPU_TAB_REF GetParam_COMPU_TAB_REF()
        {
            return GetParam<T_COMPU_TAB_REF>();
        }

        /// <summary>
        /// Reads P_ConversionTable from the COMPU_TAB_REF child and uses it as the key into the
        /// module's table or verbal-table dictionary. Conversion types other than the two table
        /// cases leave O_TAB and O_VTAB untouched.
        /// </summary>
        public void InitComponents(T_MODULE m)
        {
            switch (P_ConversionType)
            {
                case E_ConversionType.Values.T_TAB_NOINTP:
                    {
                        T_COMPU_TAB_REF r = GetParam_COMPU_TAB_REF();
                        O_TAB = m.DictCompuTab[r.P_ConversionTable];

                        break;
                    }

                case E_ConversionType.Values.T_TAB_VERB:
                    {
                        T_COMPU_TAB_REF r = GetParam_COMPU_TAB_REF();
                        O_VTAB = m.DictCompuVTab[r.P_ConversionTable];
                        break;
                    }

                default:
                    break;
            }
        }



        /// <summary>
        /// format or custom_format: presentation format, like "%3.1". %d will remove all decimal part
        /// </summary>
        /// <param name="v_float"></param>
        /// <param name="custom_format"></param>
        /// <returns></returns>
        string FormatValue(double v_float, string custom_format)
        {
            // An empty custom_format selects the section's own P_Format; any other string
            // overrides it, even whitespace.
            return Common.FormatNumber(v_float, custom_format == "" ? P_Format : custom_format);
        }

        /// <summary>
        /// Returns the physical value as text. T_IDENTICAL formats the input unchanged, T_LINEAR
        /// and T_RAT_FUNC compute a value before formatting it, and T_TAB_VERB returns the matching
        /// verbal text. Conversion types without a case throw.
        /// </summary>
        public string FLOAT_Value_to_PHYS(double v_float, string custom_format = "")
        {
            // custom_format: presentation format, like "%3.1". %d will remove all decimal part
            string result = "not found E_ConversionType, it must be bug!";
            switch (P_ConversionType)
            {
                case E_ConversionType.Values.T_IDENTICAL:
                    result = FormatValue(v_float, custom_format);
                    break;

                case E_ConversionType.Values.T_LINEAR:
                    {
                        T_COEFFS_LINEAR e = GetParam_COEFFS_LINEAR();
                        {
                            // Example: a = 2, b = 1 and a raw value of 3 give 2 * 3 + 1 = 7.
                            double phys_value_double = e.P_a * v_float + e.P_b;
                            result = FormatValue(phys_value_double, custom_format);
                        }
                        break;
                    }
                case E_ConversionType.Values.T_RAT_FUNC:
                    {
                        // PHYS_to_INT_Value evaluates this formula from physical to raw, so this
                        // branch inverts it, and it does so for only two coefficient shapes. Any
                        // other combination throws.
                        T_COEFFS e = GetParam_COEFFS();
                        double phys_value_double;
                        if (!Common.FloatZero(e.P_e))
                        {
                            // The non-short-circuit | evaluates all three tests; a nonzero a, b or
                            // d is rejected because the inversion below assumes raw = c / (e *
                            // phys + f).
                            if (!Common.FloatZero(e.P_a) | !Common.FloatZero(e.P_b) | !Common.FloatZero(e.P_d))
                            {
                                throw new Exception(MAGIC.G_EXPECTED_RESULT_FAILURE);
                            }
                            // Example: c = 10, f = 0, e = 2 and a raw value of 5 give (10 / 5 - 0)
                            // / 2 = 1; forward, 10 / (2 * 1 + 0) = 5. A raw value of 0 yields an
                            // infinity here rather than an exception.
                            phys_value_double = ((e.P_c / v_float) - e.P_f) / e.P_e;
                        }
                        else
                        {
                            // With e equal to zero the formula reduces to raw = (b * phys + c) /
                            // f, so a, d and e must be zero and b must be nonzero.
                            if (!Common.FloatZero(e.P_a) | !Common.FloatZero(e.P_d) | !Common.FloatZero(e.P_e))
                            {
                                throw new Exception(MAGIC.G_UNEXPECTED_COEFFS);
                            }
                            if (Common.FloatZero(e.P_b))
                            {
                                throw new Exception(MAGIC.DIVISION_DENAMETER_ZERO);
                            }
                            // Example: b = 2, c = 1, f = 1 and a raw value of 5 give (5 * 1 - 1) /
                            // 2 = 2; forward, (2 * 2 + 1) / 1 = 5.
                            phys_value_double =
                                ((v_float * e.P_f - e.P_c) / e.P_b);
                        }
                        result = FormatValue(phys_value_double, custom_format);
                        break;
                    }
                case E_ConversionType.Values.T_TAB_VERB:
                    // The raw value is narrowed to float so that it can be matched against the
                    // table's float inputs; an unmatched value yields an empty string.
                    if (O_VTAB != null)
                    {
                        string intval = O_VTAB.O_VALUE_PAIRS.In_to_Out_Value((float)v_float);
                        result = intval;
                    }
                    break;

                case E_ConversionType.Values.T_TAB_INTP:
                    break;

                case E_ConversionType.Values.T_TAB_NOINTP:
                    break;

                default:
                    throw new Exception(MAGIC.UNKNOWN_LINEAR_CONVERSION_TYPE);
            }
            return result;
        }

        public string INT_Value_to_PHYS(long v_int, string custom_format = "")
        {
            // The long widens implicitly to double, so integer raw values go through every float
            // branch; magnitudes above 2^53 lose precision in that conversion.
            return FLOAT_Value_to_PHYS(v_int, custom_format);
        }

        public string INT_Value_to_PHYS_With_Unit(long v_int, string custom_format = "")
        {
            // The unit is appended after MAGIC.SPACE, so the separator is present even when the
            // unit is empty.
            return INT_Value_to_PHYS(v_int, custom_format) + MAGIC.SPACE + P_Unit;
        }

        /// <summary>
        /// Parses the physical text, applies the reverse of the FLOAT_Value_to_PHYS conversion, and
        /// rounds to the nearest integer. Math.Round rounds halves to even, so 2.5 becomes 2 and
        /// 3.5 becomes 4. Unhandled conversion types return 0 instead of throwing.
        /// </summary>
        public long PHYS_to_INT_Value(string v_phys)
        {
            double result = 0;
            switch (P_ConversionType)
            {

                case E_ConversionType.Values.T_IDENTICAL:
                    result = Common.StringToSingle(v_phys);
                    break;

                case E_ConversionType.Values.T_LINEAR:
                    {
                        T_COEFFS_LINEAR e = GetParam_COEFFS_LINEAR();
                        // A zero slope would divide by zero, so it is rejected before the
                        // division.
                        if(Common.FloatZero(e.P_a))
                        {
                            throw new Exception(MAGIC.DNAMETER_IS_ZERO);
                        }
                        // Example: a = 2, b = 1 and physical "7" give (7 - 1) / 2 = 3.
                        result = (Common.StringToSingle(v_phys) - e.P_b) / e.P_a;
                        break;
                    }
                case E_ConversionType.Values.T_RAT_FUNC:
                    {
                        result = Common.StringToSingle(v_phys);
                        T_COEFFS e = GetParam_COEFFS();
                        {
                            // Evaluates (a·x² + b·x + c) / (d·x² + e·x + f) with x as the parsed
                            // physical value; b = 1, f = 2 and all others 0 turn x = 10 into 10 /
                            // 2 = 5.
                            double t = (e.P_a * result * result + e.P_b * result + e.P_c);
                            double r = (e.P_d * result * result + e.P_e * result + e.P_f);
                            // The denominator is narrowed to float before Common.FloatZero tests
                            // it.
                            if (Common.FloatZero((float)r))
                            {
                                throw new Exception(MAGIC.DNAMETER_IS_ZERO);
                            }
                            result = t / r;
                        }
                        break;
                    }
                case E_ConversionType.Values.T_TAB_VERB:
                    if (O_VTAB != null)
                    {
                        // Returns the raw input paired with exactly this text, or 0 when no pair
                        // matches.
                        result = O_VTAB.O_VALUE_PAIRS.Out_to_In_Value(v_phys);
                    }
                    break;

                default:
                    return 0;
            }
            return (long)Math.Round(result, 0);
        }

        /// <summary>
        /// Follows the same branches as PHYS_to_INT_Value but does not round, and unhandled
        /// conversion types throw. The rational branch narrows both sums and the quotient to float,
        /// so its result has float precision.
        /// </summary>
        public double PHYS_to_FLOAT_Value(string v_phys)
        {
            double result = 0;
            switch (P_ConversionType)
            {

                case E_ConversionType.Values.T_IDENTICAL:
                    result = Common.StringToSingle(v_phys);
                    break;

                case E_ConversionType.Values.T_LINEAR:
                    {
                        T_COEFFS_LINEAR e = GetParam_COEFFS_LINEAR();
                        if (Common.FloatZero(e.P_a))
                        {
                            throw new Exception(MAGIC.DIVISION_DENAMETER_ZERO);
                        }
                        result = (Common.StringToSingle(v_phys) - e.P_b) / e.P_a;
                        break;
                    }
                case E_ConversionType.Values.T_RAT_FUNC:
                    {
                        result = Common.StringToSingle(v_phys);
                        T_COEFFS e = GetParam_COEFFS();
                        {
                            float t = (float)(e.P_a * result * result + e.P_b * result + e.P_c);
                            float r = (float)(e.P_d * result * result + e.P_e * result + e.P_f);
                            if (Common.FloatZero(r))
                            {
                                throw new Exception(MAGIC.DIVISION_DENAMETER_ZERO);
                            }
                            result = (float)t / r;
                        }
                        break;
                    }
                case E_ConversionType.Values.T_TAB_VERB:
                    if (O_VTAB != null)
                    {
                        result = (float)O_VTAB.O_VALUE_PAIRS.Out_to_In_Value(v_phys);
                    }
                    break;

                default:
                    throw new Exception(MAGIC.PHYS_to_FLOAT_Value_Error);
            }
            return result;            
        }

        public string Get_Unit()
        {
            return P_Unit;
        }
    }
}
