/// <summary>
/// A Huffman code together with its bit length.
/// </summary>
internal struct HuffmanCode
{
	public int Code;
	public int Length;
}
