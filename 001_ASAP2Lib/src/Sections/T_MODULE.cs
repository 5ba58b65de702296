using Newtonsoft.Json;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_MODULE : SectionBase
    {
        public enum Fields
        {
            F_Name, F_LongIdentifier
        }

        [JsonIgnore] public SortedDictionary<string, T_CHARACTERISTIC> DictCharacteristic = new SortedDictionary<string, T_CHARACTERISTIC>();
        [JsonIgnore] public SortedDictionary<string, T_MEASUREMENT> DictMeasurement = new SortedDictionary<string, T_MEASUREMENT>();
        [JsonIgnore] public SortedDictionary<string, T_AXIS_PTS> DictAxisPoints = new SortedDictionary<string, T_AXIS_PTS>();
        [JsonIgnore] public SortedDictionary<string, T_RECORD_LAYOUT> DictRecordLayout = new SortedDictionary<string, T_RECORD_LAYOUT>();
        [JsonIgnore] public SortedDictionary<string, T_COMPU_METHOD> DictCompuMethod = new SortedDictionary<string, T_COMPU_METHOD>();
        [JsonIgnore] public SortedDictionary<string, T_COMPU_TAB> DictCompuTab = new SortedDictionary<string, T_COMPU_TAB>();
        [JsonIgnore] public SortedDictionary<string, T_COMPU_VTAB> DictCompuVTab = new SortedDictionary<string, T_COMPU_VTAB>();
        [JsonIgnore] public SortedDictionary<string, T_FUNCTION> DictFunction = new SortedDictionary<string, T_FUNCTION>();
        [JsonIgnore] public SortedDictionary<string, T_GROUP> DictGroup = new SortedDictionary<string, T_GROUP>();

        public T_MODULE(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public void InitComponents()
        {
            foreach (T_CHARACTERISTIC x in GetList<T_CHARACTERISTIC>()) DictCharacteristic.Add(x.P_Name, x);
            foreach (T_MEASUREMENT x in GetList<T_MEASUREMENT>()) DictMeasurement.Add(x.P_Name, x);
            foreach (T_AXIS_PTS x in GetList<T_AXIS_PTS>()) DictAxisPoints.Add(x.P_Name, x);
            foreach (T_RECORD_LAYOUT x in GetList<T_RECORD_LAYOUT>()) DictRecordLayout.Add(x.P_Name, x);
            foreach (T_COMPU_METHOD x in GetList<T_COMPU_METHOD>()) DictCompuMethod.Add(x.P_Name, x);
            foreach (T_COMPU_TAB x in GetList<T_COMPU_TAB>()) DictCompuTab.Add(x.P_Name, x);
            foreach (T_COMPU_VTAB x in GetList<T_COMPU_VTAB>()) DictCompuVTab.Add(x.P_Name, x);
            foreach (T_FUNCTION x in GetList<T_FUNCTION>()) DictFunction.Add(x.P_Name, x);
            foreach (T_GROUP x in GetList<T_GROUP>()) DictGroup.Add(x.P_GroupName, x);
        }
    }
}
