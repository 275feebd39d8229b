namespace Pelviria.Shared
{
    /// <summary>
    /// Static class containing constants relating to listviews
    /// </summary>
    public static class ListViews
    {
        /// <summary>
        /// Aggregation methods used to take a collection and do some form of calculation
        /// </summary>
        public enum AggregationMethods
        {
            /// <summary>
            /// Starts at 1, so a default 0 matches no method; FirstElement and LastElement depend
            /// on the order of the collection.
            /// </summary>
            Average = 1,
            Count = 2,
            FirstElement = 3,
            LastElement = 4,
            Max = 5,
            Min = 6,
            Sum = 7,
            AverageWithCaption = 8,
            AverageNoCaption = 9,
            CountWithCaption = 10,
            CountNoCaption = 11
        }
    }
}
