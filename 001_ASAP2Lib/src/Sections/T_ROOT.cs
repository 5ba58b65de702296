/*
 * Section type that only forwards its constructor arguments to SectionBase.
 */
using System.Collections.Generic;

namespace ASAP2Lib.Sections {
  public class T_ROOT : SectionBase {
    public T_ROOT(KeyWords.Value v, List<string> items) : base(v, items) {
    }
  }
}
