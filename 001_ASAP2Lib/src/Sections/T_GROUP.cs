/*
 * Models a group section with a name and a long identifier, and links its optional function,
 * characteristic, measurement and subgroup references to objects owned by the module.
 * InitComponents resolves each reference sub-section in turn. It copies the resolved
 * characteristics and measurements into this group's own sorted dictionaries. Each step sits in
 * its own try block, so an exception in one step does not stop the later ones.
 */
using System;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_GROUP : SectionBase
    {
        [Newtonsoft.Json.JsonIgnore]
        public SortedDictionary<string, T_MEASUREMENT> O_Measurements = new SortedDictionary<string, T_MEASUREMENT>();
        [Newtonsoft.Json.JsonIgnore]
        public SortedDictionary<string, T_CHARACTERISTIC> O_Adjustables = new SortedDictionary<string, T_CHARACTERISTIC>();
        public enum Fields{ F_GroupName, F_GroupLongIdentifier }
        public string P_GroupName { get { return Params[(int)Fields.F_GroupName]; } }
        public string P_GroupLongIdentifier { get { return Params[(int)Fields.F_GroupLongIdentifier]; } }

        public T_GROUP(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public bool IsRoot()
        {
            // True exactly when a ROOT sub-parameter is attached to this group.
            return GetParam_ROOT() == null ? false : true;
        }

        public T_ROOT GetParam_ROOT()
        {
            return GetParam<T_ROOT>();
        }
        public T_FUNCTION_LIST GetParam_FUNCTION_LIST()
        {
            return GetParam<T_FUNCTION_LIST>();
        }
        public T_REF_CHARACTERISTIC GetParam_REF_CHARACTERISTIC()
        {
            return GetParam<T_REF_CHARACTERISTIC>();
        }
        public T_REF_MEASUREMENT GetParam_REF_MEASUREMENT()
        {
            return GetParam<T_REF_MEASUREMENT>();
        }
        public T_SUB_GROUP GetParam_SUB_GROUP()
        {
            return GetParam<T_SUB_GROUP>();
        }

        /// <summary>
        /// The module's lookup dictionaries must already be filled before this is called, because
        /// every step resolves names through them.
        /// </summary>
        public void InitComponents(T_MODULE m)
        {
            try
            {
                GetParam_FUNCTION_LIST().InitComponents(m);
            }
            catch (Exception)
            {
            }

            try
            {
                T_REF_CHARACTERISTIC v = GetParam_REF_CHARACTERISTIC();
                v.InitComponents(m);
                // Copies the reference section's resolved characteristics into this group, so
                // callers can read them without going through the sub-section.
                O_Adjustables.AddRange(v.O_Adjustables);
            }
            catch (Exception)
            {
            }

            try
            {
                T_REF_MEASUREMENT v = GetParam_REF_MEASUREMENT();
                v.InitComponents(m);
                O_Measurements.AddRange(v.O_Measurements);
            }
            catch (Exception)
            {
            }


            try
            {
                // The subgroup resolves its own references, but nothing from it is merged into
                // this group's dictionaries.
                GetParam_SUB_GROUP().InitComponents(m);
            }
            catch (Exception)
            {
            }
        }

    }
}
