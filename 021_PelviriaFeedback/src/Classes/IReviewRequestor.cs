/*
 * Asks the user for a review; nothing is returned to the caller.
 */
namespace Pelviria.Feedback.Classes;

public interface IReviewRequestor
{
    void RequestReview();
}
