using System.Collections.Generic;
using IXTETOR.db;

namespace IXTETOR.Data.Products
{
    /// <summary>
    /// One version of an assembly product with its root components.
    /// </summary>
    public class AssemblyVersionDto
    {
        public Assembly AssemblyVersion { get; set; }
        public List<AssemblyComponentDto> Components { get; set; }
        public bool HasRelatedOrders { get; set; }
    }
}
