/*
 * Places a report on a menu, with sort order, dividers before and after, fly-out, print quantity,
 * quantity prompt, preview and a pre-print formula.
 */
namespace RenvaTra
{
    using System;
    
    public class ReportsMenu
    {
        /// <summary>
        /// The class has no id field of its own besides ReportId and MenuId.
        /// </summary>
        public int ReportId { get; set; }
        public int MenuId { get; set; }
        public Nullable<int> SortOrder { get; set; }
        public Nullable<bool> DividerAfter { get; set; }
        public Nullable<bool> DividerBefore { get; set; }
        public Nullable<bool> FlyOutMenu { get; set; }
        public Nullable<int> PrintQty { get; set; }
        public Nullable<bool> PromptForQty { get; set; }
        public Nullable<bool> PreviewBeforePrint { get; set; }
        public string PrePrintFormula { get; set; }
    
        public virtual Report Report { get; set; }
        public virtual Menu Menu { get; set; }
    }
}
