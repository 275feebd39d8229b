namespace Pelviria.Feedback.ViewModels;

/// <summary>
/// Holds what the user typed into the feedback view; the requestor reads it after the view closes.
/// </summary>
public class FeedbackViewModel
{
    public FeedbackViewModel(int source)
    {
        Source = source;
    }

    /// <summary>
    /// The integer value of Feedback.Sources the view was opened for.
    /// </summary>
    public int Source { get; }

    public string Feedback { get; set; } = string.Empty;

    public string EmailAddress { get; set; } = string.Empty;
}
