using Newtonsoft.Json;
using System;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_MEASUREMENT : SectionBase
    {
        public enum Fields
        {
            F_Name, F_LongIdentifier, F_DataType, F_Conversion, F_Resolution, F_Accuracy, F_LowerLimit, F_UpperLimit
        }

        [JsonIgnore]
        public T_COMPU_METHOD O_Conversion = null;

        public T_MEASUREMENT(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public string P_Name { get { return Params[(int)Fields.F_Name]; } }
        public E_DataType.Values P_DataType { get { return E_DataType.ToValue(Params[(int)Fields.F_DataType]); } }
        public string P_Conversion { get { return Params[(int)Fields.F_Conversion]; } }

        public uint Get_ECU_ADDRESS__Address()
        {
            T_ECU_ADDRESS p = GetParam<T_ECU_ADDRESS>();
            return p != null ? p.P_Address : 0;
        }

        public byte Get_DataType_Size()
        {
            return new E_DataType(P_DataType, true).Get_Size();
        }

        public string Get_DataType_String()
        {
            return E_DataType.ToString(P_DataType);
        }

        public string Get_FormatString()
        {
            T_FORMAT p = GetParam<T_FORMAT>();
            return p != null ? p.P_FormatString : O_Conversion != null ? O_Conversion.P_Format : "";
        }

        public UInt32 Get_BitMask()
        {
            T_BIT_MASK bm = GetParam<T_BIT_MASK>();
            return bm == null ? UInt32.MaxValue : bm.P_Mask;
        }

        public void InitComponents(T_MODULE m, bool least_significant_byte_first)
        {
            if (P_Conversion != T_COMPU_METHOD.NO_COMPU_METHOD_STR) O_Conversion = m.DictCompuMethod[P_Conversion];
        }
    }
}
