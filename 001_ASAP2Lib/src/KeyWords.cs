using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System;

namespace ASAP2Lib
{
  /// <summary>
  /// KeyWords lists all known A2L keywords and supplies convenient conversions
  /// methods between keyword strings and their respective value propeties.
  /// </summary>
  public static class KeyWords
  {
    /// <summary>
    /// Marks the start of a data block.
    /// </summary>
    public const string STR_BEGIN = "/begin";

    /// <summary>
    /// Marks the end of a data block.
    /// </summary>
    public const string STR_END = "/end";

    /// <summary>
    /// Keyword Value is a key word value for A2L
    /// <seealso cref="ASAP2Lib.KeyWords"/>
    /// </summary>
    public enum Value
    {
      /// <summary>
      /// Acronym for invalid key word.
      /// </summary>
      __NOT_VALID__ = -1,

      /// <summary>
      /// A2L File in general
      /// </summary>
      KEY__A2L_FILE,

      /// <summary>
      /// Meta language of A2L
      /// </summary>
      KEY_A2ML,

      /// <summary>
      /// A2ML-Version
      /// </summary>
      KEY_A2ML_VERSION,

      /// <summary>
      /// EPK section
      /// </summary>
      KEY_ADDR_EPK,

      /// <summary>
      /// Data alignment related to a single byte
      /// </summary>
      KEY_ALIGNMENT_BYTE,

      /// <summary>
      /// Data alignment related to floater in IEEE format
      /// </summary>
      KEY_ALIGNMENT_FLOAT32_IEEE,

      /// <summary>
      /// Data alignment related to double in IEEE format
      /// </summary>
      KEY_ALIGNMENT_FLOAT64_IEEE,

      /// <summary>
      /// Data alignment related to long long
      /// </summary>
      KEY_ALIGNMENT_INT64,

      /// <summary>
      /// Data alignment related to 32-Bit data types
      /// </summary>
      KEY_ALIGNMENT_LONG,

      /// <summary>
      /// Data alignment related to 16-Bit data types
      /// </summary>
      KEY_ALIGNMENT_WORD,

      /// <summary>
      /// Annotation section
      /// </summary>
      KEY_ANNOTATION,

      /// <summary>
      /// Annotation label
      /// </summary>
      KEY_ANNOTATION_LABEL,

      /// <summary>
      /// Origination of annotation
      /// </summary>
      KEY_ANNOTATION_ORIGIN,

      /// <summary>
      /// Annotation text
      /// </summary>
      KEY_ANNOTATION_TEXT,

      /// <summary>
      /// Array size of measurement
      /// </summary>
      KEY_ARRAY_SIZE,

      /// <summary>
      /// ASAP2-Version
      /// </summary>
      KEY_ASAP2_VERSION,

      /// <summary>
      /// Describe axis parameter
      /// </summary>
      KEY_AXIS_DESCR,

      /// <summary>
      /// Describe axis parameters in general
      /// </summary>
      KEY_AXIS_PTS,

      /// <summary>
      /// Description of reference to axis value
      /// </summary>
      KEY_AXIS_PTS_REF,

      /// <summary>
      /// X-axis parameters
      /// </summary>
      KEY_AXIS_PTS_X,

      /// <summary>
      /// Y-axis parameters
      /// </summary>
      KEY_AXIS_PTS_Y,

      /// <summary>
      /// Z-axis paramters
      /// </summary>
      KEY_AXIS_PTS_Z,

      /// <summary>
      /// 4th dimension axis parameter
      /// </summary>
      KEY_AXIS_PTS_4,

      /// <summary>
      /// 5th dimension axis parameter
      /// </summary>
      KEY_AXIS_PTS_5,

      /// <summary>
      /// Axis rescaling parameters for X axis
      /// </summary>
      KEY_AXIS_RESCALE_X,

      /// <summary>
      /// Axis rescaling parameters for Y axis
      /// </summary>
      KEY_AXIS_RESCALE_Y,

      /// <summary>
      /// Axis rescaling parameters for Z axis
      /// </summary>
      KEY_AXIS_RESCALE_Z,

