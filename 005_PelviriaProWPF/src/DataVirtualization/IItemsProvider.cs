using System.Collections.Generic;

namespace DataVirtualization
{
    /// <summary>
    /// A paged source for virtualised lists; each count and range is filtered by the same search
    /// phrase.
    /// </summary>
    public interface IItemsProvider<T>
    {
        /// <summary>
        /// Fetch the total number of items
        /// </summary>
        int FetchCount(string searchPhrase);

        /// <summary>
        /// Fetch one range of items
        /// </summary>
        /// <param name="startIndex">The starting index</param>
        /// <param name="count">The range count</param>
        IList<T> FetchRange(int startIndex, int count, string searchPhrase);
    }
}
