/*
 * Code-behind for the string prompt window. The view-model constructor sets the given
 * StringPromptDialogueViewModel as both ViewModel and DataContext; DataContext is what bindings
 * and ViewModelBase.Window_Closing read. The parameterless constructor leaves DataContext unset.
 */
using System.Diagnostics.CodeAnalysis;
using System.Windows;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.WPF.Framework.Views
{
    /// <summary>
    /// Interaction logic for StringPromptDialogueView.xaml
    /// </summary>
    public partial class StringPromptDialogueView : Window
    {
        public StringPromptDialogueView()
        {
            InitializeComponent();
        }

        [SuppressMessage("ReSharper", "TooManyDependencies")]
        public StringPromptDialogueView(StringPromptDialogueViewModel viewModel)
        {
            InitializeComponent();
            ViewModel = viewModel;
            DataContext = ViewModel;
        }

        public StringPromptDialogueViewModel ViewModel { get; set; }
    }
}
