/*
 * Satisfies the formula evaluator interface by returning null for any formula, data row and key.
 */
using System.Data;

namespace Pelviria.Pro.WPF.Classes.Paperwork
{
    public class FormulaEvaluator : IFormulaEvaluator
    {
        public string EvaluateFormula(string formula, DataRow info, int pk)
        {
            return null;
        }
    }
}
