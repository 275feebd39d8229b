/*
 * Two lookup entities, each an integer id with a description: aggregation methods and views.
 */
namespace RenvaTra
{
    public partial class ColumnAggregationMethod
    {
        public int AggregationMethodId { get; set; }
        public string Description { get; set; }
    }

    public partial class View
    {
        public int ViewId { get; set; }
        public string Description { get; set; }
    }
}
