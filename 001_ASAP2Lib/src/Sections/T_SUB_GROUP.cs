/*
 * Resolves the identifiers of a sub-group list against the module's group dictionary and silently
 * drops names that are not found.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace ASAP2Lib.Sections {
  public class T_SUB_GROUP : SectionBase {
    [JsonIgnore] public SortedDictionary<string, T_GROUP> O_Groups = new SortedDictionary<string, T_GROUP>();
    public List<string> P_Groups = new List<string>();
    public T_SUB_GROUP(KeyWords.Value v, List<string> items) : base(v, items) {
    }
    public List<string> Get_Identifiers() {
      return _unprocessed_items;
    }
    /// <summary>
    /// Each match goes into the JSON-ignored map and the name list, which is then sorted. Add
    /// throws on a name added twice.
    /// </summary>
    public void InitComponents(T_MODULE m) {
      P_Groups.Clear();
      foreach(var r in Get_Identifiers()) {
        if(m.DictGroup.TryGetValue(r, out var o)) {
          O_Groups.Add(r, o);
          P_Groups.Add(r);
        }
      }
      P_Groups.Sort();
    }
  }
}
