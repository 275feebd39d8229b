/*
 * Declares string compression with a matching decompression method.
 */
namespace IXTETOR.classes.Compression
{
    public interface IStringCompressor
    {
        string CompressString(string text);
        string DecompressString(string compressedText);
    }
}
