/*
 * Describes one element placed in a report section. It holds the element's position and size, its
 * text or image content, and its font, colours and per-side borders. It also stores a merge field
 * name, a format string and value and hide formulas, and links to its section, type, data type and
 * report type. Every field except the id can be left empty, so an element stores only the settings
 * it uses.
 */
namespace RenvaTra
{
    using System;
    
    public class ReportElement
    {
        public int ReportElementId { get; set; }
        public Nullable<int> ReportSectionId { get; set; }
        public string Name { get; set; }
        /// <summary>
        /// Left, Top, Width and Height are nullable, so a missing value is null rather than zero.
        /// </summary>
        public Nullable<double> Left { get; set; }
        public Nullable<double> Top { get; set; }
        public Nullable<double> Width { get; set; }
        public Nullable<double> Height { get; set; }
        public byte[] Image { get; set; }
        public string Text { get; set; }
        public Nullable<bool> Bold { get; set; }
        public Nullable<bool> Italic { get; set; }
        public Nullable<bool> Underline { get; set; }
        public string FontName { get; set; }
        public Nullable<double> FontSize { get; set; }
        /// <summary>
        /// FontColour and BackColour are stored as nullable ints, and this class sets no mapping
        /// from an int to a colour.
        /// </summary>
        public Nullable<int> FontColour { get; set; }
        public Nullable<int> BackColour { get; set; }
        public Nullable<int> Justify { get; set; }
        public Nullable<int> ZOrder { get; set; }
        public string MergeFieldName { get; set; }
        public Nullable<int> ReportElementTypeId { get; set; }
        public string FormatString { get; set; }
        public Nullable<bool> IsBarcode { get; set; }
        public Nullable<int> DataTypeId { get; set; }
        public Nullable<int> ReportTypeId { get; set; }
        public Nullable<bool> CanGrow { get; set; }
        /// <summary>
        /// Each of the four sides has its own size, style and colour, so borders can differ from
        /// side to side.
        /// </summary>
        public Nullable<double> LeftBorderSize { get; set; }
        public Nullable<int> LeftBorderStyle { get; set; }
        public Nullable<int> LeftBorderColour { get; set; }
        public Nullable<double> TopBorderSize { get; set; }
        public Nullable<int> TopBorderStyle { get; set; }
        public Nullable<int> TopBorderColour { get; set; }
        public Nullable<double> RightBorderSize { get; set; }
        public Nullable<int> RightBorderStyle { get; set; }
        public Nullable<int> RightBorderColour { get; set; }
        public Nullable<double> BottomBorderSize { get; set; }
        public Nullable<int> BottomBorderStyle { get; set; }
        public Nullable<int> BottomBorderColour { get; set; }
        public Nullable<double> BorderRadius { get; set; }
        /// <summary>
        /// ValueFormula and HideFormula are stored as plain strings, and nothing in this class
        /// parses or checks them.
        /// </summary>
        public string ValueFormula { get; set; }
        public string HideFormula { get; set; }
    
        public virtual DataType DataType { get; set; }
        public virtual ReportElementType ReportElementType { get; set; }
        public virtual ReportSection ReportSection { get; set; }
        public virtual ReportType ReportType { get; set; }
    }
}
