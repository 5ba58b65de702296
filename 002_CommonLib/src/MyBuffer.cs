using System;

namespace CommonLib
{
    /// <summary>An ECU memory image: a byte buffer read as integers of 1, 2 or 4 bytes in its own byte order.</summary>
    public class MyBuffer
    {
        public enum VarType { U8, S8, U16, S16, U32, S32 }

        public MyBuffer(byte[] data)
        {
            Data = data;
        }

        public byte[] Data { get; set; }

        /// <summary>Byte order of the buffer; the LC02 ECUs send the low byte first.</summary>
        public bool LeastSignificantByteFirst { get; set; } = true;

        public static VarType GetVarType(int size, bool signed)
        {
            switch (size)
            {
                case 1: return signed ? VarType.S8 : VarType.U8;
                case 2: return signed ? VarType.S16 : VarType.U16;
                case 4: return signed ? VarType.S32 : VarType.U32;
                default: throw new ArgumentOutOfRangeException("size");
            }
        }

        public long GetVar(ushort offset, ushort size, bool signed)
        {
            return GetVar(offset, GetVarType(size, signed));
        }

        public long GetVar(ushort offset, VarType t)
        {
            byte[] b = Data;
            switch (t)
            {
                case VarType.U8: return b[offset];
                case VarType.S8: return (sbyte)b[offset];
                case VarType.U16: return GetUWord(b, offset, LeastSignificantByteFirst);
                case VarType.S16: return (short)GetUWord(b, offset, LeastSignificantByteFirst);
                case VarType.U32: return GetULong(ref b, offset, LeastSignificantByteFirst);
                default: return (int)GetULong(ref b, offset, LeastSignificantByteFirst);
            }
        }

        public byte GetUByte(int index)
        {
            return Data[index];
        }

        public static ushort GetUWord(byte[] b, int offset, bool lsb_first)
        {
            return lsb_first ? (ushort)(b[offset] | (b[offset + 1] << 8))
                             : (ushort)((b[offset] << 8) | b[offset + 1]);
        }

        /// <summary>A word with the most significant byte first.</summary>
        public static ushort GetUShort(byte[] b, int offset)
        {
            return GetUWord(b, offset, false);
        }

        public static uint GetULong(ref byte[] b, int offset, bool lsb_first = false)
        {
            uint lo = GetUWord(b, lsb_first ? offset : offset + 2, lsb_first);
            uint hi = GetUWord(b, lsb_first ? offset + 2 : offset, lsb_first);
            return (hi << 16) | lo;
        }
    }
}
