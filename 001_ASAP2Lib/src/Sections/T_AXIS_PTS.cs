/*
 * Models a stored table of axis points and converts its raw memory bytes to physical strings and
 * back. The constructor splits the section's items into Params, which the P_ properties parse
 * lazily. InitComponents then binds the record layout, the optional measurement and the conversion
 * method from the module and records the byte order. The conversion methods depend on that
 * binding: the record layout picks the data type and the conversion method maps integers to
 * physical text. Bytes flow to an integer through E_DataType, then to a physical string through
 * the conversion method, and the reverse path goes the other way.
 */
using System;
using System.Dynamic;
using System.Globalization;
using System.Collections.Generic;
using Newtonsoft.Json;

namespace ASAP2Lib.Sections
{
    public class T_AXIS_PTS : SectionBase
    {
        /// <summary>
        /// Member order is the Params index for each property below; the ten positions must match
        /// the item order the base class stored.
        /// </summary>
        new public enum Fields
        {
            F_Name,
            F_LongIdentifier,
            F_Address,
            F_InputQuantity,
            F_Deposit,
            F_MaxDiff,
            F_Conversion,
            F_MaxAxisPoints,
            F_LowerLimit,
            F_UpperLimit
        }

        [JsonIgnore]
        public T_MEASUREMENT O_InputQuantity = null;

        [JsonIgnore]
        public T_RECORD_LAYOUT O_Deposit = null;

        [JsonIgnore]
        public T_COMPU_METHOD O_Conversion = null;

        bool _least_significant_byte_first = false;

