using System;
using System.Collections.Generic;

namespace ASAP2Lib
{
    public interface ISectionPhys
    {
        string Get_Name();
        uint Get_Address();
        E_DataType.Values Get_DataType();                      // Datatype (UBYTE, SWORD, ...)
        string Get_Unit();                              // Unit of the phys values
        string Get_FormatString();
        decimal Get_LowerLimit();                              // Lower Limit of the Phys values
        decimal Get_UpperLimit();                              // Upper Limit of the Phys values
        bool LeastSignificantByteFirst { get; }                   // Byteorder/Little or Bigendian.

        string Bytes_to_PHYS(byte[] b, ushort offset);                // Umsetzung der HEX Values auf Basis der aktuell ausgewählten Conv in Phys Values
        byte[] PHYS_to_Bytes(string v_phys);                   // Byte array to write to the binary data
    }


    // Basehahse for any collection of sublements

    public interface ISectionBase
    {
        KeyWords.Value KeyWordValueId { get; set; }
        List<string> Params { get; set; }
        SectionBaseCollection SubSections { get; set; }

        bool SkipParams();                                          // Skip the Params???    Generell gilt :      OBJEKT( IDENT Params  SubElemente )
    }
    public interface I_BASE_MAP
    {

        M_AXIS X { get; }
        M_AXIS Y { get; }
        M_FIXED_AXIS FIXED_X { get; }                    // Fixed X-Axis Array von Longs
        M_FIXED_AXIS FIXED_Y { get; }                    // Fixed Y-Axis Array von Longs

        M_CELLS C { get; }

        ushort NumRows { get; }
        ushort NumCols { get; }

        byte MaxLength();
        string ToString();

        // Export / Import Methods
        String[] ToStrings();

    }
}
