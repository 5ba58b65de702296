/*
 * Decodes a compressed bit stream into plain bytes: Decompress pulls fixed-size chunks from an
 * InflaterStream and writes them to the output. InflaterStream reads a block header, then either
 * copies raw bytes or decodes Huffman symbols into literals and length/distance back references
 * until the end-of-block symbol. It repeats until the block flagged as last is done.
 * StreamManipulator supplies bits least-significant first and counts consumed bits in _totalIn,
 * and OutputWindow keeps recent output for back references to copy from. Read is meant to be
 * called repeatedly, and a back reference cut short by a full buffer is carried to the next call.
 */
using System;
using System.IO;

/// <summary>
/// Decompresses a deflate-style stream made of stored, fixed and dynamic Huffman blocks.
/// </summary>
internal sealed class Inflater
{
	/// <summary>
	/// Decompresses the whole input stream into the output stream.
	/// </summary>
	public static void Decompress(Stream input, Stream output)
	{
		byte[] buffer = new byte[81920];
		InflaterStream inflater = new InflaterStream(input);
		int read;
		// Read returns fewer bytes than asked only at the end of the data, so a zero return ends
		// the copy loop.
		while ((read = inflater.Read(buffer, 0, buffer.Length)) > 0) {
			output.Write(buffer, 0, read);
		}
	}

	/// <summary>
	/// Reads decompressed data block by block.
	/// </summary>
	public sealed class InflaterStream
	{
		#region Constants
		private const int FixedBlock = 2;
		private const int DynamicBlock = 4;
		private const int StoredBlock = 5;
		private const int StoredLengthKey = 0xD5E8;
		private const int EndOfBlockSymbol = 256;
		private const int MaxLengthSymbol = 285;
		#endregion

		#region var's
		private StreamManipulator input;
		private HuffmanTrees trees;
		private bool lastBlock;
		private int storedRemaining;
		private long blockStart;
		private long position;
		private bool finished;
		/// <summary>
		/// Bytes of the current back reference still to be copied after the caller's buffer filled
		/// first; pendingDistance holds its distance until they are done.
		/// </summary>
		private int pendingLength;
		private bool endOfBlock;
		/// <summary>
		/// Holds 32769 bytes of recent output; ReadBlockData rejects back-reference distances
		/// larger than this.
		/// </summary>
		private OutputWindow window = new OutputWindow(32769);
		/// <summary>
		/// -1 means no block is active, so Read reads a new header before decoding anything.
		/// </summary>
		private int blockType = -1;
		private int pendingDistance = -1;
		#endregion

		public InflaterStream(Stream stream)
		{
			input = new StreamManipulator(stream);
		}

		/// <summary>
		/// Reads up to count decompressed bytes into buffer.
		/// </summary>
		/// <returns>number of bytes read, 0 at the end of the data</returns>
		public int Read(byte[] buffer, int offset, int count)
		{
			if (count == 0 || finished) {
				return 0;
			}

			int total = 0;
			while (total < count) {
				// Header reads repeat until a block is active; ReadBlockHeader returns false once
				// the last block has been read, which sets finished.
				while (blockType < 0 && !finished) {
					finished = !ReadBlockHeader();
				}
				if (finished) {
					break;
				}

				int read = ReadBlockData(buffer, offset + total, count - total);
				if (read > 0) {
					total += read;
				} else {
					// A block that yields nothing is over (stored bytes used up, end-of-block
					// symbol seen, or a type matching no constant), so the next pass reads another
					// header.
					blockType = -1;
				}
			}
			return total;
		}

		private bool ReadBlockHeader()
		{
			if (lastBlock) {
				return false;
			}

			blockStart = input._totalIn;
			// Header bits come least-significant first: one last-block flag, then a three-bit
			// type; a type matching none of the constants leaves trees unchanged and produces no
			// data.
			lastBlock = input.GetBits(1) > 0;
			blockType = input.GetBits(3);

			if (blockType == StoredBlock) {
				// After the boundary skip and the 16-bit length the bit buffer is empty, so
				// ReadBytes continues at the correct byte of the base stream.
				input.SkipToByteBoundary();
				storedRemaining = input.GetBits(16) ^ StoredLengthKey;
				trees = null;
				// endOfBlock set to true keeps the Huffman branch of ReadBlockData from running
				// for a stored block.
				endOfBlock = true;
			} else if (blockType == FixedBlock) {
				storedRemaining = 0;
				trees = HuffmanTables.FixedTrees;
				endOfBlock = false;
			} else if (blockType == DynamicBlock) {
				HuffmanCode[] literals, distances;
				ReadDynamicCodes(input, out literals, out distances);
				storedRemaining = 0;
				trees = HuffmanTables.BuildTrees(literals, distances);
				endOfBlock = false;
			}

			position = input._totalIn;
			return true;
		}