      /// <summary>
      /// Axis rescaling parameters for 4th dimension
      /// </summary>
      KEY_AXIS_RESCALE_4,

      /// <summary>
      /// Axis rescaling parameters for 5th dimension
      /// </summary>
      KEY_AXIS_RESCALE_5,

      /// <summary>
      /// Bitmask Parameters
      /// </summary>
      KEY_BIT_MASK,

      /// <summary>
      /// Bit operation parameters
      /// </summary>
      KEY_BIT_OPERATION,

      /// <summary>
      /// Byte order
      /// </summary>
      KEY_BYTE_ORDER,

      /// <summary>
      /// Permission Descriptor added to CHARACTERISTIC keyword
      /// </summary>
      KEY_CALIBRATION_ACCESS,

      /// <summary>
      /// Calibration handle descriptor
      /// </summary>
      KEY_CALIBRATION_HANDLE,

      /// <summary>
      /// Calibration handle text descriptor
      /// </summary>
      KEY_CALIBRATION_HANDLE_TEXT,

      /// <summary>
      /// Calibration method list
      /// </summary>
      KEY_CALIBRATION_METHOD,

      /// <summary>
      /// Characteristic parameters
      /// </summary>
      KEY_CHARACTERISTIC,

      /// <summary>
      /// Use coefficients for transformation
      /// </summary>
      KEY_COEFFS,

      /// <summary>
      /// Use linear function for transformation
      /// </summary>
      KEY_COEFFS_LINEAR,

      /// <summary>
      /// Reference measurement for dependent characteristic
      /// </summary>
      KEY_COMPARISON_QUANTITY,

      /// <summary>
      /// Conversion method descriptor
      /// </summary>
      KEY_COMPU_METHOD,

      /// <summary>
      /// Conversion table
      /// </summary>
      KEY_COMPU_TAB,

      /// <summary>
      /// Conversion table descriptor
      /// </summary>
      KEY_COMPU_TAB_REF,

      /// <summary>
      /// Conversion value table
      /// </summary>
      KEY_COMPU_VTAB,

      /// <summary>
      /// Conversion table range
      /// </summary>
      KEY_COMPU_VTAB_RANGE,

      /// <summary>
      /// Hold the ECU microcontroller name, which can be used
      /// by the host's layout conversion program
      /// </summary>
      KEY_CPU_TYPE,

      /// <summary>
      /// Descriptor of reference to axis measurement
      /// </summary>
      KEY_CURVE_AXIS_REF,

      /// <summary>
      /// Customer Name
      /// </summary>
      KEY_CUSTOMER,

      /// <summary>
      /// Customer Number
      /// </summary>
      KEY_CUSTOMER_NO,

      /// <summary>
      /// Data size of dependent quantity
      /// </summary>
      KEY_DATA_SIZE,

      /// <summary>
      /// Reference section for dependent characteristic
      /// </summary>
      KEY_DEF_CHARACTERISTIC,

      /// <summary>
      /// Default value descriptor
      /// </summary>
      KEY_DEFAULT_VALUE,

      /// <summary>
      /// Default value descriptor
      /// </summary>
      KEY_DEFAULT_VALUE_NUMERIC,

      /// <summary>
      /// Characteristic cannot be calibrated directly
      /// </summary>
      KEY_DEPENDENT_CHARACTERISTIC,

      /// <summary>
      /// Deposit mode of axis points
      /// </summary>
      KEY_DEPOSIT,

      /// <summary>
      /// Non-incremental axis values
      /// </summary>
      KEY_DISCRETE,

      /// <summary>
      /// Display name
      /// </summary>
      KEY_DISPLAY_IDENTIFIER,

      /// <summary>
      /// X-axis distribution
      /// </summary>
      KEY_DIST_OP_X,

      /// <summary>
      /// Y-axis distribution
      /// </summary>
      KEY_DIST_OP_Y,

      /// <summary>
      /// Z-axis distribution
      /// </summary>
      KEY_DIST_OP_Z,

      /// <summary>
      /// 4th dimension axis distribution
      /// </summary>
      KEY_DIST_OP_4,

      /// <summary>
      /// 5th dimension axis distribution
      /// </summary>
      KEY_DIST_OP_5,

