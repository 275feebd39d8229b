/*
 * Makes the decorated value required while another property, named in the constructor and read by
 * reflection, converts to a non-zero decimal.
 */
using System;
using System.ComponentModel.DataAnnotations;

namespace Pelviria.WPF.Framework.Validation
{
    public class RequiredIfNotZeroAttribute : ValidationAttribute
    {
        private readonly string _other;

        public RequiredIfNotZeroAttribute(string other)
        {
            _other = other;
        }

        protected override ValidationResult IsValid(object value, ValidationContext validationContext)
        {
            var other = validationContext.ObjectType.GetProperty(_other);

            if (other == null)
                return new ValidationResult("Unknown property: " + _other);

            var otherValue = other.GetValue(validationContext.ObjectInstance, null);
            // A null other value converts to 0 and so never makes the field required. For example,
            // 2.5 makes it required, 0 does not, and a value that cannot convert throws.
            var otherToTest = Convert.ToDecimal(otherValue);

            if (otherToTest != 0)
            {
                return value == null ? new ValidationResult(FormatErrorMessage(validationContext.DisplayName)) : null;
            }

            return null;
        }
    }
}