		private int ReadBlockData(byte[] buffer, int offset, int count)
		{
			int start = offset;

			if (blockType == StoredBlock) {
				if (storedRemaining > 0) {
					int length = Math.Min(count, storedRemaining);
					input.ReadBytes(buffer, offset, length);
					window.Write(buffer, offset, length);
					storedRemaining -= length;
					count -= length;
					offset += length;
				}
			} else if (!endOfBlock) {
				// A back reference cut short by a full buffer on the previous call is finished
				// first.
				if (pendingLength > 0) {
					CopyPending(buffer, ref offset, ref count);
				}

				while (count > 0) {
					int symbol = DecodeSymbol(input, trees.Literals);
					// endOfBlock stays set, so later calls for this block return 0 and Read moves
					// on to the next header.
					endOfBlock = symbol == EndOfBlockSymbol;
					if (endOfBlock) {
						break;
					}

					if (symbol < 256) {
						buffer[offset++] = (byte)symbol;
						window.Write((byte)symbol);
						count--;
					} else if (symbol <= MaxLengthSymbol) {
						// A length symbol maps to a base length plus extra bits, and its distance
						// code follows immediately in the stream.
						int length = ReadLength(input, symbol);
						pendingDistance = ReadDistance(input, trees.Distances);
						// A distance must point inside both the window and the output written so
						// far; otherwise the copy would read bytes that were never produced.
						if (pendingDistance <= 0 || pendingDistance > window.size || pendingDistance > window.totalWritten) {
							throw new InvalidDataException("Invalid back reference distance.");
						}
						pendingLength = length;
						CopyPending(buffer, ref offset, ref count);
					}
				}
			}

			position = input._totalIn;
			return offset - start;
		}

		private void CopyPending(byte[] buffer, ref int offset, ref int count)
		{
			// Only as many bytes as fit in buffer are copied now, and the rest stays in
			// pendingLength. Reading at most distance bytes handles overlap: with distance 3 and
			// length 7, the chunk abc is emitted as abc, abc, a, giving abcabca.
			int length = Math.Min(pendingLength, count);
			byte[] chunk = window.Read(pendingDistance, Math.Min(length, pendingDistance));
			count -= length;
			pendingLength -= length;

			while (length > chunk.Length) {
				Array.Copy(chunk, 0, buffer, offset, chunk.Length);
				offset += chunk.Length;
				length -= chunk.Length;
				// Each repeated chunk is also written to the window so later references can see
				// it.
				window.Write(chunk, 0, chunk.Length);
			}

			Array.Copy(chunk, 0, buffer, offset, length);
			offset += length;
			window.Write(chunk, 0, length);
		}

		/// <summary>
		/// Skips count decompressed bytes.
		/// </summary>
		/// <returns>true if all bytes could be skipped</returns>
		public bool Skip(int count)
		{
			byte[] buffer = new byte[1024];
			int read;
			// Reads at most 1024 bytes per pass and stops early when Read returns 0, which leaves
			// count positive and the result false.
			while (count > 0 && (read = Read(buffer, 0, Math.Min(1024, count))) > 0) {
				count -= read;
			}
			return count <= 0;
		}

		/// <summary>
		/// Reads and discards the rest of the data.
		/// </summary>
		public void ReadToEnd()
		{
			byte[] buffer = new byte[1024];
			while (Read(buffer, 0, 1024) > 0) {
			}
		}

		private static int DecodeSymbol(StreamManipulator input, HuffmanNode node)
		{
			// Walks the tree one bit at a time, taking One for a 1 bit and Zero for a 0 bit, until
			// a leaf holds the symbol.
			while (node != null && !node.IsLeaf) {
				node = input.GetBits(1) > 0 ? node.One : node.Zero;
			}
			return node.Value;
		}

