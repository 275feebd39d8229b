// Stand-in for Telerik UI for WPF (Telerik.Windows.Data.dll): filter descriptors and the aggregate functions a grid
// column totals its values with, written from Pelviria's callers.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using System.Linq;

namespace Telerik.Windows.Data
{
    public interface IFilterDescriptor
    {
        bool Matches(object item);
    }

    public enum FilterOperator
    {
        IsEqualTo,
        IsNotEqualTo,
        IsLessThan,
        IsLessThanOrEqualTo,
        IsGreaterThan,
        IsGreaterThanOrEqualTo,
        Contains,
        StartsWith,
        EndsWith,
        IsNull,
        IsNotNull
    }

    /// <summary>Keeps items whose property named Member compares to Value as Operator says.</summary>
    public class FilterDescriptor : IFilterDescriptor
    {
        public string Member { get; set; }
        public FilterOperator Operator { get; set; }
        public object Value { get; set; }
        public bool IsCaseSensitive { get; set; }

        public bool Matches(object item)
        {
            var property = item?.GetType().GetProperty(Member);
            if (property == null)
                return false;
            var actual = property.GetValue(item, null);
            switch (Operator)
            {
                case FilterOperator.IsNull: return actual == null;
                case FilterOperator.IsNotNull: return actual != null;
                case FilterOperator.Contains:
                case FilterOperator.StartsWith:
                case FilterOperator.EndsWith:
                    var text = Convert.ToString(actual, CultureInfo.CurrentCulture) ?? string.Empty;
                    var part = Convert.ToString(Value, CultureInfo.CurrentCulture) ?? string.Empty;
                    var comparison = IsCaseSensitive ? StringComparison.CurrentCulture : StringComparison.CurrentCultureIgnoreCase;
                    return Operator == FilterOperator.Contains ? text.IndexOf(part, comparison) >= 0
                        : Operator == FilterOperator.StartsWith ? text.StartsWith(part, comparison)
                        : text.EndsWith(part, comparison);
            }
            var order = Compare(actual, Value);
            switch (Operator)
            {
                case FilterOperator.IsEqualTo: return order == 0;
                case FilterOperator.IsNotEqualTo: return order != 0;
                case FilterOperator.IsLessThan: return order < 0;
                case FilterOperator.IsLessThanOrEqualTo: return order <= 0;
                case FilterOperator.IsGreaterThan: return order > 0;
                default: return order >= 0;
            }
        }

        private int Compare(object actual, object expected)
        {
            if (actual == null || expected == null)
                return actual == expected ? 0 : actual == null ? -1 : 1;
            if (actual is string || expected is string)
                return string.Compare(Convert.ToString(actual, CultureInfo.CurrentCulture), Convert.ToString(expected, CultureInfo.CurrentCulture),
                    IsCaseSensitive ? StringComparison.CurrentCulture : StringComparison.CurrentCultureIgnoreCase);
            if (actual is IComparable comparable)
            {
                var target = actual.GetType().IsEnum ? Enum.ToObject(actual.GetType(), expected)
                    : Convert.ChangeType(expected, actual.GetType(), CultureInfo.InvariantCulture);
                return comparable.CompareTo(target);
            }
            return Equals(actual, expected) ? 0 : 1;
        }
    }

    public class FilterDescriptorCollection : ObservableCollection<IFilterDescriptor>
    {
        /// <summary>True when every descriptor keeps the item.</summary>
        public bool Matches(object item) => this.All(d => d.Matches(item));
    }

    /// <summary>Totals a column: Calculate gives the raw result, FormatResult the caption and ResultFormatString text.</summary>
    public abstract class AggregateFunction
    {
        public string Caption { get; set; }
        public string ResultFormatString { get; set; }
        public string SourceField { get; set; }

        public abstract object Calculate(IEnumerable values);

        public string FormatResult(IEnumerable values)
        {
            var result = Calculate(values);
            var text = string.IsNullOrEmpty(ResultFormatString)
                ? Convert.ToString(result, CultureInfo.CurrentCulture)
                : string.Format(CultureInfo.CurrentCulture, ResultFormatString, result);
            return (Caption ?? string.Empty) + text;
        }

        protected static List<decimal> Numbers(IEnumerable values) =>
            values.Cast<object>().Where(v => v != null && !(v is string s && s.Length == 0))
                .Select(v => Convert.ToDecimal(v, CultureInfo.CurrentCulture)).ToList();
    }

    public class SumFunction : AggregateFunction
    {
        public override object Calculate(IEnumerable values) => Numbers(values).Sum();
    }

    public class AverageFunction : AggregateFunction
    {
        public override object Calculate(IEnumerable values)
        {
            var numbers = Numbers(values);
            return numbers.Count == 0 ? null : numbers.Average();
        }
    }

    public class MinFunction : AggregateFunction
    {
        public override object Calculate(IEnumerable values)
        {
            var numbers = Numbers(values);
            return numbers.Count == 0 ? null : numbers.Min();
        }
    }

    public class MaxFunction : AggregateFunction
    {
        public override object Calculate(IEnumerable values)
        {
            var numbers = Numbers(values);
            return numbers.Count == 0 ? null : numbers.Max();
        }
    }

    public class CountFunction : AggregateFunction
    {
        public override object Calculate(IEnumerable values) => values.Cast<object>().Count();
    }

    public class FirstFunction : AggregateFunction
    {
        public override object Calculate(IEnumerable values) => values.Cast<object>().FirstOrDefault();
    }

}
