namespace ASAP2Lib
{
  /// <summary>
  /// Exception texts and literals of the conversions.
  /// </summary>
  public static class MAGIC
  {
    public const string G_EXPECTED_RESULT_FAILURE = "Expected result failure";
    public const string G_UNEXPECTED_COEFFS = "Unexpected coefficients";
    public const string DIVISION_DENAMETER_ZERO = "Division: denominator is zero";
    public const string DNAMETER_IS_ZERO = "Denominator is zero";
    public const string UNKNOWN_LINEAR_CONVERSION_TYPE = "Unknown linear conversion type";
    public const string PHYS_to_FLOAT_Value_Error = "PHYS_to_FLOAT_Value error";
    public const string SPACE = " ";
    public const string COMMA_STR = ",";
    public const string DOT_STR = ".";
  }
}
