namespace RenvaTra
{
    /// <summary>One version of a product built from other products (its components).</summary>
    public partial class Assembly
    {
        public int Id { get; set; }
        public int SKU { get; set; }
        public int VersionNumber { get; set; }
        public string Description { get; set; }
        public bool IsEnabled { get; set; }
        public decimal CostPrice { get; set; }
        public double TradeMargin { get; set; }
        public double RetailMargin { get; set; }
    }

    /// <summary>A component of an assembly version: a product, or a version of another assembly.</summary>
    public partial class AssembliesComponent
    {
        public int Id { get; set; }
        public int ParentAssemblyId { get; set; }
        public int ComponentSKU { get; set; }
        public System.Nullable<int> SubAssemblyId { get; set; }
        public int Qty { get; set; }
    }
}
