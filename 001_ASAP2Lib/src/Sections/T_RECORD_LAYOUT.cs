/*
 * Wraps a record-layout section: the constructor maps its leading parameter to a name, and typed
 * accessors fetch its FNC_VALUES, AXIS_PTS_X, AXIS_PTS_Y, NO_AXIS_PTS_X and NO_AXIS_PTS_Y
 * sub-sections. Two lookups choose among those sub-sections in different ways. The keyword string
 * comes from the first one found in a fixed order, while the data type comes from whichever
 * sub-section is first in SubSections. Get_DataType_Size builds on Get_DataType, so it fails in
 * the same cases.
 */
using System;
using System.Collections.Generic;

namespace ASAP2Lib.Sections {
  public class T_RECORD_LAYOUT : SectionBase {
    public enum Fields {
      F_Name = 0,
    }
    public T_RECORD_LAYOUT(KeyWords.Value v, List<string> items) : base(v, items) {
      ProcessParams<Fields>();
    }
    public string P_Name {
      get {
        return Params[(int)Fields.F_Name];
      }
    }
    public T_FNC_VALUES GetParam_FNC_VALUES() {
      return GetParam<T_FNC_VALUES>();
    }
    public T_AXIS_PTS_X GetParam_AXIS_PTS_X() {
      return GetParam<T_AXIS_PTS_X>();
    }
    public T_AXIS_PTS_Y GetParam_AXIS_PTS_Y() {
      return GetParam<T_AXIS_PTS_Y>();
    }
    public T_NO_AXIS_PTS_X GetParam_NO_AXIS_PTS_X() {
      return GetParam<T_NO_AXIS_PTS_X>();
    }
    public T_NO_AXIS_PTS_Y GetParam_NO_AXIS_PTS_Y() {
      return GetParam<T_NO_AXIS_PTS_Y>();
    }
    public void InitComponents(T_MODULE m) {
      var m_FNC = SubSections.Count;
      var m_AXIS_PTS_X = SubSections.Count;
    }
    /// <summary>
    /// Probes the five kinds in the order FNC_VALUES, AXIS_PTS_X, AXIS_PTS_Y, NO_AXIS_PTS_X,
    /// NO_AXIS_PTS_Y and returns the keyword of the first that is present. If none is present, it
    /// returns an empty string.
    /// </summary>
    public string Get_DataStructure_KeyWord_String() {
      {
        {
          var x = this.GetParam_FNC_VALUES();
          if (null != x) {
            return x.GetClassTypeKeyWord();
          }
        }
        {
          var x = this.GetParam_AXIS_PTS_X();
          if (null != x) {
            return x.GetClassTypeKeyWord();
          }
        }
        {
          var x = this.GetParam_AXIS_PTS_Y();
          if (null != x) {
            return x.GetClassTypeKeyWord();
          }
        }
        {
          var x = this.GetParam_NO_AXIS_PTS_X();
          if (null != x) {
            return x.GetClassTypeKeyWord();
          }
        }
        {
          var x = this.GetParam_NO_AXIS_PTS_Y();
          if (null != x) {
            return x.GetClassTypeKeyWord();
          }
        }
        return "";
      }
    }

    public E_DataType.Values Get_DataType() {
      E_DataType.Values m_DataType;
      // Only the first sub-section decides. An empty SubSections makes this index throw, and a
      // first sub-section with any other keyword reaches the default branch and throws.
      KeyWords.Value k = SubSections[0].KeyWordValueId;
      switch (k) {
      case KeyWords.Value.KEY_FNC_VALUES:
        m_DataType = GetParam_FNC_VALUES().P_DataType;
        break;
      case KeyWords.Value.KEY_AXIS_PTS_X:
        m_DataType = GetParam_AXIS_PTS_X().P_DataType;
        break;
      case KeyWords.Value.KEY_AXIS_PTS_Y:
        m_DataType = GetParam_AXIS_PTS_Y().P_DataType;
        break;
      case KeyWords.Value.KEY_NO_AXIS_PTS_X:
        m_DataType = GetParam_NO_AXIS_PTS_X().P_DataType;
        break;
      case KeyWords.Value.KEY_NO_AXIS_PTS_Y:
        m_DataType = GetParam_NO_AXIS_PTS_Y().P_DataType;
        break;
      default:
        throw new Exception("Unexpected type of data in record layout");
      }
      return m_DataType;
    }
    /// <summary>
    /// Turns the chosen data type into its size through E_DataType; any exception from Get_DataType
    /// passes through unchanged.
    /// </summary>
    public byte Get_DataType_Size() {
      var x = new E_DataType(Get_DataType(), true);
      return x.Get_Size();
    }
  }
}
