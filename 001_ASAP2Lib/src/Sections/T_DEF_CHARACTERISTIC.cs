/*
 * Resolves a list of identifiers against the module. Names found among the characteristics go into
 * O_Adjustables and P_Adjustables, and names found among the axis-point entries go into
 * O_AxesPoints and P_AxesPoints. Unknown names are dropped. T_FUNCTION calls InitComponents and
 * then merges O_Adjustables into its own map.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_DEF_CHARACTERISTIC : SectionBase
    {
        [JsonIgnore]
        public SortedDictionary<string, T_CHARACTERISTIC> O_Adjustables = new SortedDictionary<string, T_CHARACTERISTIC>();

        /// <summary>
        /// Serialised counterpart of O_Adjustables, holding the same names without the objects.
        /// </summary>
        public List<string> P_Adjustables = new List<string>();

        [JsonIgnore]
        public SortedDictionary<string, T_AXIS_PTS> O_AxesPoints = new SortedDictionary<string, T_AXIS_PTS>();

        public List<string> P_AxesPoints = new List<string>();

        public T_DEF_CHARACTERISTIC(KeyWords.Value v, List<string> items) : base(v, items) { /* there is no parameters for DEF_CHARACTERISTIC */ }

        public List<string> Get_Identifiers()
        {
            return _unprocessed_items;
        }

        /// <summary>
        /// Call once per instance: the P_ lists are cleared here but the O_ dictionaries are not,
        /// and SortedDictionary.Add throws on a name already present, including a name listed
        /// twice. A name found in both module tables lands in both sets.
        /// </summary>
        public void InitComponents(T_MODULE m)
        {
            P_Adjustables.Clear();
            P_AxesPoints.Clear();
            var ids = Get_Identifiers();
            foreach (var id in ids)
            {
                if (m.DictCharacteristic.TryGetValue(id, out T_CHARACTERISTIC c))
                {
                    O_Adjustables.Add(id, c);
                    P_Adjustables.Add(id);
                }
            }

            foreach (var id in ids)
            {
                if (m.DictAxisPoints.TryGetValue(id, out T_AXIS_PTS p))
                {
                    O_AxesPoints.Add(id, p);
                    P_AxesPoints.Add(id);
                }
            }
            // Sorting with the default string comparer gives the lists the same order as the
            // dictionaries' keys.
            P_Adjustables.Sort();
            P_AxesPoints.Sort();
        }
    }
}
