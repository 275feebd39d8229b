/*
 * Pairs one imported column name with a Pelviria column name and links the pair to an importer
 * setting by id and reference.
 */
namespace RenvaTra
{
    public partial class ProductImportMapping
    {
        public int ProductImportMappingsId { get; set; }
        public int ProductImportSettingsId { get; set; }
        public string ImportedColumnName { get; set; }
        public string PelviriaColumnName { get; set; }

        public virtual ProductImporterSetting ProductImporterSetting { get; set; }
    }
}
