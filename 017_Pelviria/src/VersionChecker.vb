Option Explicit On
Option Strict On

Public Class VersionChecker

    ''' <summary>
    ''' Pads each part to three digits and joins them: "1.2.15" becomes "001002015", i.e. 1002015.
    ''' Ordering holds only for parts from 0 to 999, and any parse failure returns 0.
    ''' </summary>
    Public Shared Function ConvertVersionToNumber(ByVal Version As String) As Long
        'This function will convert a version to a long enabling easier comparison
        Try
            'appends the 3 digit version block together for comparison
            Dim arrVersion() As String = Version.Split(CChar("."))
            Dim strNumber As String = String.Empty
            For Each ver As String In arrVersion
                'each number is 3 digits - pad with zeros
                strNumber += CInt(ver).ToString("d3")
            Next

            Return CLng(strNumber)  'convert
        Catch
        End Try
    End Function


End Class