      /// <summary>
      /// Denotes start of module definition for an ECU description
      /// </summary>
      KEY_ECU,

      /// <summary>
      /// Address of checksum calculation
      /// </summary>
      KEY_ECU_ADDRESS,

      /// <summary>
      /// Address extension of checksum calculation
      /// </summary>
      KEY_ECU_ADDRESS_EXTENSION,

      /// <summary>
      /// Calibration offset of ECU address
      /// </summary>
      KEY_ECU_CALIBRATION_OFFSET,

      /// <summary>
      /// EPROM identifier
      /// </summary>
      KEY_EPK,

      /// <summary>
      /// Bitmask Parameters
      /// </summary>
      KEY_ERROR_MASK,

      /// <summary>
      /// Extended limits
      /// </summary>
      KEY_EXTENDED_LIMITS,

      /// <summary>
      /// Axis is fix axis and uses fixed scaling
      /// </summary>
      KEY_FIX_AXIS_PAR,

      /// <summary>
      /// Distance between axis points which uses fix axis
      /// </summary>
      KEY_FIX_AXIS_PAR_DIST,

      /// <summary>
      /// List of axis points which uses fix axis
      /// </summary>
      KEY_FIX_AXIS_PAR_LIST,

      /// <summary>
      /// Number of axis points of fix X-axis
      /// </summary>
      KEY_FIX_NO_AXIS_PTS_X,

      /// <summary>
      /// Number of axis points of fix Y-axis
      /// </summary>
      KEY_FIX_NO_AXIS_PTS_Y,

      /// <summary>
      /// Number of axis points of fix Z-axis
      /// </summary>
      KEY_FIX_NO_AXIS_PTS_Z,

      /// <summary>
      /// Number of axis points of fix 4th dimension axis
      /// </summary>
      KEY_FIX_NO_AXIS_PTS_4,

      /// <summary>
      /// Number of axis points of fix 5th dimension axis
      /// </summary>
      KEY_FIX_NO_AXIS_PTS_5,

      /// <summary>
      /// Function values
      /// </summary>
      KEY_FNC_VALUES,

      /// <summary>
      /// Output format for conversion
      /// </summary>
      KEY_FORMAT,

      /// <summary>
      /// Formula for transformation
      /// </summary>
      KEY_FORMULA,

      /// <summary>
      /// Inverse formula for transformation
      /// </summary>
      KEY_FORMULA_INV,

      /// <summary>
      /// List of measurements assigned to a function
      /// </summary>
      KEY_FRAME,

      /// <summary>
      /// Information of frame
      /// </summary>
      KEY_FRAME_MEASUREMENT,

      /// <summary>
      /// Functional group
      /// </summary>
      KEY_FUNCTION,

      /// <summary>
      /// List of functions assigned to a group
      /// </summary>
      KEY_FUNCTION_LIST,

      /// <summary>
      /// Function version
      /// </summary>
      KEY_FUNCTION_VERSION,

      /// <summary>
      /// Define special measurement or curve/map group
      /// </summary>
      KEY_GROUP,

      /// <summary>
      /// Outside value limit
      /// </summary>
      KEY_GUARD_RAILS,

      /// <summary>
      /// Header of compu_tab (must correspond with DATA_SIZE)
      /// </summary>
      KEY_HEADER,

      /// <summary>
      /// Identification of characteristic, measurement, axis, etc
      /// </summary>
      KEY_IDENTIFICATION,

      /// <summary>
      /// Reference to user specific data
      /// </summary>
      KEY_IF_DATA,

      /// <summary>
      /// In measurement
      /// </summary>
      KEY_IN_MEASUREMENT,

      /// <summary>
      /// Lay-out of module data
      /// </summary>
      KEY_LAYOUT,

      /// <summary>
      /// Left shift of data on specific bit position
      /// </summary>
      KEY_LEFT_SHIFT,

      /// <summary>
      /// Local measurement
      /// </summary>
      KEY_LOC_MEASUREMENT,

      /// <summary>
      /// List of characteristic maps
      /// </summary>
      KEY_MAP_LIST,

      /// <summary>
      /// Dimensions of matrix
      /// </summary>
      KEY_MATRIX_DIM,

