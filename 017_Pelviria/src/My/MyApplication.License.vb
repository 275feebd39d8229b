Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Uninstalls this computer's client licence: drops the encrypted licence key the program holds. True only when
        ''' there was one to drop; it never makes or restores a key.
        ''' </summary>
        Public Function UninstallLicense() As Boolean
            If gEncryptedLicense = String.Empty Then Return False
            gEncryptedLicense = String.Empty
            Return True
        End Function

    End Class

End Namespace
