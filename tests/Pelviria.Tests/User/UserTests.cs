/*
 * Builds a PelviriaUser from a real PermissionCache, UserSettings and DialogueOptions whose
 * data-layer interfaces are InterfaceFakes, with user id 7, and checks what each call reads or
 * writes through the calls the fakes record. _stored holds the user's saved settings by name;
 * LoadUserSetting answers from it, so each test fills it before loading.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IXTETOR;
using IXTETOR.DAL.Interfaces;
using Pelviria.User;
using Xunit;

namespace Pelviria.Tests.User
{
    /// <summary>
    /// The user, its permission cache, dialogue options and settings as the program joins them,
    /// over fakes of the data layer's interfaces.
    /// </summary>
    public class UserTests
    {
        private const int UserId = 7;
        private readonly Dictionary<string, string> _stored = new Dictionary<string, string>();
        private readonly InterfaceFake<IConfigDynamic> _config = new InterfaceFake<IConfigDynamic>();
        private readonly InterfaceFake<IPermissionsDynamic> _permissions = new InterfaceFake<IPermissionsDynamic>();
        private readonly InterfaceFake<IDialogueOptionsDynamic> _dialogues = new InterfaceFake<IDialogueOptionsDynamic>();
        private readonly UserSettings _settings;
        private readonly PelviriaUser _user;

        public UserTests()
        {
            // The second argument is the setting's name, and a missing name answers null; only the
            // document root key answers a path from GetConfigValue, and every other key answers
            // "".
            _config.On("LoadUserSetting", a => _stored.TryGetValue((string) a[1], out var v) ? v : null)
                .On("GetConfigValue", a => (string) a[0] == "DOCUMENT_MANAGEMENT_ROOT_PATH" ? @"\\server\docs" : "");
            _permissions.On("GetPermissions", a => new List<string> { "ORDERS_EDIT", "POS_DISCOUNT" });
            _dialogues.On("GetIgnoredDialogues", a => new List<string> { "StockHint" });
            _settings = new UserSettings(_config.Object);
            // xUnit builds a new instance for each test, so every test starts with empty call
            // lists and an empty _stored.
            _user = new PelviriaUser(new PermissionCache(_permissions.Object), _settings, new DialogueOptions(_dialogues.Object)) { UserId = UserId };
        }

        [Fact]
        public void PermissionsAreLoadedOnceForTheUserAndMatchedExactly()
        {
            Assert.True(_user.HasPermission("ORDERS_EDIT"));
            Assert.True(_user.HasPermission("POS_DISCOUNT"));
            // Permission names match case-sensitively, unlike the dialogue names below.
            Assert.False(_user.HasPermission("orders_edit"));
            Assert.False(_user.HasPermission("USERS_MANAGE"));

            // Four checks made one GetPermissions call, with the user's id as its only argument.
            Assert.Equal(new object[] { UserId }, _permissions.ArgsOf("GetPermissions").Single());
        }

        [Fact]
        public void AUserWithoutAnIdIsRefused()
        {
            _user.UserId = 0;

            // Assert.Throws wants the base Exception type exactly; the empty call list shows the
            // missing id is refused before any permissions are read.
            Assert.Throws<Exception>(() => _user.HasPermission("ORDERS_EDIT"));
            Assert.Throws<Exception>(() => _user.IsDialogueIgnored("StockHint"));
            Assert.Empty(_permissions.Calls);
        }

        [Fact]
        public void DialoguesAreIgnoredRegardlessOfCaseAndStoredOnce()
        {
            Assert.True(_user.IsDialogueIgnored("stockhint"));
            Assert.False(_user.IsDialogueIgnored("PriceHint"));

            _user.DontShowDialogueAgain("PriceHint");
            // Names match regardless of case, so "PRICEHINT" and the already ignored "StockHint"
            // do not reach IgnoreDialogue again.
            _user.DontShowDialogueAgain("PRICEHINT");
            _user.DontShowDialogueAgain("StockHint");

            Assert.True(_user.IsDialogueIgnored("pricehint"));
            Assert.Equal(new object[] { UserId, "PriceHint" }, _dialogues.ArgsOf("IgnoreDialogue").Single());
            // The ignored list is read once for all these calls.
            Assert.Single(_dialogues.ArgsOf("GetIgnoredDialogues"));
        }

        [Fact]
        public void LoadingReadsStoredJsonAndFallsBackToDefaults()
        {
            var sought = new DateTime(2026, 3, 1, 9, 30, 0);
            _stored["RatingGiven"] = "true";
            // Stored as JSON through the same helper that loading parses with.
            _stored["DateRatingLastSought"] = Helpers.SerialiseToJson(sought);
            _stored["ProductViewWidth"] = "800";

            _user.UserSettings.LoadSettings(UserId);

            // Settings with nothing stored keep their defaults, false and 0, while the path comes
            // from the system value.
            Assert.False(_settings.FeedbackGiven);
            Assert.True(_settings.RatingGiven);
            Assert.Equal(sought, _settings.DateRatingLastSought);
            Assert.Equal(800, _settings.ProductViewWidth);
            Assert.Equal(0, _settings.ProductViewHeight);
            Assert.Equal(@"\\server\docs", _settings.DmsRootPath);
        }

        [Theory]
        [InlineData("D:\\Docs", "\\\\server\\docs", "D:\\Docs")]
        [InlineData("\"\"", "\\\\server\\docs", "\\\\server\\docs")]
        [InlineData(null, "\\", "")]
        public void AnEmptyRootPathIsFilledFromTheSystemPathButNotWithABackslash(string stored, string system, string expected)
        {
            // The cases: a stored path is kept; a stored JSON empty string is replaced by the
            // system path; with nothing stored, a system path of a lone backslash is not used and
            // the path stays "".
            if (stored != null) _stored["DmsRootPath"] = stored;
            // Replaces the constructor's answer, so every config key answers this value.
            _config.On("GetConfigValue", a => system);

            _settings.LoadSettings(UserId);

            Assert.Equal(expected, _settings.DmsRootPath);
        }

        [Fact]
        public void SavingWritesOnlyChangedSettingsForTheLoadedUser()
        {
            _stored["DmsRootPath"] = @"C:\Docs";
            _stored["ProductViewWidth"] = "800";
            _settings.LoadSettings(UserId);

            _settings.ProductViewWidth = 1024;
            _settings.RatingGiven = true;
            _settings.DmsRootPath = @"E:\Shared";
            _settings.SaveSettings();

            // The arguments are user id, name and value; sorting makes the check independent of
            // the order of the writes.
            var saved = _config.ArgsOf("SaveUserSetting").Select(a => $"{a[0]}:{a[1]}={a[2]}").OrderBy(s => s);
            // Only the three changed values are written; the height, the feedback flag and the
            // rating date, unchanged since loading, are not.
            Assert.Equal(new[] { @"7:DmsRootPath=E:\Shared", "7:ProductViewWidth=1024", "7:RatingGiven=true" }, saved);
        }

        [Fact]
        public void SavingBeforeLoadingIsRefused()
        {
            // With no user loaded there is no id to write under, so nothing reaches
            // SaveUserSetting.
            Assert.Throws<Exception>(() => _settings.SaveSettings());
            Assert.Empty(_config.ArgsOf("SaveUserSetting"));
        }
    }
}
