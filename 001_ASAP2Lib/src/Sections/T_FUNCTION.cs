/*
 * Gathers the measurements and characteristics that one function section refers to through its
 * optional child sections. InitComponents needs the module's lookup tables. It initialises each
 * child that is present, then merges the child's resolved objects into O_Adjustables or
 * O_Measurements, so both maps stay empty until it runs.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_FUNCTION : SectionBase
    {
        public enum Fields
        {
            F_Name, F_LongIdentifier
        }

        /// <summary>
        /// Union of the measurements from the input, local and output measurement children, keyed
        /// by name.
        /// </summary>
        [JsonIgnore]
        public SortedDictionary<string, T_MEASUREMENT> O_Measurements = new SortedDictionary<string, T_MEASUREMENT>();

        /// <summary>
        /// Union of the characteristics from the defining and referencing children, keyed by name.
        /// </summary>
        [JsonIgnore]
        public SortedDictionary<string, T_CHARACTERISTIC> O_Adjustables = new SortedDictionary<string, T_CHARACTERISTIC>();

        public T_FUNCTION(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public string P_Name { get { return Params[(int)Fields.F_Name]; } }
        public string P_LongIdentifier { get { return Params[(int)Fields.F_LongIdentifier]; } }

        public T_FUNCTION_VERSION GetParam_FUNCTION_VERSION()
        {
            return GetParam<T_FUNCTION_VERSION>();
        }

        public T_DEF_CHARACTERISTIC GetParam_DEF_CHARACTERISTIC()
        {
            return GetParam<T_DEF_CHARACTERISTIC>();
        }

        public T_IN_MEASUREMENT GetParam_IN_MEASUREMENT()
        {
            return GetParam<T_IN_MEASUREMENT>();
        }

        public T_LOC_MEASUREMENT GetParam_LOC_MEASUREMENT()
        {
            return GetParam<T_LOC_MEASUREMENT>();
        }

        public T_OUT_MEASUREMENT GetParam_OUT_MEASUREMENT()
        {
            return GetParam<T_OUT_MEASUREMENT>();
        }

        public T_REF_CHARACTERISTIC GetParam_REF_CHARACTERISTIC()
        {
            return GetParam<T_REF_CHARACTERISTIC>();
        }

        public T_SUB_FUNCTION GetParam_SUB_FUNCTION()
        {
            return GetParam<T_SUB_FUNCTION>();
        }

        /// <summary>
        /// Each child must be initialised before its map is merged, because the child's O_
        /// dictionary is filled only by its own InitComponents. A missing child is skipped. A
        /// second call would also initialise the definition child again, and that child throws on
        /// names it already holds.
        /// </summary>
        public void InitComponents(T_MODULE m)
        {
            T_DEF_CHARACTERISTIC def_characteristic = GetParam_DEF_CHARACTERISTIC();
            if (def_characteristic != null)
            {
                def_characteristic.InitComponents(m);
                SortedDictionaryEx.AddRange(O_Adjustables, def_characteristic.O_Adjustables);
            }

            T_IN_MEASUREMENT in_measurement = GetParam_IN_MEASUREMENT();
            if (in_measurement != null)
            {
                in_measurement.InitComponents(m);
                SortedDictionaryEx.AddRange(O_Measurements, in_measurement.O_Measurements);
            }

            T_LOC_MEASUREMENT loc_measurement = GetParam_LOC_MEASUREMENT();
            if (loc_measurement != null)
            {
                loc_measurement.InitComponents(m);
                SortedDictionaryEx.AddRange(O_Measurements, loc_measurement.O_Measurements);
            }

            T_OUT_MEASUREMENT out_measurement = GetParam_OUT_MEASUREMENT();
            if (out_measurement != null)
            {
                out_measurement.InitComponents(m);
                SortedDictionaryEx.AddRange(O_Measurements, out_measurement.O_Measurements);
            }

            T_REF_CHARACTERISTIC ref_characteristic = GetParam_REF_CHARACTERISTIC();
            if (ref_characteristic != null)
            {
                ref_characteristic.InitComponents(m);
                SortedDictionaryEx.AddRange(O_Adjustables, ref_characteristic.O_Adjustables);
            }

            // The sub-function child is initialised, but nothing from it is merged into this
            // function's maps.
            GetParam_SUB_FUNCTION()?.InitComponents(m);
        }
    }
}