      /// <summary>
      /// Maximum gradient descriptor
      /// </summary>
      KEY_MAX_GRAD,

      /// <summary>
      /// Maximum value for refresh period of measurement (sampling or cycling period)
      /// </summary>
      KEY_MAX_REFRESH,

      /// <summary>
      /// Measurement signal description
      /// </summary>
      KEY_MEASUREMENT,

      /// <summary>
      /// Memory placement and meaning of values in segments
      /// </summary>
      KEY_MEMORY_LAYOUT,

      /// <summary>
      /// Meta description of calibration memory
      /// </summary>
      KEY_MEMORY_SEGMENT,

      /// <summary>
      /// Definition of common module data
      /// </summary>
      KEY_MOD_COMMON,

      /// <summary>
      /// Module specific description
      /// </summary>
      KEY_MOD_PAR,

      /// <summary>
      /// Module description
      /// </summary>
      KEY_MODULE,

      /// <summary>
      /// Descriptor of axis values monotony
      /// </summary>
      KEY_MONOTONY,

      /// <summary>
      /// Number of axis points of X-axis
      /// </summary>
      KEY_NO_AXIS_PTS_X,

      /// <summary>
      /// Number of axis points of Y-axis
      /// </summary>
      KEY_NO_AXIS_PTS_Y,

      /// <summary>
      /// Number of axis points of Z-axis
      /// </summary>
      KEY_NO_AXIS_PTS_Z,

      /// <summary>
      /// Number of axis points of 4th dimension axis
      /// </summary>
      KEY_NO_AXIS_PTS_4,

      /// <summary>
      /// Number of axis points of 5th dimension axis
      /// </summary>
      KEY_NO_AXIS_PTS_5,

      /// <summary>
      /// Number of common interfaces
      /// </summary>
      KEY_NO_OF_INTERFACES,

      /// <summary>
      /// Number of axis points of X-axis common rescaling
      /// </summary>
      KEY_NO_RESCALE_X,

      /// <summary>
      /// Number of axis points of Y-axis common rescaling
      /// </summary>
      KEY_NO_RESCALE_Y,

      /// <summary>
      /// Number of axis points of Z-axis common rescaling
      /// </summary>
      KEY_NO_RESCALE_Z,

      /// <summary>
      /// Number of axis points of 4th dimension axis common rescaling
      /// </summary>
      KEY_NO_RESCALE_4,

      /// <summary>
      /// Number of axis points of 5th dimension axis common rescaling
      /// </summary>
      KEY_NO_RESCALE_5,

      /// <summary>
      /// Number of values
      /// </summary>
      KEY_NUMBER,

      /// <summary>
      /// X-axis offset value
      /// </summary>
      KEY_OFFSET_X,

      /// <summary>
      /// Y-axis offset value
      /// </summary>
      KEY_OFFSET_Y,

      /// <summary>
      /// Z-axis offset value
      /// </summary>
      KEY_OFFSET_Z,

      /// <summary>
      /// Offset value of 4th dimension axis
      /// </summary>
      KEY_OFFSET_4,

      /// <summary>
      /// Offset value of 5th dimension axis
      /// </summary>
      KEY_OFFSET_5,

      /// <summary>
      /// Measurement signal output
      /// </summary>
      KEY_OUT_MEASUREMENT,

      /// <summary>
      /// Business phone number
      /// </summary>
      KEY_PHONE_NO,

      /// <summary>
      /// Physical unit
      /// </summary>
      KEY_PHYS_UNIT,

      /// <summary>
      /// Project description section
      /// </summary>
      KEY_PROJECT,

      /// <summary>
      /// Project number
      /// </summary>
      KEY_PROJECT_NO,

      /// <summary>
      /// Permission Descriptor added to CHARACTERISTIC keyword
      /// </summary>
      KEY_READ_ONLY,

      /// <summary>
      /// Permission Descriptor added to CHARACTERISTIC keyword
      /// </summary>
      KEY_READ_WRITE,

      /// <summary>
      /// Memory layout for conversion program
      /// </summary>
      KEY_RECORD_LAYOUT,

