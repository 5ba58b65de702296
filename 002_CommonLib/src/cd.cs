namespace CommonLib
{
    /// <summary>The obfuscator's lookup of hidden strings: it gives back only the key, in brackets.</summary>
    internal static class cd
    {
        internal static string axh(int key) { return "[" + key + "]"; }
    }
}
