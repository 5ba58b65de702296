/*
 * Resolves a list of function identifiers against the module's function dictionary. Matched
 * objects go to O_Functions in source order, and their names, sorted, go to P_Functions.
 * Identifiers with no match are silently dropped.
 */
using System;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_FUNCTION_LIST : SectionBase
    {
        [Newtonsoft.Json.JsonIgnore]
        public List<T_FUNCTION> O_Functions = new List<T_FUNCTION>();
        public List<string> P_Functions = new List<string>();

        public T_FUNCTION_LIST(KeyWords.Value v, List<string> items) : base(v, items) { }

        public List<string> Get_Identifiers()
        {
            return _unprocessed_items;
        }

        public void InitComponents(T_MODULE m)
        {
            P_Functions.Clear();

            foreach (string s in Get_Identifiers())
            {
                T_FUNCTION f = null;
                if (m.DictFunction.TryGetValue(s, out f))
                {
                    O_Functions.Add(f);
                    P_Functions.Add(s);
                }
            }

            // The sort runs after both lists are filled, so an index into P_Functions need not
            // point at the same function in O_Functions.
            P_Functions.Sort();
        }
    }
}
