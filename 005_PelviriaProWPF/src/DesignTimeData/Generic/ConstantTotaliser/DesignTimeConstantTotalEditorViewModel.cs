/*
 * Design-time subclass of the constant total editor view model. It supplies a title and a long
 * multi-line header so the header area of the dialog can be checked in the designer.
 */
using Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser;

namespace Pelviria.Pro.WPF.DesignTimeData.Generic.ConstantTotaliser
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimeConstantTotalEditorViewModel : ConstantTotalEditorViewModel
    {
        public DesignTimeConstantTotalEditorViewModel()
        {
            Title = "Move Purchase Quantities";
            // The first two "\r\n" pairs put a blank line inside the text. The repeated sentence
            // at the end makes the header long enough to wrap across several lines.
            HeaderText = "Pelviria Pro has detected that the stock situation for some of \r\n" +
                         "\r\n" +
                         "the products on this order has changed. Select the actions " +
                         "that you wish to perform: This is a very very long line. This is a " +
                         "very very long line. This is a very very long line. This is a very very " +
                         "long line. ";
        }
    }
}
