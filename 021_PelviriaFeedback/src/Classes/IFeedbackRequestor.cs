/*
 * Asks the user for a feedback message and email for one source.
 */
using Pelviria.Shared;

namespace Pelviria.Feedback.Classes;

public interface IFeedbackRequestor
{
    Shared.Feedback RequestFeedback(Shared.Feedback.Sources source);
}
