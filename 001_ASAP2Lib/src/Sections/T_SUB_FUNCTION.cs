/*
 * Resolves the identifiers of a sub-function list against the module's function dictionary and
 * silently drops names that are not found.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace ASAP2Lib.Sections {
  public class T_SUB_FUNCTION : SectionBase {
    [JsonIgnore] public SortedDictionary<string, T_FUNCTION> O_Functions = new SortedDictionary<string, T_FUNCTION>();
    public List<string> P_Functions = new List<string>();
    public T_SUB_FUNCTION(KeyWords.Value v, List<string> items) : base(v, items) {}
    public List<string> Get_Identifiers() {
      return _unprocessed_items;
    }
    /// <summary>
    /// Each match goes into the JSON-ignored map and the name list, and the list is then sorted.
    /// Add throws if the same name is added twice.
    /// </summary>
    public void InitComponents(T_MODULE m) {
      P_Functions.Clear();
      foreach(var r in Get_Identifiers()) {
        if(m.DictFunction.TryGetValue(r, out var o)) {
          O_Functions.Add(r, o);
          P_Functions.Add(r);
        }
      }
      P_Functions.Sort();
    }
  }
}
