using System.Collections.Generic;

namespace ASAP2Lib
{
  public static class SortedDictionaryEx
  {
    /// <summary>
    /// Adds the items of source to target; a key already in target takes the value from source.
    /// </summary>
    public static void AddRange<K, V>(this SortedDictionary<K, V> target, IDictionary<K, V> source)
    {
      foreach (KeyValuePair<K, V> item in source)
      {
        target[item.Key] = item.Value;
      }
    }
  }
}
