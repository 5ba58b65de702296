/*
 * Describes one axis of a characteristic and resolves its text parameters against a module. The P_
 * properties parse entries of Params on every read. InitComponents must run first: it checks the
 * axis kind, stores the byte order, and resolves the measurement, the conversion method and an
 * optional axis-points object from the module's dictionaries. Format and unit lookups then prefer
 * the section's own FORMAT or PHYS_UNIT parameter and fall back to the resolved conversion method.
 */
using System;
using System.Dynamic;
using System.Globalization;
using System.Collections.Generic;
using Newtonsoft.Json;

namespace ASAP2Lib.Sections
{
    public class T_AXIS_DESCR : SectionBase
    {
        /// <summary>
        /// The order of these members is the index into Params, so inserting or reordering one
        /// shifts every property below.
        /// </summary>
        new public enum Fields
        {
            F_Attribute,
            F_InputQuantity,
            F_Conversion,
            F_MaxAxisPoints,
            F_LowerLimit,
            F_UpperLimit
        }

        /// <summary>
        /// These links stay null until InitComponents resolves them and are not serialized to JSON.
        /// </summary>
        [JsonIgnore]
        public T_AXIS_PTS O_AxisPts = null;

        [JsonIgnore]
        public T_MEASUREMENT O_InputQuantity = null;

        [JsonIgnore]
        public T_COMPU_METHOD O_Conversion = null;

        bool _least_significant_byte_first = false;

        public T_AXIS_DESCR(KeyWords.Value v, List<String> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public E_AxisPointsType.Values P_Attribute { get { return E_AxisPointsType.ToValue(Params[(int)Fields.F_Attribute]); } }
        public string P_InputQuantity { get { return Params[(int)Fields.F_InputQuantity]; } }
        public string P_Conversion { get { return Params[(int)Fields.F_Conversion]; } }
        public UInt16 P_MaxAxisPoints { get { return Convert.ToUInt16(Params[(int)Fields.F_MaxAxisPoints]); } }
        /// <summary>
        /// Values below decimal's minimum (about -7.9e28) are replaced by a tenth of it. For
        /// example, -1e30 becomes about -7.9e27, so the result always lies within decimal's range;
        /// P_UpperLimit mirrors this at the top.
        /// </summary>
        public double P_LowerLimit { get { var v = Double.Parse(Params[(int)Fields.F_LowerLimit], CultureInfo.InvariantCulture); return v < (double)Decimal.MinValue ? (double)Decimal.MinValue / 10 : v; } }
        public double P_UpperLimit { get { var v = Double.Parse(Params[(int)Fields.F_UpperLimit], CultureInfo.InvariantCulture); return v > (double)Decimal.MaxValue ? (double)Decimal.MaxValue / 10 : v; } }

        public T_PHYS_UNIT GetParam_PHYS_UNIT()
        {
            return GetParam<T_PHYS_UNIT>();
        }

        public T_AXIS_PTS_REF GetParam_AXIS_PTS_REF()
        {
            return GetParam<T_AXIS_PTS_REF>();
        }

        public T_DEPOSIT GetParam_DEPOSIT()
        {
            return GetParam<T_DEPOSIT>();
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

        public T_FIX_AXIS_PAR_DIST GetParam_FIX_AXIS_PAR_DIST()
        {
            return GetParam<T_FIX_AXIS_PAR_DIST>();
        }

        [JsonIgnore]
        public bool LeastSignificantByteFirst
        {
            get
            {
                return _least_significant_byte_first;
            }
        }

        /// <summary>
        /// Only COM, RES and FIX axes pass; any other kind throws before any link is resolved, so a
        /// failed call leaves all three links unset.
        /// </summary>
        public void InitComponents(T_MODULE m, bool least_significant_byte_first)
        {
            _least_significant_byte_first = least_significant_byte_first;

            switch (P_Attribute)
            {
                case E_AxisPointsType.Values.T_COM_AXIS:
                case E_AxisPointsType.Values.T_RES_AXIS:
                case E_AxisPointsType.Values.T_FIX_AXIS:
                    break;

                default:
                    throw new Exception("Parameter error: DESCR_TYPE is not supported!");
            }

            // A COM axis may carry a DEPOSIT parameter only in absolute mode. When no DEPOSIT is
            // present, the check passes.
            if (P_Attribute == E_AxisPointsType.Values.T_COM_AXIS)
            {
                T_DEPOSIT q2 = GetParam_DEPOSIT();
                if ((q2 != null) && (q2.P_Mode != E_DepositType.Values.T_ABSOLUTE))
                {
                    throw new Exception("Parameter error: DESCR_TYPE = COM_AXIS: DESCR_TYPE can only have an absolut value!");
                }
            }

            // The keyword for "no input quantity" or "no conversion method" skips the lookup and
            // leaves the link null, so later fallbacks yield "" or the raw behaviour.
            if (P_InputQuantity != KeyWords.Get(KeyWords.Value.NO_INPUT_QUANTITY))
            {
                O_InputQuantity = m.DictMeasurement[P_InputQuantity];
            }

            if (P_Conversion != KeyWords.Get(KeyWords.Value.NO_COMPU_METHOD))
            {
                O_Conversion = m.DictCompuMethod[P_Conversion];
            }

            // Unlike the lookups above, this one uses TryGetValue: an unknown axis-points name
            // leaves O_AxisPts null without failing.
            T_AXIS_PTS_REF q = GetParam_AXIS_PTS_REF();
            if (q != null)
            {
                T_AXIS_PTS t;
                if (m.DictAxisPoints.TryGetValue(q.P_AxisPoints, out t))
                    O_AxisPts = t;
            }
        }

        /// <summary>
        /// Returns the FORMAT parameter if it is non-empty, otherwise the conversion method's
        /// format, otherwise "" when no conversion method is resolved.
        /// </summary>
        public string Get_FormatString()
        {
            String x = Get_FORMAT__FormatString();
            return (x != "") ? x : Get_COMPU_METHOD__Format();
        }

        /// <summary>
        /// Checks in this order: the PHYS_UNIT parameter, then the resolved conversion method's
        /// unit, then "". Before InitComponents, only the first source can apply.
        /// </summary>
        public String Get_Unit()
        {
            T_PHYS_UNIT p = GetParam_PHYS_UNIT();
            return(p != null ? p.P_Unit : (O_Conversion != null) ? O_Conversion.P_Unit : "");
        }
    }
}
