Namespace wsPelviriaUpdates

    ' Completion delegates of the update service's proxy (Reference.vb).

    Public Delegate Sub HelloWorldCompletedEventHandler(ByVal sender As Object, ByVal e As HelloWorldCompletedEventArgs)

    ''' <summary>
    ''' Each delegate is tied to its own completed-args type, so a handler written for one call's
    ''' completion does not match another call's.
    ''' </summary>
    Public Delegate Sub GetLatestVersionCompletedEventHandler(ByVal sender As Object, ByVal e As GetLatestVersionCompletedEventArgs)

    Public Delegate Sub GetLatestV4VersionCompletedEventHandler(ByVal sender As Object, ByVal e As GetLatestV4VersionCompletedEventArgs)

    Public Delegate Sub BespokeUpgradeRequiredCompletedEventHandler(ByVal sender As Object, ByVal e As BespokeUpgradeRequiredCompletedEventArgs)

End Namespace
