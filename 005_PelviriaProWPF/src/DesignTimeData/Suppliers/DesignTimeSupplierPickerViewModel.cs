/*
 * Supplies a supplier picker with thirteen sample suppliers and a preselected entry for
 * design-time display.
 */
using System.Collections.Generic;
using Pelviria.Pro.WPF.ViewModels.Suppliers;

namespace Pelviria.Pro.WPF.DesignTimeData.Suppliers
{
    public class DesignTimeSupplierPickerViewModel : SupplierPickerViewModel
    {
        public DesignTimeSupplierPickerViewModel()
        {
            // Keys 1 to 13 are unique, as a Dictionary initializer requires, but names repeat:
            // from key 2 four names cycle, so the name at key 5 recurs at 9 and 13.
            Suppliers = new Dictionary<int, string>
            {
                {1,"Barclays bank"},
                {2,"Fred's Builders"},
                {3,"Acme Widgets Co."},
                {4,"Eastside Dealers"},
                {5,"Royal Mail"},
                {6,"Fred's Builders"},
                {7,"Acme Widgets Co."},
                {8,"Eastside Dealers"},
                {9,"Royal Mail"},
                {10,"Fred's Builders"},
                {11,"Acme Widgets Co."},
                {12,"Eastside Dealers"},
                {13,"Royal Mail"}
            };
            SupplierId = 2; //Initial default.
        }
    }
}
