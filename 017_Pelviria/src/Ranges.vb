' Keeps a set of integers as runs of consecutive values, growing an existing run by one at either
' end where possible instead of storing each value.
Option Explicit On
Option Strict On

Public Class Ranges

    Private _Items As ArrayList
    Public ReadOnly Property Items() As ArrayList
        Get
            Return _Items
        End Get
    End Property

    Public Sub New()
        _Items = New ArrayList()
    End Sub

    ''' <summary>
    ''' The first range that contains the value or touches it is used, otherwise a one-value range
    ''' is appended; adding 5, 6, 4, 9 gives 4-6 and 9-9. Two ranges bridged by a value stay
    ''' separate: with 1-3 and 5-7, adding 4 extends only 1-3 to 1-4.
    ''' </summary>
    Public Sub AddItem(ByVal Value As Integer)
        For Each r As Range In Items
            If r.Contains(Value) Then Return
            If r.StartsOneHigherThan(Value) Then
                r.StartValue -= 1
                Return
            End If
            If r.EndsOneLowerThan(Value) Then
                r.EndValue += 1
                Return
            End If
        Next
        Dim newRange As New Range()
        newRange.StartValue = Value
        newRange.EndValue = Value
        _Items.Add(newRange)
    End Sub


    Public Class Range
        Public StartValue As Integer
        Public EndValue As Integer

        Protected Friend Function Contains(ByVal Value As Integer) As Boolean
            Return Value >= StartValue And Value <= EndValue
        End Function

        Protected Friend Function StartsOneHigherThan(ByVal Value As Integer) As Boolean
            Return Value + 1 = StartValue
        End Function

        Protected Friend Function EndsOneLowerThan(ByVal Value As Integer) As Boolean
            Return Value - 1 = EndValue
        End Function
    End Class

    Public Overrides Function ToString() As String

        Dim rString As String = String.Empty
        rString = "Ranges Class - Contains " & Items.Count & " ranges" & vbCrLf
        For Each r As Range In Items
            rString += "Range:" & Items.IndexOf(r) & " Start:" & r.StartValue & " End:" & r.EndValue & vbCrLf
        Next

        Return rString
    End Function
End Class
