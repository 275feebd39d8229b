/*
 * Shows the rating dialog from the view factory and returns the Rating the view holds once
 * ShowDialog has returned.
 */
using Pelviria.Feedback.Views.ViewFactory;

namespace Pelviria.Feedback.Classes;

public class RatingRequestor : IRatingRequestor
{
    private readonly IFeedbackViewFactory _feedbackViewFactory;

    public RatingRequestor(IFeedbackViewFactory feedbackViewFactory)
    {
        _feedbackViewFactory = feedbackViewFactory;
    }

    public int GetRating()
    {
        var ratingView = _feedbackViewFactory.GetRatingView();

        ratingView.ShowDialog();

        return ratingView.Rating;
    }
}
