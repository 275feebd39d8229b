Option Explicit On

Friend Class Tasks

    Private Shared IsAtMonthBoundary As Boolean

    ''' <summary>
    ''' Turns "{3,1,Last}" into "1", "3", "Last": numbers are sorted ascending and "Last" goes at
    ''' the end. Any entry that is not an integer, or null input, returns Nothing.
    ''' </summary>
    Public Shared Function GetDateArray(ByVal DateString As String) As String()

        'this function will array split the date & return the value
        Dim DateArray() As String
        Try
            'parse the string into an array of dates
            DateString = DateString.Replace("{", "")
            DateString = DateString.Replace("}", "")
            DateArray = DateString.Split(CChar(","))


            'get the LAST if applicable
            Dim strLast As String = String.Empty
            For Each dte As String In DateArray
                If dte = "Last" Then
                    strLast = dte
                    Exit For
                End If
            Next

            'parse
            Dim intDateArray(CInt(DateArray.Length - IIf(strLast IsNot String.Empty, 2, 1))) As Integer
            Dim i As Integer = 0
            For Each dte As String In DateArray
                If dte <> "Last" Then
                    intDateArray(i) = Integer.Parse(dte)
                    i += 1
                End If
            Next

            'sort
            System.Array.Sort(intDateArray)


            'ref ordered array to date array
            i = 0
            ' Sorted numbers overwrite DateArray in place, which leaves the final slot free for
            ' "Last".
            For Each dte As Integer In intDateArray
                DateArray(i) = dte.ToString
                i += 1
            Next

            'append LAST if specified
            If strLast IsNot String.Empty Then
                DateArray(DateArray.Length - 1) = strLast
            End If


            Return DateArray

        Catch ex As Exception
            Trace.Write(ex.Message)
            Return Nothing
        End Try
    End Function

End Class
