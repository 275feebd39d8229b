/*
 * Reads suppliers for lists and name lookups through the inherited no-tracking context and sorts
 * the lists by name. The service filters and orders each query before ToList brings the rows back,
 * and any failure is rethrown in translated form.
 */
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;
using System;
using System.Collections.Generic;
using System.Linq;

namespace IXTETOR.DAL
{
    public class SuppliersDynamic : DalBase, ISuppliers
    {
        public List<Supplier> SuppliersList()
        {
            try
            {
                // Only suppliers with an id above 0 are listed, so ids of 0 or below never appear
                // here.
                return
                    Ctx.Suppliers
                        .Where(x => x.SupplierId > 0)
                        .OrderBy(x => x.Name)
                        .ToList();
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<Supplier> SuppliersList(string searchString)
        {
            try
            {
                // A search string of exactly "%" returns every supplier, including those with ids
                // of 0 or below. Any other value keeps only names that contain it as a substring.
                if (searchString == "%")
                {
                    return
                        Ctx.Suppliers
                            .Select(s => s)
                            .OrderBy(x => x.Name)
                            .ToList();
                }
                else
                {
                    return
                        Ctx.Suppliers
                            .Where(s => s.Name.Contains(searchString))
                            .OrderBy(x => x.Name)
                            .ToList();
                }
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public string GetSupplierName(int supplierId)
        {
            try
            {
                var supplier =
                    Ctx.Suppliers
                        .Where(x => x.SupplierId == supplierId)
                        .FirstOrDefault();

                // Returns null when no supplier has this id.
                return supplier?.Name;
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
    }
}
