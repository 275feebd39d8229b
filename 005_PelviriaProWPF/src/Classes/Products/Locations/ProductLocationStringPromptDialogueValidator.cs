/*
 * Validates a proposed product location by rejecting any value the products model reports as
 * already existing. It keeps the resulting message for the dialogue to fetch afterwards.
 */
using IXTETOR.DAL.Interfaces;
using Pelviria.WPF.Framework.Interfaces;

namespace Pelviria.Pro.WPF.Classes.Products.Locations
{
    public class ProductLocationStringPromptDialogueValidator : IStringPromptDialogueValidator
    {
        private readonly IProductsDynamic _productsDynamic;
        private string _validationMessage;

        public ProductLocationStringPromptDialogueValidator(IProductsDynamic productsDynamic)
        {
            _productsDynamic = productsDynamic;
        }

        public bool IsValid(string value, string entityDescription)
        {
            if (_productsDynamic.ProductLocationExists(value))
            {
                _validationMessage = "The specified " + entityDescription + " already exists.";
                return false;
            }

            _validationMessage = string.Empty;
            return true;
        }

        /// <summary>
        /// Reflects only the last IsValid call: null before any call, and an empty string after a
        /// pass.
        /// </summary>
        public string ValidationErrorMessage()
        {
            return _validationMessage;
        }
    }
}
