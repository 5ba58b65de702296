using System;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_OUT_MEASUREMENT : SectionBase
    {
        [Newtonsoft.Json.JsonIgnore]
        public SortedDictionary<string, T_MEASUREMENT> O_Measurements = new SortedDictionary<string, T_MEASUREMENT>();
        public List<string> P_Measurements = new List<string>();

        public T_OUT_MEASUREMENT(KeyWords.Value v, List<string> items) : base(v, items) { }

        public List<string> Get_Identifiers()
        {
            return _unprocessed_items;
        }

        public void InitComponents(T_MODULE m)
        {
            P_Measurements.Clear();

            foreach (string s in Get_Identifiers())
            {
                T_MEASUREMENT f = null;
                if (m.DictMeasurement.TryGetValue(s, out f))
                {
                    O_Measurements.Add(s, f);
                    P_Measurements.Add(s);
                }
            }

            P_Measurements.Sort();
        }
    }
}
