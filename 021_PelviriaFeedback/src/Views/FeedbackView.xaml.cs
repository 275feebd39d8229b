/*
 * Dialog bound to the given FeedbackViewModel; the send button sets DialogResult to true, which
 * closes it when opened with ShowDialog.
 */
using System.Windows;
using Pelviria.Feedback.ViewModels;

namespace Pelviria.Feedback.Views;

public partial class FeedbackView : Window
{
    public FeedbackView(FeedbackViewModel viewModel)
    {
        InitializeComponent();
        ViewModel = viewModel;
        DataContext = ViewModel;
    }

    public FeedbackViewModel ViewModel { get; }

    private void btnSend_Click(object sender, RoutedEventArgs e)
    {
        DialogResult = true;
    }
}
