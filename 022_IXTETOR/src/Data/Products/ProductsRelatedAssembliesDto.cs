/*
 * Carries a SKU and description with two assembly version strings.
 */
namespace IXTETOR.Data.Products
{
    public class ProductsRelatedAssembliesDto
    {
        public int Sku { get; set; }
        public string Description { get; set; }
        public string ThisAssemblyVersion { get; set; }
        public string UsedInAssemblyVersion { get; set; }
    }
}
