/*
 * Declares a single operation that evaluates a formula against a DataRow and pk, giving a string.
 */
using System.Data;

namespace Pelviria.Pro.WPF.Classes.Paperwork
{
    public interface IFormulaEvaluator
    {
        string EvaluateFormula(string formula, DataRow info, int pk);
    }
}
