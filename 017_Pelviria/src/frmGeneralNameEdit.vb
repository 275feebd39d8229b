' Shows a small dialog that collects one name, either for adding a new item or for renaming an
' existing one. Before showing it, the caller sets Title, Reason and, for a rename, TextBoxValue.
' On Load, these build the caption and fill in the text box. Clicking OK or pressing Enter copies
' the typed text back into TextBoxValue and closes the dialog with DialogResult.OK. When the
' dialog is first shown, it moves to the centre of its owner if it has one.
Imports System.Windows.Forms
Public Class frmGeneralNameEdit
    Enum ReasonType
        Add
        Edit
    End Enum

    Property LabelText() As String
        Set(ByVal value As String)
            Me.lblLabel.Text = value
        End Set
        Get
            Return Me.lblLabel.Text
        End Get
    End Property

    Private _Title As String
    Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            _Title = Value
        End Set
    End Property

    Private _TextBoxValue As String
    Property TextBoxValue() As String
        Get
            Return _TextBoxValue
        End Get
        Set(ByVal Value As String)
            _TextBoxValue = Value
        End Set
    End Property

    Private _Reason As ReasonType
    Property Reason() As ReasonType
        Get
            Return _Reason
        End Get
        Set(ByVal Value As ReasonType)
            _Reason = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The dialog starts at the top-left of the primary screen's working area; the Shown
        ' handler moves it only when an Owner is set.
        Me.Location = Screen.PrimaryScreen.WorkingArea.Location
        Me.StartPosition = FormStartPosition.Manual

    End Sub

    ''' <summary>
    ''' If Reason was never set, it stays at Add, the enum's zero value. Only Edit fills in the text
    ''' box from TextBoxValue.
    ''' </summary>
    Private Sub frmDeliveryMethodNameEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.Reason = ReasonType.Add Then
            Me.Text = "Add New " & Me.Title
        End If

        If Me.Reason = ReasonType.Edit Then
            Me.Text = "Rename " & Me.Title
            Me.txtTextBox.Text = Me.TextBoxValue
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' TextBoxValue changes only here, so after a cancel the caller still sees the value it
        ' passed in.
        Me.TextBoxValue = Me.txtTextBox.Text
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub txtTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTextBox.KeyPress
        ' ChrW(13) is carriage return, so pressing Enter works like clicking OK.
        If e.KeyChar = ChrW(13) Then
            Me.btnOk_Click(Me, Nothing)
        End If
    End Sub

    Private Sub frmGeneralNameEdit_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        If Not Me.Owner Is Nothing Then
            ' Example: an owner with Left 100 and Width 800 gives a centre of 500. A dialog 300
            ' wide is then placed at Left 350.
            Dim HScreenCentre As Double = Me.Owner.Left + ((Me.Owner.Width) / 2)
            Dim VScreenCentre As Double = Me.Owner.Top + ((Me.Owner.Height) / 2)
            Me.Location = New Point(CInt(HScreenCentre - (Me.Width / 2)), CInt(VScreenCentre - (Me.Height / 2)))
        End If
    End Sub
End Class
