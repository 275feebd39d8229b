/*
 * Entry points for the feedback flow: the startup and closing prompts, and a direct rating
 * request.
 */
using Pelviria.Shared;

namespace Pelviria.Feedback.Classes;

public interface IFeedbackCoordinator
{
    void ProcessPelviriaStartupFeedback(Shared.Feedback.Sources source);
    void ProcessPelviriaClosingFeedback(Shared.Feedback.Sources source);
    void GetRating(Shared.Feedback.Sources source);
}
