using System;
using System.Collections.Generic;

namespace CommonLib.Memory
{
    /// <summary>An address interval; the stop address is inclusive.</summary>
    public class Range
    {
        public Range(uint start, uint stop)
        {
            StartAddress = start;
            StopAddress = stop;
        }

        public uint StartAddress { get; private set; }
        public uint StopAddress { get; set; }

        /// <summary>Number of bytes in the interval.</summary>
        public uint Size { get { return StopAddress - StartAddress + 1; } }
        public uint Length { get { return Size; } }

        public bool Contains(uint address) { return address >= StartAddress && address <= StopAddress; }
    }

    public class RangeCollection : List<Range>
    {
        public bool IsInRange(uint address)
        {
            foreach (Range r in this)
                if (r.Contains(address)) return true;
            return false;
        }
    }

    /// <summary>A contiguous memory block: its range and its bytes.</summary>
    public class Block
    {
        public Block(uint start, uint stop)
        {
            Range = new Range(start, stop);
            Data = new List<byte>();
        }

        public Range Range { get; private set; }
        public List<byte> Data { get; private set; }

        public void InitData(byte[] data)
        {
            Data.Clear();
            Data.AddRange(data);
        }
    }

    public class BlockCollection : List<Block>
    {
        /// <summary>Copies count bytes at an absolute address from the block that holds them.</summary>
        public byte[] GetBytes(uint address, uint count)
        {
            foreach (Block b in this)
            {
                if (!b.Range.Contains(address)) continue;
                int offset = (int)(address - b.Range.StartAddress);
                if (offset + count > b.Data.Count) break;
                return b.Data.GetRange(offset, (int)count).ToArray();
            }
            throw new ArgumentOutOfRangeException("address");
        }
    }
}
