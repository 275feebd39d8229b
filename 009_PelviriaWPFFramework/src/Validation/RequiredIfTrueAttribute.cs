/*
 * Makes the decorated value required while another property, named in the constructor and read by
 * reflection, converts to true.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.Diagnostics.CodeAnalysis;

namespace Pelviria.WPF.Framework.Validation
{
    public class RequiredIfTrueAttribute : ValidationAttribute
    {
        private readonly string _other;

        public RequiredIfTrueAttribute(string other)
        {
            _other = other;
        }

        protected override ValidationResult IsValid(object value, ValidationContext validationContext)
        {
            var other = validationContext.ObjectType.GetProperty(_other);

            if (other == null)
                return new ValidationResult("Unknown property: " + _other);
            
            var otherValue = other.GetValue(validationContext.ObjectInstance, null);

            // Null converts to false, and numbers count as true when non-zero. Strings must parse
            // as true or false, otherwise the conversion throws.
            if (Convert.ToBoolean(otherValue))
            {
                return value == null ? new ValidationResult(FormatErrorMessage(validationContext.DisplayName)) : null;
            }

            return null;
        }
    }
}
