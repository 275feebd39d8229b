/*
 * Creates the three dialogs; the feedback view takes its source as an integer.
 */
namespace Pelviria.Feedback.Views.ViewFactory;

public interface IFeedbackViewFactory
{
    FeedbackView GetFeedbackView(int source);
    RatingView GetRatingView();
    RequestReviewView GetRequestReviewView();
}
