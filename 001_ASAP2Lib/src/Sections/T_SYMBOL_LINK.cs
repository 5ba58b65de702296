/*
 * Exposes a symbol link's two positional parameters, the symbol name as text and the offset as an
 * integer.
 */
using System;
using System.Collections.Generic;

namespace ASAP2Lib.Sections {
  public class T_SYMBOL_LINK : SectionBase {
    public enum Fields {
      F_SymbolName = 0,
      F_Offset = 1,
    }
    public T_SYMBOL_LINK(KeyWords.Value v, List<string> items) : base(v, items) {
      ProcessParams<Fields>();
    }
    public string P_SymbolName {
      get {
        return Params[(int)Fields.F_SymbolName];
      }
    }
    /// <summary>
    /// The offset is parsed on every read. Convert.ToInt32 throws on non-numeric text and returns 0
    /// for null.
    /// </summary>
    public int P_Offset {
      get {
        return Convert.ToInt32(Params[(int)Fields.F_Offset]);
      }
    }
  }
}
