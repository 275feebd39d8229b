Imports System.Windows.Forms
Imports AquilaBusinessLogicV3

Public Class frmTest

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub frmTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

       
    End Sub

    ''' <summary>
    ''' Starting from "0.00" gives the CDec calls below a number to parse when the first key
    ''' arrives.
    ''' </summary>
    Private Sub txtCash_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCash.GotFocus

        If txtCash.Text = "" Then
            txtCash.Text = "0.00"
        End If

        'Sets the cursor position to the end of the string, ready to add as much cash as necessary!
        txtCash.SelectionStart = txtCash.Text.Length
    End Sub

    Private Sub txtCash_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCash.Click
        'Sets the cursor position to the end of the string
        txtCash.SelectionStart = txtCash.Text.Length
    End Sub

    ''' <summary>
    ''' txtCash is read-only, so typed keys never edit it directly; this handler rebuilds the text
    ''' itself for each accepted key.
    ''' </summary>
    Private Sub txtCash_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCash.KeyDown

        ' Only digits (top row 48-57, numpad 96-105), the decimal point and backspace are
        ' processed below.
        Dim UseKey As Boolean = False

        'If the keyCode is the enter key, set handled to true. This will prevent the user from moving
        'to a new line
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
        End If

        'If Escape is pressed, close the form
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If

        'numeric 0 - 9 ( Including numpad )
        If (e.KeyCode >= 48 And e.KeyCode <= 57) Or (e.KeyCode >= 96 And e.KeyCode <= 105) Then
            UseKey = True
            e.Handled = False
        End If

        'decimal places and backspace
        If e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.OemPeriod Or e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.OemPeriod Then
            UseKey = True
            e.Handled = False
        End If
        If e.KeyCode = Keys.Back Then
            UseKey = True
            e.Handled = False
        End If
        ' Any other key, including Enter and Escape, is swallowed here and leaves the text
        ' unchanged.
        If UseKey = False Then
            'raises the handled bit and returns, so that this key won't be processed
            e.Handled = True
            Exit Sub

        End If

        ' Backspace Key. remove the character from the Result
        If e.KeyCode = Keys.Back Then
            Dim ResultSplit() As String

            ' Backspace does nothing once the value is zero.
            If txtCash.Text.Length > 0 And CDec(txtCash.Text) > 0 Then
                'This will see if therer is a dot (.) on the txt box.
                ResultSplit = txtCash.Text.Split(".")

                'Removes the characters and re-adds the decimal place
                If ResultSplit(0).Length < 2 Or CInt(ResultSplit(1)) > 0.0 Then
                    ' Dividing by 10 shifts the digits right: "0.35" becomes 0.035, and trimming
                    ' the last character gives "0.03".
                    txtCash.Text = CDec(txtCash.Text) / 10
                    If CInt(ResultSplit(1)) Mod 10 > 0 Then
                        txtCash.Text = txtCash.Text.Substring(0, txtCash.Text.Length - 1)
                    End If

                Else
                    txtCash.Text = CDec(txtCash.Text) / 10
                End If

                'Ensures the cursor is at the end
                txtCash.SelectionStart = txtCash.Text.Length
                e.Handled = True
            End If

        ElseIf e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.OemPeriod Then
            If Not txtCash.Text.Contains(".") Then
                txtCash.Text = txtCash.Text.ToString + "."
            End If
            txtCash.SelectionStart = txtCash.Text.Length
            'Numpad Keys
        ElseIf e.KeyCode >= 96 And e.KeyCode <= 105 Then
            ' Shifts the value left one place and fills the last decimal with the typed digit:
            ' "0.00" then 3 gives "0.03", then 5 gives "0.35".
            txtCash.Text = CDec(txtCash.Text) * 10
            txtCash.Text = txtCash.Text.Substring(0, txtCash.Text.Length - 1)
            ' Numpad codes 96-105 minus 48 give the digit characters "0" to "9".
            txtCash.Text = txtCash.Text.ToString + Microsoft.VisualBasic.ChrW(e.KeyCode - 48)
            txtCash.SelectionStart = txtCash.Text.Length
        Else
            'numeric 0 - 9
            txtCash.Text = CDec(txtCash.Text) * 10
            txtCash.Text = txtCash.Text.Substring(0, txtCash.Text.Length - 1)
            txtCash.Text = txtCash.Text.ToString + Microsoft.VisualBasic.ChrW(e.KeyCode)
            txtCash.SelectionStart = txtCash.Text.Length
        End If

        txtCash.Text = String.Format("{0:#,##0.00;;0.00}", CDec(txtCash.Text))

        Try
            If txtCash.Text = String.Empty Then
                Exit Sub
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        txtCash.Text = "0.00"
    End Sub
End Class
