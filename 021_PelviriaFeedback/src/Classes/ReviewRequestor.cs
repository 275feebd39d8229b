/*
 * Shows the review-request dialog from the view factory; nothing the user does in it is returned,
 * so callers cannot tell the outcome.
 */
using Pelviria.Feedback.Views.ViewFactory;

namespace Pelviria.Feedback.Classes;

public class ReviewRequestor : IReviewRequestor
{
    private readonly IFeedbackViewFactory _feedbackViewFactory;

    public ReviewRequestor(IFeedbackViewFactory feedbackViewFactory)
    {
        _feedbackViewFactory = feedbackViewFactory;
    }

    public void RequestReview()
    {
        var requestReviewView = _feedbackViewFactory.GetRequestReviewView();

        requestReviewView.ShowDialog();
    }
}