		private static int ReadLength(StreamManipulator input, int symbol)
		{
			int baseLength, extraBits;
			HuffmanTables.GetLengthBase(symbol, out baseLength, out extraBits);
			if (extraBits > 0) {
				return baseLength + input.GetBits(extraBits);
			}
			return baseLength;
		}

		private static int ReadDistance(StreamManipulator input, HuffmanNode tree)
		{
			int code = DecodeSymbol(input, tree);
			// The decoded distance code indexes the base and extra-bit tables, and the extra bits
			// are added to the base.
			int distance = HuffmanTables.DistanceBase[code];
			int extraBits = HuffmanTables.DistanceExtraBits[code];
			if (extraBits > 0) {
				return distance + input.GetBits(extraBits);
			}
			return distance;
		}

		private void ReadDynamicCodes(StreamManipulator input, out HuffmanCode[] literals, out HuffmanCode[] distances)
		{
			// The counts come as 5, 5 and 4 bit fields plus offsets, so literals range from 257 to
			// 288, distances from 1 to 32 and code-length codes from 4 to 19.
			int literalCount = input.GetBits(5) + 257;
			int distanceCount = input.GetBits(5) + 1;
			int codeLengthCount = input.GetBits(4) + 4;
			int[] order = HuffmanTables.CodeLengthOrder;
			int[] codeLengths = new int[19];
			// Code-length code lengths arrive in CodeLengthOrder, and entries that are not
			// transmitted stay 0.
			for (int i = 0; i < codeLengthCount; i++) {
				codeLengths[order[i]] = input.GetBits(3);
			}

			HuffmanNode codeLengthTree = HuffmanTables.BuildTree(HuffmanTables.CreateCodes(codeLengths));
			// Literal and distance lengths are read as one sequence, so a repeat run may cross
			// from the literal part into the distance part before the split below.
			int[] lengths = ReadCodeLengths(input, codeLengthTree, literalCount + distanceCount);

			literals = new HuffmanCode[literalCount];
			for (int i = 0; i < literalCount; i++) {
				literals[i].Length = lengths[i];
			}
			HuffmanTables.AssignCodes(literals);

			distances = new HuffmanCode[distanceCount];
			for (int i = 0; i < distanceCount; i++) {
				distances[i].Length = lengths[i + literalCount];
			}
			HuffmanTables.AssignCodes(distances);
		}

		private static int[] ReadCodeLengths(StreamManipulator input, HuffmanNode tree, int count)
		{
			int[] lengths = new int[count];
			for (int i = 0; i < count; i++) {
				int symbol = DecodeSymbol(input, tree);
				if (symbol < 16) {
					lengths[i] = symbol;
				} else if (symbol == 16) {
					// Symbol 16 repeats the previous length 3 to 6 times, so it cannot come first.
					// Symbols 17 and 18 skip 3 to 10 and 11 to 138 entries, which stay 0 from
					// array initialisation. The loop's own increment supplies the last step of
					// each run.
					int repeat = input.GetBits(2) + 3;
					if (i == 0 || i + repeat > count) {
						throw new InvalidDataException("Invalid code length repeat.");
					}
					for (int j = 0; j < repeat; j++) {
						lengths[i + j] = lengths[i - 1];
					}
					i += repeat - 1;
				} else if (symbol == 17) {
					int zeros = input.GetBits(3) + 3;
					if (i + zeros > count) {
						throw new InvalidDataException("Invalid code length repeat.");
					}
					i += zeros - 1;
				} else if (symbol == 18) {
					int zeros = input.GetBits(7) + 11;
					if (i + zeros > count) {
						throw new InvalidDataException("Invalid code length repeat.");
					}
					i += zeros - 1;
				}
			}
			return lengths;
		}
	}

	/// <summary>
	/// Reads single bits and raw bytes from the compressed stream.
	/// </summary>
	private sealed class StreamManipulator
	{
		#region var's
		uint bitBuf;
		int inLength;
		int bitsInBuf;
		System.IO.Stream _baseStream;
		internal long _totalIn;
		#endregion

		internal StreamManipulator(System.IO.Stream stream)
		{
			this._baseStream = stream;
		}

