/*
 * Serves customers to an IItemsProvider consumer: FetchCount caps the server's match count at
 * maxItems, and FetchRange maps one page of server rows, sorted by the stored column, into
 * CustomerPickerCustomer objects. A null search phrase is sent as empty, and the two other string
 * filters are always sent empty.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace DataVirtualization
{
    /// <summary>
    /// A customer shown in the customer picker.
    /// </summary>
    public class CustomerPickerCustomer
    {
        public int CustomerId { get; set; }
        public int CustomerNo { get; set; }
        public string Name { get; set; }
        public string Address { get; set; }
    }

    /// <summary>
    /// Pages of customers matching the search phrase, from the server's customer list, up to
    /// maxItems of them, sorted by the given column.
    /// </summary>
    public class CustomerPickerProvider : IItemsProvider<CustomerPickerCustomer>
    {
        private readonly int _maxItems;
        private readonly int _sortColumn;

        public CustomerPickerProvider(int maxItems, int sortColumn, string searchPhrase)
        {
            _maxItems = maxItems;
            _sortColumn = sortColumn;
            // Stored for callers; both fetch methods use the phrase passed to them instead.
            SearchPhrase = searchPhrase;
        }

        public string SearchPhrase { get; }

        public int FetchCount(string searchPhrase)
        {
            // Example: with maxItems 500 and 1200 matches the count is 500; FetchRange applies no
            // cap of its own.
            return Math.Min(_maxItems, IXTETOR.Customers.VirtualListViewItemsCount(searchPhrase ?? string.Empty, string.Empty, string.Empty));
        }

        public IList<CustomerPickerCustomer> FetchRange(int startIndex, int count, string searchPhrase)
        {
            // The bounds sent are start and start plus count, e.g. 100 and 200 for the second page
            // of 100; a null result becomes an empty page.
            var rows = IXTETOR.Customers.VirtualListViewData(startIndex, startIndex + count, searchPhrase ?? string.Empty, string.Empty, string.Empty, _sortColumn, 0)
                       ?? new List<IXTETOR.Customers.CustomersListViewData>();

            // A missing customer number becomes 0, and the address joins only non-blank parts, so
            // parts A, blank, C give "A, C".
            return rows.Select(c => new CustomerPickerCustomer
            {
                CustomerId = c.CustomerId,
                CustomerNo = c.CustomerNo.GetValueOrDefault(),
                Name = IXTETOR.Customers.FormatCustomerName(c.Title, c.Company, c.FirstName, c.Surname),
                Address = string.Join(", ", new[] { c.Address1, c.Town, c.Postcode }.Where(s => !string.IsNullOrWhiteSpace(s)))
            }).ToList();
        }
    }
}
