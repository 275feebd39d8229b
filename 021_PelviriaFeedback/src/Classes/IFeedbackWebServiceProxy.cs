/*
 * Sends one feedback entry with message, email, rating and source as an awaitable task.
 */
using System.Threading.Tasks;
using Pelviria.Shared;

namespace Pelviria.Feedback.Classes;

public interface IFeedbackWebServiceProxy
{
    Task SendFeedback(string message, string email, int rating, Shared.Feedback.Sources source);
}
