namespace Pelviria.Feedback.AppLink.Enums;

/// <summary>
/// Where a feedback view is opened from; the value is passed as the Feedback.Sources value.
/// </summary>
public enum AppLinkType
{
    Uninstallation = 3
}
