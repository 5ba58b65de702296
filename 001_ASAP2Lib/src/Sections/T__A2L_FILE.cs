/*
 * File section that offers typed lookups of its PROJECT and ASAP2_VERSION sub-sections through the
 * base GetParam.
 */
using System.Collections.Generic;

namespace ASAP2Lib.Sections {
  public class T__A2L_FILE : SectionBase {
    public T__A2L_FILE(KeyWords.Value v, List<string> items) : base(v, items) {
    }
    public T_PROJECT GetParam_PROJECT() {
      return GetParam<T_PROJECT>();
    }
    public T_ASAP2_VERSION GetParam_ASAP2_VERSION() {
      return GetParam<T_ASAP2_VERSION>();
    }
  }
}
