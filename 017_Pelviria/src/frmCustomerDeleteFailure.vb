' Dialog listing the customers that could not be deleted, one per line in the text box, closed by
' OK.
Option Explicit On
Option Strict On

Public Class frmCustomerDeleteFailure

    Public Sub New(ByVal FailList As ArrayList)
        InitializeComponent()

        For Each _Fail As String In FailList
            txtCustomers.Text &= _Fail & vbCrLf
        Next

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub
End Class