        public T_AXIS_PTS(KeyWords.Value v, List<String> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public String P_Name { get { return Params[(int)Fields.F_Name]; } }
        public string P_LongIdentifier { get { return Params[(int)Fields.F_LongIdentifier]; } }
        /// <summary>
        /// A "0x" or "0X" prefix selects hexadecimal, so "0x1A" gives 26; otherwise the text is
        /// read as decimal, so "26" also gives 26. Values above UInt32.MaxValue throw an overflow
        /// error.
        /// </summary>
        public UInt32 P_Address { get { String s = Params[(int)Fields.F_Address]; return s.StartsWith("0x", StringComparison.OrdinalIgnoreCase) ? Convert.ToUInt32(s.Remove(0, 2), 16) : Convert.ToUInt32(s, 10); } }
        public string P_InputQuantity { get { return Params[(int)Fields.F_InputQuantity]; } }
        public String P_Deposit { get { return Params[(int)Fields.F_Deposit]; } }
        public double P_MaxDiff { get { return Double.Parse(Params[(int)Fields.F_MaxDiff], CultureInfo.InvariantCulture); } }
        public String P_Conversion { get { return Params[(int)Fields.F_Conversion]; } }
        public UInt16 P_MaxAxisPoints { get { return Convert.ToUInt16(Params[(int)Fields.F_MaxAxisPoints]); } }
        /// <summary>
        /// Out-of-range limits are clamped to a tenth of decimal's bounds, as in the axis
        /// description, so -1e30 becomes about -7.9e27.
        /// </summary>
        public double P_LowerLimit { get { var v = Double.Parse(Params[(int)Fields.F_LowerLimit], CultureInfo.InvariantCulture); return v < (double)Decimal.MinValue ? (double)Decimal.MinValue/10 : v;} }
        public double P_UpperLimit { get { var v =Double.Parse(Params[(int)Fields.F_UpperLimit], CultureInfo.InvariantCulture); return v > (double)Decimal.MaxValue ? (double)Decimal.MaxValue/10 : v; } }

        public T_PHYS_UNIT GetParam_PHYS_UNIT()
        {
            return GetParam<T_PHYS_UNIT>();
        }

        public T_FORMAT GetParam_FORMAT()
        {
            return GetParam<T_FORMAT>();
        }
        public String Get_FORMAT__FormatString()
        {
            T_FORMAT p = GetParam_FORMAT();
            return p != null ? p.P_FormatString : "";
        }

        public String Get_COMPU_METHOD__Format()
        {
            return O_Conversion != null ? O_Conversion.P_Format : "";
        }

        public T_DEPOSIT GetParam_DEPOSIT()
        {
            return GetParam<T_DEPOSIT>();
        }

        /// <summary>
        /// Before InitComponents binds a record layout, the type defaults to T_UBYTE, but the size
        /// below reports 0, so the two defaults disagree on width.
        /// </summary>
        public E_DataType.Values Get_RECORD_LAYOUT__DataType()
        {
            return O_Deposit != null ? O_Deposit.Get_DataType() : E_DataType.Values.T_UBYTE;
        }

        public byte Get_RECORD_LAYOUT__DataType_Size()
        {
            return O_Deposit != null ? O_Deposit.Get_DataType_Size() : (byte)0;
        }


        public T_READ_ONLY GetParam_READ_ONLY()
        {
            return GetParam<T_READ_ONLY>();
        }

        /// <summary>
        /// The byte-order flag is stored before validation, so it is kept even when the deposit
        /// mode throws.
        /// </summary>
        public void InitComponents(T_MODULE m, bool least_significant_byte_first)
        {
            _least_significant_byte_first = least_significant_byte_first;

            T_DEPOSIT o_depo = GetParam_DEPOSIT();
            // A missing DEPOSIT parameter counts as absolute. Any other mode throws, and in that
            // case neither the measurement nor the record layout is bound.
            switch (o_depo != null ? GetParam_DEPOSIT().P_Mode : E_DepositType.Values.T_ABSOLUTE)
            {
                case E_DepositType.Values.T_ABSOLUTE:
                    if (P_InputQuantity != KeyWords.Get(KeyWords.Value.NO_INPUT_QUANTITY))
                    {
                        O_InputQuantity = m.DictMeasurement[P_InputQuantity];
                    }
                    // The record layout is looked up without a keyword check; unlike input
                    // quantity and conversion, there is no "none" value that skips it.
                    O_Deposit = m.DictRecordLayout[P_Deposit];
                    break;

                default:
                    throw new Exception("Axis points difference can not be used.");
            }

            if (P_Conversion != KeyWords.Get(KeyWords.Value.NO_COMPU_METHOD))
            {
                O_Conversion = m.DictCompuMethod[P_Conversion];
            }
        }

        public string Get_FormatString()
        {
            String x = Get_FORMAT__FormatString();
            return (x != "") ? x : Get_COMPU_METHOD__Format();
        }

        /// <summary>
        /// A new E_DataType is built on every call from the layout's type and the stored byte
        /// order. It reads from offset within b; the third argument is passed as UInt32.MaxValue.
        /// </summary>
        public long Bytes_to_INT_Value(byte[] b, UInt16 offset)
        {
            return new E_DataType(Get_RECORD_LAYOUT__DataType(), _least_significant_byte_first).Convert_Bytes_To_INT_Value(ref b, offset, UInt32.MaxValue);
        }

        public Byte[] INT_Value_to_Bytes(long v_int)
        {
            return new E_DataType(Get_RECORD_LAYOUT__DataType(), _least_significant_byte_first).Convert_INT_Value_To_Bytes(v_int);
        }

        /// <summary>
        /// Converts bytes to an integer and then to physical text; PHYS_to_Bytes runs the same two
        /// steps in reverse.
        /// </summary>
        public String Bytes_to_PHYS(byte[] b, UInt16 offset)
        {
            var v_int = Bytes_to_INT_Value(b, offset);
            return INT_Value_to_PHYS(v_int);
        }

        public byte[] PHYS_to_Bytes(String v_phys)
        {
            var v_int = PHYS_to_INT_Value(v_phys);
            return INT_Value_to_Bytes(v_int);
        }

        public String INT_Value_to_PHYS(long v_int)
        {
            return O_Conversion == null ? v_int.ToString() : O_Conversion.INT_Value_to_PHYS(v_int, Get_FormatString());
        }

        /// <summary>
        /// Without a conversion method, the text is parsed as a float and cast to Int64, which
        /// drops any fractional part toward zero.
        /// </summary>
        public Int64 PHYS_to_INT_Value(String v_phys)
        {
            return O_Conversion == null ? (Int64)Common.StringToSingle(v_phys) : O_Conversion.PHYS_to_INT_Value(v_phys);
        }

        public String Get_Unit()
        {
            T_PHYS_UNIT p = GetParam_PHYS_UNIT();
            return (p != null ? p.P_Unit : (O_Conversion != null) ? O_Conversion.P_Unit : "");
        }

        /// <summary>
        /// Read-only status depends only on whether a READ_ONLY parameter is present, not on any
        /// value it holds.
        /// </summary>
        public Boolean Is_ReadOnly()
        {
            return GetParam_READ_ONLY() != null;
        }
    }
}
