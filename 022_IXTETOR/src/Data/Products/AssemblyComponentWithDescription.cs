using IXTETOR.db;

namespace IXTETOR.Data.Products
{
    /// <summary>
    /// An assemblies-component row with the component product's details.
    /// </summary>
    public class AssemblyComponentWithDescription
    {
        public AssembliesComponent AssembliesComponent { get; set; }
        public string Description { get; set; }
        public decimal CostPrice { get; set; }
        public string VersionDescription { get; set; }
        public string Manufacturer { get; set; }
    }
}
