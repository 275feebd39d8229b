/*
 * Looks up, lists and creates manufacturer records through Ctx. The lookups return null when
 * nothing matches. CreateManufacturer, unlike the other methods, has no try/catch, so its errors
 * reach the caller untranslated.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using IXTETOR.db;

using IXTETOR.DAL.Interfaces;
using static Pelviria.Shared.View;
using Newtonsoft.Json;

namespace IXTETOR.DAL
{
    public class ManufacturersDynamic : DalBase, IManufacturersDynamic
    {
        public int? GetManufacturerIdByName(string manufacturerName)
        {
            try
            {
                // Both sides are lowercased, so a search for "steel" matches a stored "Steel"; if
                // several names match, the first row returned wins.
                var manufacturer = Ctx.Manufacturers.Where(c => c.Name.ToLower() == manufacturerName.ToLower()).FirstOrDefault();
                int? id = manufacturer == null ? (int?)null : manufacturer.ManufacturerId;
                return id;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int CreateManufacturer(string name)
        {
            var manufacturer = new Manufacturer
            {
                Name = name
            };

            Ctx.AddToManufacturers(manufacturer);
            Ctx.SaveChanges();

            // The id is read after SaveChanges, so it reflects whatever the save leaves on the new
            // entity.
            return manufacturer.ManufacturerId;
        }

        public List<Manufacturer> GetManufacturers()
        {
            try
            {

                // Only ids above 0 are listed, sorted alphabetically by Name.
                return Ctx.Manufacturers.Where(m => m.ManufacturerId > 0).OrderBy(m=>m.Name).ToList();
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public Manufacturer GetManufacturerById(int id)
        {
            try
            {

                return Ctx.Manufacturers.Where(m => m.ManufacturerId == id).FirstOrDefault();
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
    }
}
