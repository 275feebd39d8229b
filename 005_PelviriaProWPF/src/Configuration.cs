/*
 * Holds static settings: a thirty-day trial length and the RenvaTraPK key value.
 */
namespace Pelviria.Pro.WPF
{
    public static class Configuration
    {
        public static readonly int InfralutionTrialLengthDays = 30;

        public static readonly string RenvaTraPK = "SERVER_KEY_PLACEHOLDER";
    }
}
