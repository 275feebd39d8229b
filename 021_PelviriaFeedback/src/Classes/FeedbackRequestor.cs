/*
 * Shows the feedback dialog for the given source and packs what the user entered into a
 * Shared.Feedback message-and-email pair.
 */
using Pelviria.Feedback.Views.ViewFactory;
using Pelviria.Shared;

namespace Pelviria.Feedback.Classes;

public class FeedbackRequestor : IFeedbackRequestor
{
    private readonly IFeedbackViewFactory _feedbackViewFactory;

    public FeedbackRequestor(IFeedbackViewFactory feedbackViewFactory)
    {
        _feedbackViewFactory = feedbackViewFactory;
    }

    public Shared.Feedback RequestFeedback(Shared.Feedback.Sources source)
    {
        // The source goes to the factory as its integer value, and the view-model fields are read
        // only after ShowDialog returns.
        var feedbackView = _feedbackViewFactory.GetFeedbackView((int) source);

        feedbackView.ShowDialog();

        return new Shared.Feedback
        {
            Message = feedbackView.ViewModel.Feedback,
            Email = feedbackView.ViewModel.EmailAddress
        };
    }
}