      /// <summary>
      /// Reference section to another characteristic section
      /// </summary>
      KEY_REF_CHARACTERISTIC,

      /// <summary>
      /// Reference group
      /// </summary>
      KEY_REF_GROUP,

      /// <summary>
      /// Reference to component measurements
      /// </summary>
      KEY_REF_MEASUREMENT,

      /// <summary>
      /// Reference section for memory segment
      /// </summary>
      KEY_REF_MEMORY_SEGMENT,

      /// <summary>
      /// Reference measurement physical unit
      /// </summary>
      KEY_REF_UNIT,

      /// <summary>
      /// Reserved element of a record layout
      /// </summary>
      KEY_RESERVED,

      /// <summary>
      /// Right shift of bit value
      /// </summary>
      KEY_RIGHT_SHIFT,

      /// <summary>
      /// Starting address of function values
      /// </summary>
      KEY_RIP_ADDR_W,

      /// <summary>
      /// Starting address of X-axis
      /// </summary>
      KEY_RIP_ADDR_X,

      /// <summary>
      /// Starting address of Y-axis
      /// </summary>
      KEY_RIP_ADDR_Y,

      /// <summary>
      /// Starting address of Z-axis
      /// </summary>
      KEY_RIP_ADDR_Z,

      /// <summary>
      /// Starting address of 4th dimension axis
      /// </summary>
      KEY_RIP_ADDR_4,

      /// <summary>
      /// Starting address of 5th dimension axis
      /// </summary>
      KEY_RIP_ADDR_5,

      /// <summary>
      /// A2L file part definition expressed in A2ML
      /// </summary>
      KEY_ROOT,

      /// <summary>
      /// Impose a X-axis random spacing on a measured array
      /// </summary>
      KEY_SHIFT_OP_X,

      /// <summary>
      /// Impose a Y-axis random spacing on a measured array
      /// </summary>
      KEY_SHIFT_OP_Y,

      /// <summary>
      /// Impose a Z-axis random spacing on a measured array
      /// </summary>
      KEY_SHIFT_OP_Z,

      /// <summary>
      /// Impose a random spacing on a measured array of the 4th dimension
      /// </summary>
      KEY_SHIFT_OP_4,

      /// <summary>
      /// Impose a random spacing on a measured array of the 5th dimension
      /// </summary>
      KEY_SHIFT_OP_5,

      /// <summary>
      /// Enforce sign extension
      /// </summary>
      KEY_SIGN_EXTEND,

      /// <summary>
      /// Physical unit exponents
      /// </summary>
      KEY_SI_EXPONENTS,

      /// <summary>
      /// X-axis source address
      /// </summary>
      KEY_SRC_ADDR_X,

      /// <summary>
      /// Y-axis source address
      /// </summary>
      KEY_SRC_ADDR_Y,

      /// <summary>
      /// Z-axis source address
      /// </summary>
      KEY_SRC_ADDR_Z,

      /// <summary>
      /// Source address of 4th dimension axis
      /// </summary>
      KEY_SRC_ADDR_4,

      /// <summary>
      /// Source address of 5th dimension axis
      /// </summary>
      KEY_SRC_ADDR_5,

      /// <summary>
      /// Static Record Layout
      /// </summary>
      KEY_STATIC_RECORD_LAYOUT,

      /// <summary>
      /// Status_string_ref
      /// </summary>
      KEY_STATUS_STRING_REF,

      /// <summary>
      /// Step size
      /// </summary>
      KEY_STEP_SIZE,

      /// <summary>
      /// Functional subgroup
      /// </summary>
      KEY_SUB_FUNCTION,

      /// <summary>
      /// Sub groups of a group
      /// </summary>
      KEY_SUB_GROUP,

      /// <summary>
      /// Supplier name
      /// </summary>
      KEY_SUPPLIER,

      /// <summary>
      /// Link to a symbol
      /// </summary>
      KEY_SYMBOL_LINK,

      /// <summary>
      /// Non-calibration constant of ECU
      /// </summary>
      KEY_SYSTEM_CONSTANT,

      /// <summary>
      /// Record Layout for structure of virtual characteristics
      /// </summary>
      KEY_S_REC_LAYOUT,

