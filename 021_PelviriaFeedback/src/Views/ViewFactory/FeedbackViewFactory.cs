/*
 * Builds a new window on every call; the feedback window also gets a fresh view model holding the
 * given source number.
 */
using Pelviria.Feedback.ViewModels;

namespace Pelviria.Feedback.Views.ViewFactory;

public class FeedbackViewFactory : IFeedbackViewFactory
{
    public FeedbackView GetFeedbackView(int source)
    {
        return new FeedbackView(new FeedbackViewModel(source));
    }

    public RatingView GetRatingView()
    {
        return new RatingView();
    }

    public RequestReviewView GetRequestReviewView()
    {
        return new RequestReviewView();
    }
}
