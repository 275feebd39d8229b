/*
 * Entity for a named, described menu with its linked reports menu entries and report types, both
 * of which start as empty sets.
 */
namespace RenvaTra
{
    using System.Collections.Generic;
    
    public class Menu
    {
        public Menu()
        {
            ReportsMenus = new HashSet<ReportsMenu>();
            ReportTypes = new HashSet<ReportType>();
        }
    
        public int MenuId { get; set; }
        public string MenuName { get; set; }
        public string MenuDescription { get; set; }

        public virtual ICollection<ReportsMenu> ReportsMenus { get; set; }
        public virtual ICollection<ReportType> ReportTypes { get; set; }
    }
}
