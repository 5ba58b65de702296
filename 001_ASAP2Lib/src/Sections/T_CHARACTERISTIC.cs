/*
 * Models one characteristic entry: its positional parameters are read in the constructor, and
 * typed properties parse them again on each access. InitComponents must run before any conversion
 * or layout use. It resolves the record layout and the conversion from the module, initialises the
 * axis descriptions, and builds exactly one nested layout object (curve, map, value block, single
 * value or ASCII) chosen by the type parameter. Conversions between raw bytes, raw integer or
 * float values and physical text go through a fresh E_DataType, built from the record layout's
 * data type and the stored byte order, plus the optional conversion method. The nested classes
 * combine axes and cells into rows and columns and render them as text tables.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Globalization;

using Newtonsoft.Json;

namespace ASAP2Lib.Sections
{
    /// <summary>
    /// Nothing except the objects assigned in InitComponents is cached; every P_ property indexes
    /// Params and parses again, so repeated calls repeat the parsing work and the parsing
    /// exceptions.
    /// </summary>
    public class T_CHARACTERISTIC : SectionBase, ISectionPhys
    {
        /// <summary>
        /// InitComponents replaces this list with the axis descriptions found among the
        /// sub-entries. C_CURVE reads index 0, and C_MAP reads index 0 for rows and index 1 for
        /// columns, so the order of entries decides which axis is which.
        /// </summary>
        [JsonIgnore] public List<T_AXIS_DESCR> O_AxisDescr = new List<T_AXIS_DESCR>();//List<T_AXIS_DESCR> ist für das Serialisieren nicht zugreifbar

        /// <summary>
        /// Stays null until InitComponents runs; while it is null, the data type falls back to
        /// T_UBYTE and the data type size to 0.
        /// </summary>
        [JsonIgnore] public T_RECORD_LAYOUT O_Deposit = null;
        /// <summary>
        /// Stays null when the conversion name is NO_COMPU_METHOD. The PHYS conversions then fall
        /// back to plain number parsing and formatting, and the unit and combo helpers report
        /// nothing.
        /// </summary>
        [JsonIgnore] public T_COMPU_METHOD O_Conversion = null;

        /// <summary>
        /// InitComponents sets at most one of these five, matching P_Type; the others stay null,
        /// and a type outside the five cases leaves all of them null.
        /// </summary>
        [JsonIgnore] public C_MAP O_MAP = null;
        [JsonIgnore] public C_CURVE O_CURVE = null;
        [JsonIgnore] public C_VAL_BLK O_VAL_BLK = null;
        [JsonIgnore] public C_VALUE O_VALUE = null;
        [JsonIgnore] public C_ASCII O_ASCII = null;

        /// <summary>
        /// Set by InitComponents and handed to every E_DataType that the byte conversions
        /// construct.
        /// </summary>
        private bool m_least_significant_byte_first = false;

        //Die Reihenfolge muss dem sequentiellem Auftreten in der Datei entsprechen!
        public enum Fields
        {
            /// <summary>
            /// The enum values double as indexes into Params, so F_Name is 0, F_Address is 3 and
            /// F_UpperLimit is 8; reordering them changes which item each property reads.
            /// </summary>
            F_Name,
            F_LongIdentifier,
            F_Type,
            F_Address,
            F_Deposit,

            F_MaxDiff,
            F_Conversion,
            F_LowerLimit,
            F_UpperLimit
        }

        public T_CHARACTERISTIC(KeyWords.Value v, List<string> items) : base(v, items)
            {
                ProcessParams<Fields>();//immer im c'tor aller abgeleiteten Klassen !!!
        }

        //Performance für den Zugriff
        public string P_Name { get { return Params[(int)Fields.F_Name]; } }
        public string P_LongIdentifier { get { return Params[(int)Fields.F_LongIdentifier]; } }

        /// <summary>
        /// Returns the trimmed long identifier only when it is non-blank and differs from the
        /// trimmed name. For example, name "Kp" with long identifier " Kp " gives "", and "Gain
        /// factor" gives "Gain factor".
        /// </summary>
        public string Get_TextForHelpMessage()
        {
            if (!string.IsNullOrEmpty(this.P_LongIdentifier.Trim()))
            {
                if (this.P_Name.Trim() == this.P_LongIdentifier.Trim()) return "";
                return this.P_LongIdentifier.Trim();
            }
            return "";
        }

        public E_Type.Values P_Type { get { return E_Type.ToValue(Params[(int)Fields.F_Type]); } }
        /// <summary>
        /// A case-insensitive "0x" prefix selects a base-16 parse of the remainder; anything else
        /// is parsed as base 10. So "0x1A00" gives 6656 and "4096" gives 4096. Text that is not a
        /// valid unsigned 32-bit number makes Convert.ToUInt32 throw.
        /// </summary>
        public UInt32 P_Address { get { String s = Params[(int)Fields.F_Address]; return s.StartsWith("0x", StringComparison.OrdinalIgnoreCase) ? Convert.ToUInt32(s.Remove(0, 2), 16) : Convert.ToUInt32(s, 10); } }

        public string P_Deposit { get { return Params[(int)Fields.F_Deposit]; } }

        /// <summary>
        /// The invariant culture makes "0.5" parse the same under every locale; text that is not a
        /// number throws a FormatException.
        /// </summary>
        public double P_MaxDiff { get { return double.Parse(Params[(int)Fields.F_MaxDiff], CultureInfo.InvariantCulture); } }
        public string P_Conversion { get { return Params[(int)Fields.F_Conversion]; } }

        public double P_LowerLimit 
        { 
            get 
            {
                double res = double.Parse(Params[(int)Fields.F_LowerLimit], CultureInfo.InvariantCulture);
                // For example, an entry of "-1e30" comes back as the clamp value, while "-100"
                // passes through unchanged; Get_LowerLimit casts whatever is returned here to
                // decimal.
                if (res < -7.922816251426434E28) return -7922816251426434000000000000.0; //sehr kleine Werte werden begrenzt, da double.MinValue nicht JSON serialisiert wird
                return res;
            }
        }

        public double P_UpperLimit 
        {
            get
            {
                double res = double.Parse(Params[(int)Fields.F_UpperLimit], CultureInfo.InvariantCulture);
                // For example, "1e30" is returned as the clamp value, while "255" is returned
                // unchanged; Get_UpperLimit casts this result to decimal.
                if (res > 7.922816251426434E28) return 7922816251426434000000000000.0; //sehr große Werte werden begrenzt, da double.MaxValue nicht JSON serialisiert wird
                return res;
            }
        }

        /// <summary>
        /// Each of these checks parses the type parameter again through P_Type.
        /// </summary>
        [JsonIgnore] public bool Is_Type_VAL_BLK { get { return P_Type == E_Type.Values.T_VAL_BLK; } }
        [JsonIgnore] public bool Is_Type_CURVE { get { return P_Type == E_Type.Values.T_CURVE; } }
        [JsonIgnore] public bool Is_Type_MAP { get { return P_Type == E_Type.Values.T_MAP; } }
        [JsonIgnore] public bool Is_Type_VALUE { get { return P_Type == E_Type.Values.T_VALUE; } }
        [JsonIgnore] public bool Is_Type_ASCII { get { return P_Type == E_Type.Values.T_ASCII; } }

        /// <summary>
        /// These wrappers return the matching optional sub-entry; the callers in this class treat a
        /// null result as "entry not present".
        /// </summary>
        public T_MATRIX_DIM GetParam_MATRIX_DIM() { return GetParam<T_MATRIX_DIM>(); }
        public T_NUMBER GetParam_NUMBER() { return GetParam<T_NUMBER>(); }
        public T_PHYS_UNIT GetParam_PHYS_UNIT() { return GetParam<T_PHYS_UNIT>(); }
        public T_ECU_ADDRESS_EXTENSION GetParam_ECU_ADDRESS_EXTENSION() { return GetParam<T_ECU_ADDRESS_EXTENSION>(); }
        public T_FORMAT GetParam_FORMAT() { return GetParam<T_FORMAT>(); }
        public T_BIT_MASK GetParam_BIT_MASK() { return GetParam<T_BIT_MASK>(); }
        public T_READ_ONLY GetParam_READ_ONLY() { return GetParam<T_READ_ONLY>(); }

        /// <summary>
        /// Falls back to an empty string when there is no FORMAT entry, so that Get_FormatString
        /// can try the conversion's format next.
        /// </summary>
        private string GetFormatStringFromParam() { T_FORMAT format = GetParam_FORMAT(); return format !=null ? format.P_FormatString : ""; }
        private string GetFormatStringFromConversion() { return O_Conversion == null ? "" : O_Conversion.P_Format; }
        private List<T_AXIS_DESCR> Getters_AXIS_DESCR() { return GetList<T_AXIS_DESCR>(); }

        public string Get_Name() { return P_Name; }
        public UInt32 Get_Address() { return P_Address; }

        public E_DataType.Values Get_DataType() { return GetDataType(); }
        /// <summary>
        /// Data type and size both depend on O_Deposit, so before InitComponents every byte
        /// conversion treats the value as T_UBYTE.
        /// </summary>
        private E_DataType.Values GetDataType() { return O_Deposit == null ? E_DataType.Values.T_UBYTE : O_Deposit.Get_DataType(); }
        public string Get_RECORD_LAYOUT__DataType_String() { return E_DataType.ToString(GetDataType()); }
        /// <summary>
        /// A size of 0 turns the hex helpers' format into "X0", which prints the minimum number of
        /// digits; for example, 255 becomes "0xFF".
        /// </summary>
        public Byte Get_RECORD_LAYOUT__DataType_Size() { return O_Deposit == null ? (byte)0 : O_Deposit.Get_DataType_Size(); }

        [JsonIgnore] public bool LeastSignificantByteFirst { get { return m_least_significant_byte_first; } }

        /// <summary>
        /// The record layout and the conversion are looked up by the names held in the parameters.
        /// The axis descriptions are initialised before the switch because the C_CURVE and C_MAP
        /// constructors take this object and read O_AxisDescr, and the cell objects read the record
        /// layout through it.
        /// </summary>
        public void InitComponents(T_MODULE m, bool least_significant_byte_first)
        {
            m_least_significant_byte_first = least_significant_byte_first;
            //params
            O_Deposit = m.DictRecordLayout[P_Deposit];
            // The literal name NO_COMPU_METHOD skips the lookup and leaves O_Conversion as it was,
            // which is null on a first call.
            if (P_Conversion != "NO_COMPU_METHOD") O_Conversion = m.DictCompuMethod[P_Conversion];
            O_AxisDescr = Getters_AXIS_DESCR();//holt die Liste mit den 'AXIS_DESCR'
            foreach (T_AXIS_DESCR ad in O_AxisDescr)
            {
                ad.InitComponents(m, least_significant_byte_first);//die ad's benötigen für die Initialisierung die Elemente aus T_MODULE

            }
            //mandatory objects
            switch (P_Type)
            {
                // Calling InitComponents again replaces the layout object of the current type with
                // a new one built from the current state.
                case E_Type.Values.T_CURVE: O_CURVE = new C_CURVE(this); break;
                case E_Type.Values.T_MAP: O_MAP = new C_MAP(this); break;
                case E_Type.Values.T_VAL_BLK: O_VAL_BLK = new C_VAL_BLK(this); break;
                case E_Type.Values.T_VALUE: O_VALUE = new C_VALUE(this); break;
                case E_Type.Values.T_ASCII: O_ASCII = new C_ASCII(this); break;
            }
        }

        /// <summary>
        /// For example, name "Kp" with unit " rpm " gives "Kp [rpm]"; a blank unit gives just "Kp".
        /// </summary>
        public string Get_Title()//keine Hex-Adresse
        {
            if (Get_Unit().Trim().Length == 0) return P_Name;
            return P_Name + " [" + Get_Unit().Trim() + "]";
        }

        /// <summary>
        /// When a BIT_MASK entry exists the lower limit is forced to 0 and the stored limit is
        /// ignored; FLOAT64 data types throw; every other type returns the stored limit converted
        /// to decimal.
        /// </summary>
        public decimal Get_LowerLimit()
        {
            if (this.Has_BitMask()) return decimal.Zero;
            E_DataType.Values x = GetDataType();
            switch (x)
            {
                case E_DataType.Values.T_FLOAT64_IEEE: throw new Exception("Unsupported data type: ");
                default: return (decimal) P_LowerLimit;
            }
        }

        public decimal Get_UpperLimit()
        {
            // With a mask the upper limit is 2^n − 1, where n comes from MaskNumberOfOne; for
            // example, n = 3 gives 8 − 1 = 7, whatever the stored upper limit says.
            if (Has_BitMask())
            {
                int BitNumber = E_DataType.MaskNumberOfOne(Get_BitMask());
                return ((decimal)Math.Pow(2, BitNumber)) - decimal.One;
            }
            E_DataType.Values x = GetDataType();
            switch (x)
            {
                case E_DataType.Values.T_FLOAT64_IEEE: throw new Exception("Unsupported data type: ");
                default: return (decimal) P_UpperLimit;
            }
        }



        /// <summary>
        /// The decimal limit is cast back to double for formatting, so the FLOAT64 exception from
        /// Get_LowerLimit also surfaces here.
        /// </summary>
        public string FormattedLowerLimit()
        {
            return Common.FormatNumber((double)Get_LowerLimit(), Get_FormatString() );
        }

        public string FormattedUpperLimit()
        {
            return Common.FormatNumber((double)Get_UpperLimit(), Get_FormatString() );
        }

        /// <summary>
        /// A FORMAT sub-entry takes precedence over the conversion's format; the result is empty
        /// only when neither provides one.
        /// </summary>
        public string Get_FormatString()
        {
            string fmt = GetFormatStringFromParam();
            if (fmt == "") fmt = GetFormatStringFromConversion();
            return fmt;
        }

        /// <summary>
        /// Returns 0 for an empty format; otherwise the count is derived from the format text by
        /// Common.GetDecimalPlaces.
        /// </summary>
        public Byte Get_DecimalPlaces()
        {
            string fmt = Get_FormatString();
            if (fmt == "") return (Byte) 0;
            return Common.GetDecimalPlaces(fmt);
        }

        public string Get_Type_String()
        {
            return E_Type.ToString(P_Type);
        }

        /// <summary>
        /// Get_BitMask returns UInt32.MaxValue when there is no BIT_MASK entry, so an all-ones mask
        /// is passed in that case.
        /// </summary>
        public long Bytes_to_INT_Value(Byte[] b, UInt16 offset)
        {
            E_DataType dt = new E_DataType(GetDataType(), LeastSignificantByteFirst);
            return dt.Convert_Bytes_To_INT_Value(ref b, offset, this.Get_BitMask());
        }

        /// <summary>
        /// The float path passes no bit mask, so BIT_MASK has no effect on float decoding.
        /// </summary>
        public float Bytes_to_FLOAT_Value(Byte[] b, UInt16 offset)
        {
            E_DataType dt = new E_DataType(GetDataType(), LeastSignificantByteFirst);
            return dt.Convert_Bytes_To_FLOAT_Value(ref b, offset);
        }

        public Byte[] INT_Value_to_Bytes(long v_int)
        {
            E_DataType dt = new E_DataType(GetDataType(), LeastSignificantByteFirst);
            return dt.Convert_INT_Value_To_Bytes(v_int);
        }

        public Byte[] FLOAT_Value_to_Bytes(double v_float)
        {
            E_DataType dt = new E_DataType(GetDataType(), LeastSignificantByteFirst);
            return dt.Convert_FLOAT_Value_To_Bytes(ref v_float);
        }

        /// <summary>
        /// FLOAT32 goes through the float conversion, FLOAT64 throws, and every other data type is
        /// treated as an integer: the text is converted by the conversion method (or parsed
        /// directly) and then encoded.
        /// </summary>
        public Byte[] PHYS_to_Bytes(string v_phys)
        {
            E_DataType.Values et = GetDataType();
            switch (et)
            {

                case E_DataType.Values.T_FLOAT32_IEEE:
                    {
                        float value = PHYS_to_FLOAT_Value(v_phys);
                        return FLOAT_Value_to_Bytes(value);
                    }
                case E_DataType.Values.T_FLOAT64_IEEE:
                    {
                        throw new Exception("Unsupported data type: ");
                    }
                default:
                    {
                        long value = PHYS_to_INT_Value(v_phys);
                        return INT_Value_to_Bytes(value);
                    }
            }
        }

        /// <summary>
        /// Always decodes from offset 0. The digit count is twice the data type size, so a 2-byte
        /// value of 0x1F prints as "0x001F"; the X precision is a minimum, so longer values are not
        /// cut off.
        /// </summary>
        public string Bytes_to_HEX_String(Byte[] b)
        {
            long value = Bytes_to_INT_Value(b, 0);
            int size = Get_RECORD_LAYOUT__DataType_Size();
            return "0x" + value.ToString("X" + (size * 2).ToString());
        }

        /// <summary>
        /// Same formatting as Bytes_to_HEX_String, but the value comes from physical text, so it
        /// passes through the conversion method first.
        /// </summary>
        public string PHYS_to_HEX_String(string v_phys)
        {
            long value = PHYS_to_INT_Value(v_phys);
            int size = Get_RECORD_LAYOUT__DataType_Size();
            return "0x" + value.ToString("X" + (size * 2).ToString());
        }


        /// <summary>
        /// Without a conversion method the parsed number is cast to long, which truncates toward
        /// zero; for example, a parsed 3.7 becomes 3 and -3.7 becomes -3.
        /// </summary>
        public long PHYS_to_INT_Value(string v_phys)
        {
            if (O_Conversion == null) return (long)Common.StringToSingle(v_phys);
            return O_Conversion.PHYS_to_INT_Value(v_phys);
        }
        public float PHYS_to_FLOAT_Value(string v_phys)
        {
            if (O_Conversion == null) return (float)Common.StringToSingle(v_phys);
            return (float)O_Conversion.PHYS_to_FLOAT_Value(v_phys);
        }

        /// <summary>
        /// Without a conversion method the raw integer is printed with plain ToString and ignores
        /// the format string, unlike the float path below.
        /// </summary>
        public string INT_Value_to_PHYS(long v_int)
        {
            if (O_Conversion == null) return v_int.ToString();
            return O_Conversion.INT_Value_to_PHYS(v_int, Get_FormatString());
        }
        public string FLOAT_Value_to_PHYS(double v_float)
        {
            if (O_Conversion == null) return Common.FormatNumber(v_float, Get_FormatString());
            return O_Conversion.FLOAT_Value_to_PHYS(v_float, Get_FormatString());
        }

        /// <summary>
        /// FLOAT64 yields the text "unsupported" here rather than throwing, unlike PHYS_to_Bytes,
        /// so display code gets a placeholder.
        /// </summary>
        public string Bytes_to_PHYS(Byte[] b, UInt16 offset)
        {
            E_DataType.Values et = GetDataType();
            switch (et)
            {

                case E_DataType.Values.T_FLOAT32_IEEE:
                    {
                        float value = Bytes_to_FLOAT_Value(b, offset);
                        return FLOAT_Value_to_PHYS(value);
                    }
                case E_DataType.Values.T_FLOAT64_IEEE:
                    {
                        return "unsupported";
                    }
                default:
                    {
                        long value = Bytes_to_INT_Value(b, offset);
                        return INT_Value_to_PHYS(value);
                    }
            }
        }

        /// <summary>
        /// A PHYS_UNIT sub-entry takes precedence over the conversion's unit; the result is an
        /// empty string when neither exists.
        /// </summary>
        public string Get_Unit()
        {
            T_PHYS_UNIT unit = GetParam_PHYS_UNIT();
            if (unit != null) return unit.P_Unit;
            if (O_Conversion == null) return "";
            return O_Conversion.P_Unit;
        }

        /// <summary>
        /// Only a conversion of type T_TAB_VERB counts as a combo; every other case, including a
        /// missing conversion, returns false.
        /// </summary>
        public bool Is_Combo()
        {
            if (this.O_Conversion == null) return false;
            if (this.O_Conversion.P_ConversionType == E_ConversionType.Values.T_TAB_VERB) return true;
            return false;
        }

        /// <summary>
        /// Not a combo gives an empty array; otherwise the texts come from the conversion's verbal
        /// table value pairs.
        /// </summary>
        public string[] Combo_Values()
        {
            List<string> ss = new List<string>();
            if (!this.Is_Combo()) return ss.ToArray();
            //nehme das VTAB
            return this.O_Conversion.O_VTAB.O_VALUE_PAIRS.ToStrings().ToList<string>().ToArray<string>();
        }

        /// <summary>
        /// Unlike Combo_Values, this returns null rather than an empty collection when the
        /// conversion is not a combo, so callers must check for null.
        /// </summary>
        public Dictionary<float, string> Combo_Values_Dict()
        {
            if (!this.Is_Combo()) return null;
            //nehme das VTAB
            return this.O_Conversion.O_VTAB.O_VALUE_PAIRS.ToDict();
        }

        /// <summary>
        /// Lower-cases the caller's values array in place, then returns the position of the first
        /// candidate, in candidate order, that appears among the values, or -1. For example, values
        /// {"Yes","True"} with candidates {"true","yes","1"} return 1, the position of "true".
        /// </summary>
        private int Phys_Is_In(string[] values, string[] candidates)
        {
            for (int i = 0; i < values.Length; i++)
            {
                values[i] = values[i].ToLower();
            }
            for (int j = 0; j < candidates.Length; j++)
            {
                int a = Array.IndexOf<string>(values, candidates[j].ToLower());
                if (a >= 0) return a;
            }
            return -1;
        }

        /// <summary>
        /// Picks the combo entry that reads as true or false; the result is an empty string when
        /// the characteristic is not a combo or no entry matches.
        /// </summary>
        public string Combo_Value_Get_CheckBox_Phys(bool value)
        {
            if (!this.Is_Combo()) return "";
            string[] values = this.Combo_Values();
            int wantedIndex = -1;
            if (value)
            {
                wantedIndex = this.Phys_Is_In(values, new string[]{"true","yes","1"});
            }
            else
            {
                wantedIndex = this.Phys_Is_In(values, new string[]{"false","no","0"});
            }
            if (wantedIndex < 0) return "";
            // Combo_Values is called again because Phys_Is_In lower-cased the first array; the
            // fresh array returns the entry with its original casing.
            return this.Combo_Values()[wantedIndex];
        }

        /// <summary>
        /// Only the given text is checked against the true-like words, not the combo entries; for
        /// example, "YES" and "1" return true, while "on" returns false.
        /// </summary>
        public bool Combo_Value_Is_CheckBox_True(string phys)
        {
            if (!this.Is_Combo()) return false;
            string[] candidates = new string[]{"true","yes","1"};
            int index = this.Phys_Is_In(new string[]{phys.ToLower()}, candidates);
            if (index >= 0) return true;
            return false;
        }

        /// <summary>
        /// Exactly two entries are required, one matching a true-like word and one matching a
        /// false-like word; for example, {"0","1"} qualifies, but {"Off","On"} does not.
        /// </summary>
        public bool Could_Be_CheckBox()
        {
            if (!this.Is_Combo()) return false;
            string[] values = this.Combo_Values();
            if (values.Length != 2) return false;
            if (this.Phys_Is_In(values, new string[] { "true", "yes", "1" }) == -1) return false;
            if (this.Phys_Is_In(values, new string[] { "false", "no", "0" }) == -1) return false;
            return true;
        }

        /// <summary>
        /// Each combo entry is trimmed before comparison, but v_phys is not, and the comparison is
        /// case-sensitive; for example, " On" matches "On", while "on" does not.
        /// </summary>
        public int Combo_Index(string v_phys)
        {
            if (!this.Is_Combo()) return -1;
            string[] values = this.Combo_Values();
            for (int i = 0; i < values.Length; i++)
            {
                if(values[i].Trim() == v_phys)
                {
                    return i;
                }
            }
            return -1;
        }

        /// <summary>
        /// Returns the all-ones UInt32.MaxValue when there is no BIT_MASK entry.
        /// </summary>
        public UInt32 Get_BitMask()
        {
            T_BIT_MASK bm = GetParam_BIT_MASK();
            if (bm == null) return UInt32.MaxValue;
            return bm.P_Mask;
        }

        public bool Has_BitMask()
        {
            return GetParam_BIT_MASK() != null;
        }

        public bool Is_ReadOnly()
        {
            return GetParam_READ_ONLY() != null;
        }

        /// <summary>
        /// A NUMBER entry takes precedence; otherwise the three matrix dimensions are multiplied,
        /// so 4 × 3 × 1 gives 12; a single value is assumed when neither entry exists.
        /// </summary>
        public int NumberOfValues()
        {
            T_NUMBER nb = GetParam_NUMBER();
            if (nb != null) return nb.P_Number;
            T_MATRIX_DIM md = GetParam_MATRIX_DIM();
            if (md != null) return (int)md.P_xDim * (int)md.P_yDim * (int)md.P_zDim;
            return 1;
        }

        /// <summary>
        /// Always exactly one row; the column count comes from the one axis description, and
        /// FIXED_Y and Y are always null.
        /// </summary>
        public class C_CURVE : I_BASE_MAP
        {
            private M_AXIS m_X = null;
            private M_FIXED_AXIS m_FIXED_X = null;
            private M_CELLS m_C = null;

            public M_AXIS X { get { return m_X; } }
            public M_AXIS Y { get { return null; } }
            public M_FIXED_AXIS FIXED_X { get { return m_FIXED_X; } }
            public M_FIXED_AXIS FIXED_Y { get { return null; } }
            public M_CELLS C { get { return m_C; } }

            public UInt16 NumRows { get { return (UInt16)1; } }
            /// <summary>
            /// A standard axis takes precedence over a fixed axis; the count is 0 when neither was
            /// built.
            /// </summary>
            public UInt16 NumCols { get { if (m_X != null) return (UInt16)m_X.NumPoints; if (m_FIXED_X != null) return (UInt16)m_FIXED_X.NumPoints; return (UInt16) 0; } }

            /// <summary>
            /// Only the first axis description is used, and an empty list makes the indexer throw.
            /// Any attribute other than COM_AXIS or FIX_AXIS throws; the cell count equals the
            /// number of axis points because NumRows is 1.
            /// </summary>
            public C_CURVE(T_CHARACTERISTIC s)
            {
                var adescr = s.O_AxisDescr;
                switch (adescr[0].P_Attribute)
                {
                    case E_AxisPointsType.Values.T_COM_AXIS: m_X = new M_AXIS(adescr[0]); break;
                    case E_AxisPointsType.Values.T_FIX_AXIS: m_FIXED_X = new M_FIXED_AXIS(adescr[0]); break;
                    default: throw new Exception("Not supported");
                }
                m_C = new M_CELLS(s, (UInt16)(this.NumRows * this.NumCols));
                return;
            }

            /// <summary>
            /// The widest text among the axis values and the cells becomes the common column width
            /// used by ToString.
            /// </summary>
            public byte MaxLength()
            {
                byte res = 0;
                byte m = X == null ? (byte)0 : X.MaxLength();
                if (res < m) { res = m; }
                byte n = Y == null ? (byte)0 : Y.MaxLength();
                if (res < n) { res = n; }
                byte l = C.MaxLength();
                if (res < l) { res = l; }
                return res;
            }

            /// <summary>
            /// Phys values are refreshed first, so the text reflects the current cell data. The
            /// loops run one row and one column beyond the counts because row 0 and column 0 hold
            /// headers. For example, 3 axis points give a header line followed by one line holding
            /// an empty row label and the 3 cells.
            /// </summary>
            public override string ToString()
            {
                if (this.X != null) this.X.RefreshPhysValues();
                if (this.Y != null) this.Y.RefreshPhysValues();
                this.C.RefreshPhysValues();
                byte caption_len = MaxLength();
                // For example, a width of 5 gives "{0,-5}\t", a left-aligned field followed by a
                // tab.
                string fs = "{0,-" + caption_len.ToString() + "}" + "\x009";
                int cell_index = 0;
                string res = "";
                int row_index = 0;
                while (row_index <= NumRows)
                {
                    for (int col_index = 0; col_index <= NumCols; col_index++)
                    {
                        if (row_index == 0)
                        {
                            // With a fixed axis, X is null, so the header cells are printed empty.
                            if (col_index == 0) res = string.Format(fs, "COL-ATTR+COL"); else res += string.Format(fs, X == null ? (object)"" : X.PhysValues[col_index - 1]);
                        }
                        else
                        {
                            if (col_index == 0) res += string.Format(fs, Y == null ? (object)"" : Y.PhysValues[row_index - 1]);
                            else
                            {
                                res += string.Format(fs, C.PhysValues[cell_index]);
                                cell_index++;
                            }
                        }
                    }
                    res += "\n";
                    row_index++;
                }
                return res;
            }

            /// <summary>
            /// Splits the table into lines and drops empty entries, so the trailing newline adds no
            /// blank line.
            /// </summary>
            public string[] ToStrings()
            {
                return this.ToString().Split(new char[]{'\n'}, StringSplitOptions.RemoveEmptyEntries).ToArray<string>();
            }
        }

        /// <summary>
        /// Needs at least two axis descriptions: index 1 becomes the column (X) axis and index 0
        /// the row (Y) axis.
        /// </summary>
        public class C_MAP : I_BASE_MAP
        {
            private M_AXIS m_X = null;
            private M_AXIS m_Y = null;
            private M_FIXED_AXIS m_FIXED_X = null;
            private M_FIXED_AXIS m_FIXED_Y = null;
            private M_CELLS m_C = null;

            public M_AXIS X { get { return m_X; } }
            public M_AXIS Y { get { return m_Y; } }
            public M_FIXED_AXIS FIXED_X { get { return m_FIXED_X; } }
            public M_FIXED_AXIS FIXED_Y { get { return m_FIXED_Y; } }
            public M_CELLS C { get { return m_C; } }

            /// <summary>
            /// Row and column counts come from whichever axis kind was built, with a standard axis
            /// ahead of a fixed one, and are 0 when neither exists.
            /// </summary>
            public UInt16 NumRows { get { if (this.m_Y != null) return (UInt16)this.m_Y.NumPoints; if (this.m_FIXED_Y != null) return (UInt16)this.m_FIXED_Y.NumPoints; return (UInt16) 0; } }
            public UInt16 NumCols { get { if (this.m_X != null) return (UInt16)this.m_X.NumPoints; if (this.m_FIXED_X != null) return (UInt16)this.m_FIXED_X.NumPoints; return (UInt16) 0; } }

            public C_MAP(T_CHARACTERISTIC s)
            {
                var adescr = s.O_AxisDescr;
                if(adescr[1].P_Attribute== E_AxisPointsType.Values.T_COM_AXIS) m_X = new M_AXIS(adescr[1]);
                else if(adescr[1].P_Attribute == E_AxisPointsType.Values.T_FIX_AXIS) m_FIXED_X = new M_FIXED_AXIS(adescr[1]); 
                else throw new Exception("Not supported");
                switch (adescr[0].P_Attribute)
                {
                    case E_AxisPointsType.Values.T_COM_AXIS: m_Y = new M_AXIS(adescr[0]); break;
                    case E_AxisPointsType.Values.T_FIX_AXIS: m_FIXED_Y = new M_FIXED_AXIS(adescr[0]); break;
                    default: throw new Exception("Not supported");
                }
                // For example, 4 row points and 3 column points give 12 cells, which ToString
                // consumes row by row, left to right.
                m_C = new M_CELLS(s, (UInt16) (this.NumRows * this.NumCols));
                return;
            }

            public byte MaxLength()
            {
                byte res = 0;
                byte m = X == null ? (byte)0 : X.MaxLength();
                if (res < m) { res = m; }
                byte n = Y == null ? (byte)0 : Y.MaxLength();
                if (res < n) { res = n; }
                byte l = C.MaxLength();
                if (res < l) { res = l; }
                return res;
            }

            /// <summary>
            /// Produces NumRows + 1 lines: a header line with the X values, then one line per Y
            /// value followed by that row's cells; for example, 2 rows and 3 columns give 3 lines.
            /// </summary>
            public override string ToString()
            {
                if (this.X != null) this.X.RefreshPhysValues();
                if (this.Y != null) this.Y.RefreshPhysValues();
                this.C.RefreshPhysValues();
                byte caption_len = MaxLength();
                string fs = "{0,-" + caption_len.ToString() + "}" + "\x009";
                int cell_index = 0;
                string res = "";
                int row_index = 0;
                while (row_index <= NumRows)
                {
                    for (int col_index = 0; col_index <= NumCols; col_index++)
                    {
                        if (row_index == 0)
                        {
                            if (col_index == 0) res = string.Format(fs, "COL-ATTR+COL"); else res += string.Format(fs, X == null ? (object)"" : X.PhysValues[col_index - 1]);
                        }
                        else
                        {
                            if (col_index == 0) res += string.Format(fs, Y == null ? (object)"" : Y.PhysValues[row_index - 1]);
                            else
                            {
                                res += string.Format(fs, C.PhysValues[cell_index]);
                                cell_index++;
                            }
                        }
                    }
                    res += "\n";
                    row_index++;
                }
                return res;
            }

            public string[] ToStrings()
            {
                return this.ToString().Split(new char[] { '\n' }, StringSplitOptions.RemoveEmptyEntries).ToArray<string>();
            }
        }

        /// <summary>
        /// A block of cells without axes, whose shape comes from the matrix dimensions or the value
        /// count.
        /// </summary>
        public class C_VAL_BLK : I_BASE_MAP
        {
            private M_CELLS m_C;

            private UInt16 m_NumRows;
            private UInt16 m_NumCols;

            public M_AXIS X { get { return null; } }
            public M_AXIS Y { get { return null; } }
            public M_FIXED_AXIS FIXED_X { get { return null; } }
            public M_FIXED_AXIS FIXED_Y { get { return null; } }
            public M_CELLS C { get { return this.m_C; } }

            public UInt16 NumRows { get { return m_NumRows; } }
            public UInt16 NumCols { get { return m_NumCols; } }

            /// <summary>
            /// MATRIX_DIM supplies rows from its y dimension and columns from its x dimension,
            /// ignoring z. Without MATRIX_DIM, the block is a single row of NUMBER values, and a
            /// missing NUMBER entry makes the P_Number access throw a NullReferenceException.
            /// </summary>
            public C_VAL_BLK(T_CHARACTERISTIC s)
            {
                T_MATRIX_DIM md = s.GetParam_MATRIX_DIM();
                if (md != null)
                {
                    m_NumRows = md.P_yDim;
                    m_NumCols = md.P_xDim;
                }
                else
                {
                    m_NumRows = 1;
                    m_NumCols = s.GetParam_NUMBER().P_Number;
                }
                m_C = new M_CELLS(s, (UInt16)(this.NumRows * this.NumCols));
                return;
            }

            /// <summary>
            /// With no axes, only the cell width matters.
            /// </summary>
            public byte MaxLength()
            {
                byte res = 0;
                byte m = 0;
                if (res < m) { res = m; }
                byte n = 0;
                if (res < n) { res = n; }
                byte l = C.MaxLength();
                if (res < l) { res = l; }
                return res;
            }

            /// <summary>
            /// Unlike the curve and map, fields are right-aligned, separated by a space, and have
            /// no header row or column. NumRows − 1 is computed as an int, so zero rows give an
            /// empty string instead of wrapping around.
            /// </summary>
            public override string ToString()
            {
                this.C.RefreshPhysValues();
                byte caption_len = MaxLength();
                string fs = "{0," + caption_len.ToString() + "}" + " ";
                int cell_index = 0;
                string res = "";
                int row_index = 0;
                while (row_index <= NumRows - 1)
                {
                    for (int col_index = 0; col_index <= NumCols - 1; col_index++)
                    {
                        res += string.Format(fs, C.PhysValues[cell_index]);
                        cell_index++;
                    }
                    res += "\n";
                    row_index++;
                }
                return res;
            }

            public string[] ToStrings()
            {
                return this.ToString().Split(new char[] { '\n' }, StringSplitOptions.RemoveEmptyEntries).ToArray<string>();
            }
        }

        /// <summary>
        /// Always holds exactly one cell, regardless of the characteristic's parameters.
        /// </summary>
        public class C_VALUE : I_BASE_MAP
        {
            private M_CELLS m_C;

            public M_AXIS X { get { return null; } }
            public M_AXIS Y { get { return null; } }
            public M_FIXED_AXIS FIXED_X { get { return null; } }
            public M_FIXED_AXIS FIXED_Y { get { return null; } }
            public M_CELLS C { get { return this.m_C; } }

            public UInt16 NumRows { get { return 1; } }
            public UInt16 NumCols { get { return 1; } }

            public C_VALUE(T_CHARACTERISTIC s)
            {
                m_C = new M_CELLS(s, 1);
                return;
            }

            public byte MaxLength()
            {
                byte res = 0;
                byte m = 0;
                if (res < m) { res = m; }
                byte n = 0;
                if (res < n) { res = n; }
                byte l = C.MaxLength();
                if (res < l) { res = l; }
                return res;
            }

            /// <summary>
            /// Produces a single right-aligned field followed by a space and a newline.
            /// </summary>
            public override string ToString()
            {
                this.C.RefreshPhysValues();
                byte caption_len = MaxLength();
                string fs = "{0," + caption_len.ToString() + "}" + " ";
                int cell_index = 0;
                string res = "";
                int row_index = 0;
                while (row_index <= NumRows - 1)
                {
                    for (int col_index = 0; col_index <= NumCols - 1; col_index++)
                    {
                        res += string.Format(fs, C.PhysValues[cell_index]);
                        cell_index++;
                    }
                    res += "\n";
                    row_index++;
                }
                return res;
            }

            public string[] ToStrings()
            {
                return this.ToString().Split(new char[] { '\n' }, StringSplitOptions.RemoveEmptyEntries).ToArray<string>();
            }
        }

        /// <summary>
        /// Treats the characteristic as one row of NUMBER character cells; a missing NUMBER entry
        /// makes the constructor throw a NullReferenceException.
        /// </summary>
        public class C_ASCII : I_BASE_MAP
        {
            private M_CELLS m_C;

            private UInt16 m_NumRows;
            private UInt16 m_NumCols;

            public M_AXIS X { get { return null; } }
            public M_AXIS Y { get { return null; } }
            public M_FIXED_AXIS FIXED_X { get { return null; } }
            public M_FIXED_AXIS FIXED_Y { get { return null; } }
            public M_CELLS C { get { return this.m_C; } }

            public UInt16 NumRows { get { return m_NumRows; } }
            public UInt16 NumCols { get { return m_NumCols; } }

            public C_ASCII(T_CHARACTERISTIC s)
            {
                m_NumRows = 1;
                m_NumCols = s.GetParam_NUMBER().P_Number;
                m_C = new M_CELLS(s, (UInt16)(this.NumRows * this.NumCols));
                return;
            }

            public byte MaxLength()
            {
                byte res = 0;
                byte m = 0;
                if (res < m) { res = m; }
                byte n = 0;
                if (res < n) { res = n; }
                byte l = C.MaxLength();
                if (res < l) { res = l; }
                return res;
            }

            /// <summary>
            /// Each cell's physical value is passed through Convert.ToChar and appended with no
            /// separators or newlines; a value that cannot become a single character makes the
            /// conversion throw.
            /// </summary>
            public override string ToString()
            {
                this.C.RefreshPhysValues();
                string res = "";
                int cell_index = 0;
                for (int row_index = 0; row_index <= NumRows - 1; row_index++)
                {
                    for (int col_index = 0; col_index <= NumCols - 1; col_index++)
                    {
                        res += Convert.ToChar(this.C.PhysValues[cell_index]).ToString();
                        cell_index++;
                    }
                }
                return res;
            }

            /// <summary>
            /// Because ToString adds no newlines, this normally yields a single entry, and an empty
            /// string gives an empty array.
            /// </summary>
            public string[] ToStrings()
            {
                return this.ToString().Split(new char[] { '\n' }, StringSplitOptions.RemoveEmptyEntries).ToArray<string>();
            }
        }
    }

}
