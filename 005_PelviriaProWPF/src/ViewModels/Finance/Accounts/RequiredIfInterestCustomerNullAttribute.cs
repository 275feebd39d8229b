/*
 * Treats a value as present only when its string form, once trimmed, is non-empty, so null and "
 * " both fail.
 */
using System;
using System.ComponentModel.DataAnnotations;

namespace Pelviria.Pro.WPF.ViewModels.Finance.Accounts
{
    public sealed class RequiredIfInterestCustomerNullAttribute : ValidationAttribute
    {
        public override bool IsValid(object value)
        {
            return new RequiredAttribute().IsValid(Convert.ToString(value).Trim());
        }
    }
}
