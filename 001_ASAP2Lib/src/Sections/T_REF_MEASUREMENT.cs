/*
 * Resolves its listed identifiers to measurement objects from the module. Known names go into
 * O_Measurements and the sorted P_Measurements, and unknown names are dropped.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_REF_MEASUREMENT : SectionBase
    {
        public enum Fields
        {
            F_Groups  //  used by T_REF_GROUP
        }

        [JsonIgnore] public SortedDictionary<string, T_MEASUREMENT> O_Measurements = new SortedDictionary<string, T_MEASUREMENT>();
        public List<string> P_Measurements = new List<string>();

        public T_REF_MEASUREMENT(KeyWords.Value v, List<string> items) : base(v, items)
        {
            // no parameters: every item is a measurement name
        }

        /// <summary>
        /// Returns a new array, so changes to it do not reach the item list; Get_Identifiers hands
        /// out the list itself.
        /// </summary>
        public string[] P_Identifiers
        {
            get { return _unprocessed_items.ToArray(); }
        }

        public List<string> Get_Identifiers()
        {
            return _unprocessed_items;
        }

        /// <summary>
        /// Call once per instance: P_Measurements is cleared but O_Measurements is not, and
        /// SortedDictionary.Add throws on a name already present, including a name listed twice.
        /// </summary>
        public void InitComponents(T_MODULE m)
        {
            P_Measurements.Clear();
            foreach (var r in Get_Identifiers())
            {
                if (m.DictMeasurement.TryGetValue(r, out var o))
                {
                    O_Measurements.Add(r, o);
                    P_Measurements.Add(r);
                }
            }
            P_Measurements.Sort();
        }
    }
}
