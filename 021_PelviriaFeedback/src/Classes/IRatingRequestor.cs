/*
 * Returns the user's integer rating; the coordinator reads zero as no rating.
 */
namespace Pelviria.Feedback.Classes;

public interface IRatingRequestor
{
    int GetRating();
}
