/*
 * Decides when to ask the user for a rating or for written feedback, sends the answers to the
 * feedback service, and keeps its progress in user settings. On startup, users whose licence
 * status is FullUser and who have not rated are asked at most once per 30 days. On closing, other
 * users who have not left written feedback are asked for it. A rating of 4 or above leads on to a
 * review request, and a lower one to a feedback dialog. Each public method catches and logs any
 * exception, so a failing dialog or call does not reach the caller.
 */
using System;
using System.Diagnostics;
using Pelviria.Feedback.Views;
using Pelviria.Shared;
using Pelviria.User;
using IXTETOR;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Feedback.Classes;

public class FeedbackCoordinator : IFeedbackCoordinator
{
    private readonly IConfigDynamic _configDynamic;
    private readonly IUserSettings _userSettings;
    private readonly IRatingRequestor _ratingRequestor;
    private readonly IReviewRequestor _reviewRequestor;
    private readonly IFeedbackRequestor _feedbackRequestor;
    private readonly IFeedbackWebServiceProxy _feedbackWebServiceProxy;
    /// <summary>
    /// Minimum gap between startup rating prompts: if the rating was last sought 10 days ago the
    /// prompt waits, and if it was 31 days ago the prompt shows.
    /// </summary>
    private readonly int _daysBetweenRatingRequests = 30;

    public FeedbackCoordinator(IConfigDynamic configDynamic, IUserSettings userSettings, IRatingRequestor ratingRequestor, IReviewRequestor reviewRequestor, IFeedbackRequestor feedbackRequestor, IFeedbackWebServiceProxy feedbackWebServiceProxy)
    {
        _configDynamic = configDynamic;
        _userSettings = userSettings;
        _ratingRequestor = ratingRequestor;
        _reviewRequestor = reviewRequestor;
        _feedbackRequestor = feedbackRequestor;
        _feedbackWebServiceProxy = feedbackWebServiceProxy;
    }
    
    public void ProcessPelviriaStartupFeedback(Shared.Feedback.Sources source)
    {
        try
        {
            // While not FullUser, the date is stamped on every startup, so after a switch to
            // FullUser the first prompt comes 30 days after the last such launch.
            if (RenvaTraIsRunningAsTrial())
            {
                _userSettings.DateRatingLastSought = DateTime.Now;
                return;
            }

            if (_userSettings.RatingGiven)
            {
                return;
            }

            // Must run before the comparison, because an unset MinValue date is older than any
            // cutoff and would prompt on the first full launch.
            InitialiseDateRatingLastSought();

            if (_userSettings.DateRatingLastSought > DateTime.Now.AddDays(-_daysBetweenRatingRequests))
            {
                return;
            }

            GetRating(source);
        }
        catch (Exception ex)
        {
            Console.WriteLine(ex);
            Trace.TraceError("FeedbackCoordinator.ProcessPelviriaStartupFeedback: " + Exceptions.ToString(ex));
        }
    }

    private void InitialiseDateRatingLastSought()
    {
        if (_userSettings.DateRatingLastSought == DateTime.MinValue)
        {
            _userSettings.DateRatingLastSought = DateTime.Now;
        }
    }
        
    private bool RenvaTraIsRunningAsTrial()
    {
        return _configDynamic.ServerLicenseStatus() != Shared.Feedback.Sources.FullUser;
    }
        
    public void GetRating(Shared.Feedback.Sources source)
    {
        try
        {
            // Stamped before the dialog, so a cancelled or failing prompt still counts as asked
            // and waits out another 30 days.
            _userSettings.DateRatingLastSought = DateTime.Now;

            var rating = _ratingRequestor.GetRating();

            // Zero means no rating was chosen; RatingGiven stays false, so startup asks again
            // after the gap.
            if (rating == 0)
            {
                return;
            }

            if (rating >= 4)
            {
                _feedbackWebServiceProxy.SendFeedback(string.Empty, string.Empty, rating, source);
                _userSettings.RatingGiven = true;

                _reviewRequestor.RequestReview();
            }
            else
            {
                var feedback = _feedbackRequestor.RequestFeedback(source);

                // FeedbackGiven is set only for a non-empty message, so the closing prompt can
                // still ask later; RatingGiven is set either way.
                if (!string.IsNullOrEmpty(feedback.Message))
                {
                    _userSettings.FeedbackGiven = true;
                }

                _feedbackWebServiceProxy.SendFeedback(feedback.Message, feedback.Email, rating, source);
                _userSettings.RatingGiven = true;
            }
        }
        catch (Exception ex)
        {
            Console.WriteLine(ex);
            Trace.TraceError("FeedbackCoordinator.GetRating: " + Exceptions.ToString(ex));
        }
    }

    public void ProcessPelviriaClosingFeedback(Shared.Feedback.Sources source)
    {
        try
        {
            if (!RenvaTraIsRunningAsTrial())
            {
                return;
            }

            if (_userSettings.FeedbackGiven)
            {
                return;
            }

            var feedback = _feedbackRequestor.RequestFeedback(source);

            if (string.IsNullOrEmpty(feedback.Message))
            {
                return;
            }

            _userSettings.FeedbackGiven = true;
            // Rating 0 is sent because the closing prompt asks for text only.
            _feedbackWebServiceProxy.SendFeedback(feedback.Message, feedback.Email, 0, source);
        }
        catch (Exception ex)
        {
            Console.WriteLine(ex);
            Trace.TraceError("FeedbackCoordinator.ProcessPelviriaClosingFeedback: " + Exceptions.ToString(ex));
        }
    }
}
