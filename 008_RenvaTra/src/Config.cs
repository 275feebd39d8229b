/*
 * Holds one configuration entry: a mnemonic key, a description and a string value.
 */
namespace RenvaTra
{
    public class Config
    {
        public int ConfigId { get; set; }
        public string Mnemonic { get; set; }
        public string Description { get; set; }
        public string Value { get; set; }
    }
}
