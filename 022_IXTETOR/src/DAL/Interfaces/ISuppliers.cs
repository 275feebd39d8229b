/*
 * Declares supplier lookups: the full list, a list filtered by a search string, and a name by id.
 */
using System.Collections.Generic;
using IXTETOR.db;

namespace IXTETOR.DAL.Interfaces
{
    public interface ISuppliers
    {
        List<Supplier> SuppliersList();
        List<Supplier> SuppliersList(string searchString);
        string GetSupplierName(int supplierId);
    }
}
