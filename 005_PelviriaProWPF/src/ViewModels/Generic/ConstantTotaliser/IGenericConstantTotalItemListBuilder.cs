/*
 * Holds the builder's items as IConstantTotalItem values and offers a call to commit edits made to
 * them.
 */
using System.Collections.Generic;

namespace Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser
{
    public interface IGenericConstantTotalItemListBuilder
    {
        List<IConstantTotalItem> GenericListItems { get; set; }
        void CommitChanges();
    }
}
