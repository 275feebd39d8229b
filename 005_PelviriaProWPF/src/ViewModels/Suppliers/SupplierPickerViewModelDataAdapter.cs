/*
 * Fills a supplier picker view model's Suppliers map from the supplier store. A search loads the
 * suppliers matching the search text, or every supplier when the text is blank. A record load
 * loads every supplier. Lookup and save steps do nothing. Each list is ordered by name and keyed
 * by SupplierId, with the name as the value.
 */
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using IXTETOR.db;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Suppliers
{
    public class SupplierPickerViewModelDataAdapter : ISupplierPickerViewModelDataAdapter<SupplierPickerViewModel>
    {
        private readonly ISuppliers _suppliers;

        public SupplierPickerViewModelDataAdapter(ISuppliers suppliers)
        {
            _suppliers = suppliers;
        }

        public void LoadSearchResults(string searchString, SupplierPickerViewModel viewModel)
        {
            // Null, empty and whitespace-only search text all fall back to the unfiltered list.
            viewModel.Suppliers = ToDictionary(string.IsNullOrWhiteSpace(searchString) ? _suppliers.SuppliersList() : _suppliers.SuppliersList(searchString));
        }

        public void LoadDataFromModel(SupplierPickerViewModel viewModel) => LoadRecordData(viewModel);

        public void LoadDataFromModel(SupplierPickerViewModel viewModel, CancellationToken cancellationToken) => LoadRecordData(viewModel);

        public void LoadRecordData(SupplierPickerViewModel viewModel)
        {
            viewModel.Suppliers = ToDictionary(_suppliers.SuppliersList());
        }

        // No lookup lists: the supplier list is the record.
        public void LoadLookupData(SupplierPickerViewModel viewModel)
        {
        }

        // Picking a supplier changes nothing stored.
        public void SaveDataToModel(SupplierPickerViewModel viewModel)
        {
        }

        private static Dictionary<int, string> ToDictionary(IEnumerable<Supplier> suppliers)
        {
            // ToDictionary throws ArgumentException if two suppliers share a SupplierId, and the
            // whole load fails.
            return suppliers.OrderBy(s => s.Name).ToDictionary(s => s.SupplierId, s => s.Name);
        }
    }
}
