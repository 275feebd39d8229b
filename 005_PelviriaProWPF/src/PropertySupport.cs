/*
 * Declares a generic delegate that maps an expression returning a T to a string.
 */
using System;
using System.Linq.Expressions;

namespace Pelviria.Pro.WPF
{
    delegate string propName<T>(Expression<Func<T>> expression);
}