      /// <summary>
      /// Physical unit
      /// </summary>
      KEY_UNIT,

      /// <summary>
      /// Unit text of conversion
      /// </summary>
      KEY_UNIT_CONVERSION,

      /// <summary>
      /// User group name
      /// </summary>
      KEY_USER,

      /// <summary>
      /// User rights
      /// </summary>
      KEY_USER_RIGHTS,

      /// <summary>
      /// Var coding address
      /// </summary>
      KEY_VAR_ADDRESS,

      /// <summary>
      /// Used in variant criterion - value relation
      /// </summary>
      KEY_VAR_CHARACTERISTIC,

      /// <summary>
      /// Variant criterion
      /// </summary>
      KEY_VAR_CRITERION,

      /// <summary>
      /// Variant criterion - value relation
      /// </summary>
      KEY_VAR_FORBIDDEN_COMB,

      /// <summary>
      /// Measurement used as input parameter of functions
      /// </summary>
      KEY_VAR_MEASUREMENT,

      /// <summary>
      /// Variant naming scheme
      /// </summary>
      KEY_VAR_NAMING,

      /// <summary>
      /// select the adequate variant characteristic description
      /// </summary>
      KEY_VAR_SELECTION_CHARACTERISTIC,

      /// <summary>
      /// Define the string separating variant criterion parameter
      /// </summary>
      KEY_VAR_SEPARATOR,

      /// <summary>
      /// Var coding section
      /// </summary>
      KEY_VARIANT_CODING,

      /// <summary>
      /// Version identifier
      /// </summary>
      KEY_VERSION,

      /// <summary>
      /// Derive input quantitiy from other internal ECU parameters
      /// </summary>
      KEY_VIRTUAL,

      /// <summary>
      /// CHARACTERISTIC physical value depends on other CHARACTERISTICs physical values
      /// </summary>
      KEY_VIRTUAL_CHARACTERISTIC,

      /// <summary>
      /// Not key words: A2L literals that stand for a missing reference (out of the key word index range)
      /// </summary>
      NO_INPUT_QUANTITY = 1000,
      NO_COMPU_METHOD
    }

    /// <summary>
    /// Prefix of each key word.
    /// </summary>
    private const string KEY_ = "KEY_";

    /// <summary>
    /// The length of the prefix of each key word.
    /// </summary>
    public static int PrefixLength = KEY_.Length;

    /// <summary>
    /// The list of all known key words without prefix.
    /// </summary>
    private static List<string> g_key_word_list = CreateKeyWordList();

    /// <summary>
    /// Creates a list of all known key words without prefix.
    /// </summary>
    /// <returns>The list of strings.</returns>
    private static List<string> CreateKeyWordList()
    {
      var r_list = new List<string>();

      foreach (Value v in Enum.GetValues(typeof(Value)))
      {
        if (v == Value.__NOT_VALID__) continue;
        r_list.Add(v.ToString().Remove(0, KEY_.Length));
      }
      return r_list;
    }

      /// <summary>
      /// Gets the enum Value by matching key_word_text with the texts
      /// of the known key words.
      /// </summary>
      /// <param name="key_word_text">The key word text to be looked up</param>
      /// <returns>The enum Value if the key word text matched 
      /// otherwise Value.__NOT_VALID__</returns>
    public static Value GetValue(string key_word_text)
    {
      List<string> l_key_list = g_key_word_list;

      // find list item (from the beginning) which is same as key_word_text
      for (int i = 0; i < l_key_list.Count; i++)
      {
        // if found the return
        if (l_key_list[i] == key_word_text)
        {
          return (Value)i;
        }
      }

      // if none found then return Value.__NOT_VALID__
      return Value.__NOT_VALID__;
    }

    public static string GetString<T>()
    {
      return KEY_ + typeof(T).ToString().Remove(0, SectionHelper.CommonPrefix.Length);
    }

    /// <summary>
    /// Gets the A2L text of a key word value.
    /// </summary>
    public static string Get(Value v)
    {
      string s = v.ToString();
      return s.StartsWith(KEY_) ? s.Remove(0, PrefixLength) : s;
    }

  } // end of class KeyWords

}
