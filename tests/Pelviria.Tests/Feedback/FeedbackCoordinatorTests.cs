/*
 * Drives FeedbackCoordinator over a real UserSettings whose storage is a dictionary behind a faked
 * IConfigDynamic. The rating, review and feedback dialogues and the website proxy are all faked.
 * Start sets the server's licence status, seeds the stored settings as JSON and loads them, and
 * UserAnswers scripts the dialogues' replies. The tests fix who is asked for a rating and when,
 * which rating leads to a review or to a feedback request, what is sent to the website, and that
 * closing feedback from a trial user is sought only once.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IXTETOR;
using IXTETOR.DAL.Interfaces;
using Pelviria.Feedback.Classes;
using Pelviria.Tests.User;
using Pelviria.User;
using Xunit;
using static Pelviria.Shared.Feedback;

namespace Pelviria.Tests.Feedback
{
    /// <summary>
    /// The coordinator over the user's real settings; the dialogues and the website are fakes.
    /// </summary>
    public class FeedbackCoordinatorTests
    {
        /// <summary>
        /// This is the backing store for UserSettings. LoadUserSetting reads from it and
        /// SaveUserSetting writes to it, so tests can seed and inspect raw JSON values.
        /// </summary>
        private readonly Dictionary<string, string> _stored = new Dictionary<string, string>();
        private readonly InterfaceFake<IConfigDynamic> _config = new InterfaceFake<IConfigDynamic>();
        private readonly InterfaceFake<IRatingRequestor> _rating = new InterfaceFake<IRatingRequestor>();
        private readonly InterfaceFake<IReviewRequestor> _review = new InterfaceFake<IReviewRequestor>();
        private readonly InterfaceFake<IFeedbackRequestor> _feedback = new InterfaceFake<IFeedbackRequestor>();
        private readonly InterfaceFake<IFeedbackWebServiceProxy> _website = new InterfaceFake<IFeedbackWebServiceProxy>();
        private readonly UserSettings _settings;
        private readonly FeedbackCoordinator _coordinator;

        public FeedbackCoordinatorTests()
        {
            // Argument 1 is the key and argument 2 the value. A missing key loads as null, and
            // every config value reads as empty.
            _config.On("LoadUserSetting", a => _stored.TryGetValue((string) a[1], out var v) ? v : null)
                .On("SaveUserSetting", a => _stored[(string) a[1]] = (string) a[2])
                .On("GetConfigValue", a => "");
            _settings = new UserSettings(_config.Object);
            _coordinator = new FeedbackCoordinator(_config.Object, _settings, _rating.Object, _review.Object, _feedback.Object, _website.Object);
        }

        private void Start(Sources server, int? daysSinceAsked = null, bool ratingGiven = false, bool feedbackGiven = false)
        {
            _config.On("ServerLicenseStatus", a => server);
            // The last-asked date is stored only when one is given, so leaving it out gives the
            // never-asked case.
            if (daysSinceAsked.HasValue) _stored["DateRatingLastSought"] = Helpers.SerialiseToJson(DateTime.Now.AddDays(-daysSinceAsked.Value));
            _stored["RatingGiven"] = Helpers.SerialiseToJson(ratingGiven);
            _stored["FeedbackGiven"] = Helpers.SerialiseToJson(feedbackGiven);
            _settings.LoadSettings(7);
        }

        private void UserAnswers(int rating, string message = "", string email = "")
        {
            _rating.On("GetRating", a => rating);
            _feedback.On("RequestFeedback", a => new Shared.Feedback { Message = message, Email = email });
        }

        [Fact]
        public void AFullUserDueARatingIsAskedAndAHighRatingIsSentThenAReviewRequested()
        {
            Start(Sources.FullUser, daysSinceAsked: 31);
            UserAnswers(5);

            // On a full licence, 31 days since the last request makes a rating due. The rating 5
            // is sent with an empty message and email, a review is requested, and no feedback
            // dialogue is shown.
            _coordinator.ProcessPelviriaStartupFeedback(Sources.FullUser);
            // SaveSettings writes back through the fake, which is why RatingGiven can be read from
            // the store as JSON true.
            _settings.SaveSettings();

            Assert.Equal(new object[] { "", "", 5, Sources.FullUser }, _website.ArgsOf("SendFeedback").Single());
            Assert.Single(_review.ArgsOf("RequestReview"));
            Assert.Empty(_feedback.Calls);
            Assert.Equal("true", _stored["RatingGiven"]);
            Assert.True(_settings.DateRatingLastSought > DateTime.Now.AddMinutes(-1));
        }

        [Theory]
        [InlineData(Sources.CloudTrial, 31, false)]
        [InlineData(Sources.OnPremTrial, null, false)]
        [InlineData(Sources.FullUser, 31, true)]
        [InlineData(Sources.FullUser, 10, false)]
        [InlineData(Sources.FullUser, null, false)]
        public void NoRatingIsAskedOnTrialServersOnceGivenOrWithinThirtyDays(Sources server, int? daysSinceAsked, bool ratingGiven)
        {
            // In the one row that is past thirty days on a full licence, the rating has already
            // been given, so no row asks or sends anything.
            Start(server, daysSinceAsked, ratingGiven);
            UserAnswers(5);

            _coordinator.ProcessPelviriaStartupFeedback(server);

            Assert.Empty(_rating.Calls);
            Assert.Empty(_website.Calls);
            if (!ratingGiven && daysSinceAsked != 10)
            {
                // Trial servers and the first run start the thirty days from now.
                Assert.True(_settings.DateRatingLastSought > DateTime.Now.AddMinutes(-1));
            }
        }

        [Fact]
        public void ALowRatingAsksForFeedbackAndSendsItWithTheRating()
        {
            Start(Sources.FullUser);
            UserAnswers(2, "Reports are slow", "owner@shop.example");

            // GetRating is called directly, without the timing checks. The rating 2 leads to the
            // feedback dialogue, and its message and email go out with the rating in one
            // SendFeedback call.
            _coordinator.GetRating(Sources.FullUser);

            Assert.Equal(new object[] { "Reports are slow", "owner@shop.example", 2, Sources.FullUser }, _website.ArgsOf("SendFeedback").Single());
            Assert.True(_settings.RatingGiven);
            Assert.True(_settings.FeedbackGiven);
            Assert.Empty(_review.Calls);
        }

        [Fact]
        public void NoRatingChosenSendsNothingAndAsksAgainLater()
        {
            Start(Sources.FullUser, daysSinceAsked: 40);
            // A rating of 0 means none was chosen. Nothing is sent and RatingGiven stays false,
            // but the date is reset so the wait starts again.
            UserAnswers(0);

            _coordinator.ProcessPelviriaStartupFeedback(Sources.FullUser);

            Assert.Empty(_website.Calls);
            Assert.False(_settings.RatingGiven);
            Assert.True(_settings.DateRatingLastSought > DateTime.Now.AddMinutes(-1));
        }

        [Fact]
        public void ClosingOnATrialServerAsksForFeedbackOnceAndSendsIt()
        {
            Start(Sources.CloudTrial);
            UserAnswers(0, "Needs a stock take screen", "trial@shop.example");

            // The second call must neither ask again nor send again, and FeedbackGiven ends up set
            // after the first call.
            _coordinator.ProcessPelviriaClosingFeedback(Sources.CloudTrial);
            _coordinator.ProcessPelviriaClosingFeedback(Sources.CloudTrial);

            Assert.Equal(new object[] { "Needs a stock take screen", "trial@shop.example", 0, Sources.CloudTrial }, _website.ArgsOf("SendFeedback").Single());
            Assert.Single(_feedback.Calls);
            Assert.True(_settings.FeedbackGiven);
        }

        [Theory]
        [InlineData(Sources.FullUser, "Great")]
        [InlineData(Sources.OnPremTrial, "")]
        public void ClosingSendsNothingForFullUsersOrAnEmptyMessage(Sources server, string message)
        {
            Start(server);
            UserAnswers(0, message);

            // Neither a full user who has a message nor a trial user with an empty message sends
            // anything or gets marked as having given feedback.
            _coordinator.ProcessPelviriaClosingFeedback(server);

            Assert.Empty(_website.Calls);
            Assert.False(_settings.FeedbackGiven);
        }
    }
}
