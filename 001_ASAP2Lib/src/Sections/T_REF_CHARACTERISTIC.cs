/*
 * Resolves the identifiers listed in a reference section against a module, keeping each one that
 * names a characteristic or an axis-points object. For each kind, matches go into a name-keyed
 * object map, which is left out of JSON, and into a name list, which is serialized and sorted at
 * the end.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace ASAP2Lib.Sections {
  public class T_REF_CHARACTERISTIC : SectionBase {
    [JsonIgnore] public SortedDictionary<string, T_CHARACTERISTIC> O_Adjustables = new SortedDictionary<string, T_CHARACTERISTIC>();
    public List<string> P_Adjustables = new List<string>();
    [JsonIgnore] public SortedDictionary<string, T_AXIS_PTS> O_AxesPoints = new SortedDictionary<string, T_AXIS_PTS>();
    public List<string> P_AxesPoints = new List<string>();
    public T_REF_CHARACTERISTIC(KeyWords.Value v, List<string> items) : base(v, items) {}
    public List<string> Get_Identifiers() {
      return _unprocessed_items;
    }
    /// <summary>
    /// A name found in both module dictionaries appears in both results. The object maps are not
    /// cleared, so a repeated identifier, or a second call, makes SortedDictionary.Add throw.
    /// </summary>
    public void InitComponents(T_MODULE m) {
      P_Adjustables.Clear();
      P_AxesPoints.Clear();
      var references = Get_Identifiers();
      foreach(var r in references) {
        if(m.DictCharacteristic.TryGetValue(r, out var o)) {
          O_Adjustables.Add(r, o);
          P_Adjustables.Add(r);
        }
      }
      foreach(var r in references) {
        if(m.DictAxisPoints.TryGetValue(r, out var o)) {
          O_AxesPoints.Add(r, o);
          P_AxesPoints.Add(r);
        }
      }
      P_Adjustables.Sort();
      P_AxesPoints.Sort();
    }
  }
}