		/// <summary>
		/// retrieves the next n bits and increment bitIn
		/// </summary>
		/// <param name="n">needed bits</param>	
		/// <returns>needed bits</returns>
		internal int GetBits(int n)
		{
			// _totalIn counts bits, not bytes, and ReadBytes adds eight per byte to stay
			// consistent.
			_totalIn += n;
			// needed is how many bits are missing beyond those buffered but unread, and whole
			// bytes are appended above the existing bits. At end of stream ReadByte returns -1,
			// which fails the checked cast with an OverflowException.
			int needed = n - (bitsInBuf - inLength);
			while (needed > 0) {
				bitBuf |= checked((uint)_baseStream.ReadByte()) << bitsInBuf;
				bitsInBuf += 8;
				needed -= 8;
			}

			// Example: on an empty buffer GetBits(3) loads one byte and returns its low 3 bits
			// with inLength 3. A following GetBits(5) needs no read and returns bits 3 to 7; since
			// all 8 buffered bits are then used, the buffer is reset.
			int bits = (int)(bitBuf >> inLength) & ((1 << n) - 1);
			inLength += n;

			if (bitsInBuf == inLength) {
				bitsInBuf = inLength = 0;
				bitBuf = 0;
				return bits;
			}

			// Once a full byte or more is consumed, the used bits are shifted out so the 32-bit
			// buffer has room for further bytes.
			if (inLength >= 8)
			{
				bitBuf >>= inLength;
				bitsInBuf -= inLength;
				inLength = 0;
			}

			return bits;
		}

		/// <summary>
		/// drops the remaining bits of the current byte
		/// </summary>
		internal void SkipToByteBoundary()
		{
			// The unread bits of the current byte are still counted in _totalIn as consumed.
			if (bitsInBuf != inLength) {
				_totalIn += bitsInBuf - inLength;
			}
			bitsInBuf = inLength = 0;
			bitBuf = 0;
		}

		/// <summary>
		/// reads raw bytes from the stream
		/// </summary>
		internal void ReadBytes(byte[] buffer, int offset, int count)
		{
			int read = 0;
			while (read < count) {
				int n = _baseStream.Read(buffer, offset + read, count - read);
				if (n <= 0) break;
				read += n;
			}
			// A short read from the stream leaves the rest of buffer untouched, and only the bytes
			// actually read are counted.
			_totalIn += read << 3;
		}
	}

	/// <summary>
	/// Circular buffer holding the most recent output for back references.
	/// </summary>
	private sealed class OutputWindow
	{
		private byte[] window;
		private int windowEnd;
		internal int size;
		internal long totalWritten;

		internal OutputWindow(int size)
		{
			this.size = size;
			window = new byte[size];
		}

		internal void Write(byte value)
		{
			window[windowEnd++] = value;
			if (windowEnd >= size) {
				windowEnd = 0;
			}
			totalWritten++;
		}

		internal void Write(byte[] input, int offset, int length)
		{
			totalWritten += length;

			// A write at least as long as the window keeps only its last size bytes, placed from
			// index 0 with windowEnd at 0.
			if (length >= size) {
				Array.Copy(input, offset + length - size, window, 0, size);
				windowEnd = 0;
				return;
			}

			// Example with size 10, windowEnd 8 and length 5: the first 2 bytes go to indexes 8
			// and 9, the other 3 to indexes 0 through 2, and windowEnd becomes 3.
			if (windowEnd + length > size) {
				int first = size - windowEnd;
				int rest = windowEnd + length - size;
				Array.Copy(input, offset, window, windowEnd, first);
				Array.Copy(input, offset + first, window, 0, rest);
				windowEnd = rest;
				return;
			}

			Array.Copy(input, offset, window, windowEnd, length);
			windowEnd += length;
			if (windowEnd == size) {
				windowEnd = 0;
			}
		}

		/// <summary>
		/// Returns length bytes starting distance bytes back from the end of the output.
		/// </summary>
		internal byte[] Read(int distance, int length)
		{
			// windowEnd marks the slot just after the newest byte, and distance counts back from
			// there; CopyPending never asks for more than distance bytes.
			byte[] result = new byte[length];

			if (windowEnd >= distance) {
				Array.Copy(window, windowEnd - distance, result, 0, length);
				return result;
			}

			// Example with size 10, windowEnd 3, distance 5 and length 4: tail is 2, so bytes 8
			// and 9 are copied, then bytes 0 and 1.
			int tail = distance - windowEnd;
			if (tail >= length) {
				Array.Copy(window, size - tail, result, 0, length);
				return result;
			}

			Array.Copy(window, size - tail, result, 0, tail);
			Array.Copy(window, 0, result, tail, length - tail);
			return result;
		}
	}
}
