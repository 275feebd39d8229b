using System.Windows;

namespace Pelviria.Feedback.Views;

public partial class RatingView : Window
{
    public RatingView()
    {
        InitializeComponent();
    }

    /// <summary>
    /// 1 to 5; stays 0 when the window is closed without choosing.
    /// </summary>
    public int Rating { get; private set; }

    private void btnRating_Click(object sender, RoutedEventArgs e)
    {
        Rating = int.Parse((string) ((FrameworkElement) sender).Tag);
        DialogResult = true;
    }
}
