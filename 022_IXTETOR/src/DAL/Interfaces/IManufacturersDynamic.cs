/*
 * Contract for manufacturers; the lookup by name returns a nullable id, and creation returns an
 * int.
 */
using IXTETOR.db;
using System.Collections.Generic;

namespace IXTETOR.DAL.Interfaces
{
    public interface IManufacturersDynamic
    {
        int? GetManufacturerIdByName(string manufacturerName);
        int CreateManufacturer(string generic);

        List<Manufacturer> GetManufacturers();
        Manufacturer GetManufacturerById(int id);
    }
}
