using System.Collections.Generic;

namespace IXTETOR.Data.Products
{
    /// <summary>
    /// A component of an assembly version; a sub-assembly carries its own components.
    /// </summary>
    public class AssemblyComponentDto
    {
        public AssemblyComponentWithDescription Component { get; set; }
        public List<AssemblyComponentDto> AssembliesComponents { get; set; } = new List<AssemblyComponentDto>();
    }
}
