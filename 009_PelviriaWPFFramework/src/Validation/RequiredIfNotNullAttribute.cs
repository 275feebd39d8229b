/*
 * Makes the decorated value required while another property holds a non-null value. That property
 * is named in the constructor and found by reflection on the validated object's type.
 */
using System.ComponentModel.DataAnnotations;

namespace Pelviria.WPF.Framework.Validation
{
    public class RequiredIfNotNullAttribute : ValidationAttribute
    {
        private readonly string _other;

        public RequiredIfNotNullAttribute(string other)
        {
            _other = other;
        }

        protected override ValidationResult IsValid(object value, ValidationContext validationContext)
        {
            var other = validationContext.ObjectType.GetProperty(_other);

            // A misspelled property name fails validation with this message rather than throwing.
            if (other == null)
                return new ValidationResult("Unknown property: " + _other);

            var otherValue = other.GetValue(validationContext.ObjectInstance, null);

            if (otherValue != null)
            {
                // Only null counts as missing, so an empty string passes.
                return value == null ? new ValidationResult(FormatErrorMessage(validationContext.DisplayName)) : null;
            }

            return null;
        }
    }
}
