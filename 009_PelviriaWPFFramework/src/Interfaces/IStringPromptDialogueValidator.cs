/*
 * An extra rule for prompt text; its ValidationErrorMessage is shown when IsValid returns false.
 */
namespace Pelviria.WPF.Framework.Interfaces
{
    public interface IStringPromptDialogueValidator
    {
        bool IsValid(string value, string entityDescription);
        string ValidationErrorMessage();
    }
}
