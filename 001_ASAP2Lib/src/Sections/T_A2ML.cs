/*
 * Section type whose SkipParams override always returns true, and which adds nothing else.
 */
using System.Collections.Generic;

namespace ASAP2Lib.Sections {
  public class T_A2ML : SectionBase {
    public T_A2ML(KeyWords.Value v, List<string> items) : base(v, items) {
    }
    public override bool SkipParams() {
      return true;
    }
  }
}
