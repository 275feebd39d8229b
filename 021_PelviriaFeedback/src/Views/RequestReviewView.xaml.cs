/*
 * Window with no logic beyond loading its XAML-defined content.
 */
using System.Windows;

namespace Pelviria.Feedback.Views;

public partial class RequestReviewView : Window
{
    public RequestReviewView()
    {
        InitializeComponent();
    }
}
