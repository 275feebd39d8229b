' Decides whether the options form holds unsaved edits, by comparing each control's current value
' with a field captured earlier and by asking each bound DataTable for pending row changes.
' HasDataChanged combines the per-section checks into one answer. The section checks read the
' _Original fields and DataTables held elsewhere in the form, so those must be filled before any
' check runs. Each check only reads state and changes nothing.
Imports Pelviria.DataAccess
Imports Pelviria.Pro.WPF
Imports Pelviria.BusinessObjects


Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

#Region "Members"


#End Region

#Region "Save Options"

    ''' <summary>
    ''' Returns True when any listed section reports a change. VB's Or does not short-circuit, so
    ''' every listed check is evaluated even after an earlier one returns True.
    ''' </summary>
    Private Function HasDataChanged() As Boolean

        If HasSMTPDataChanged() _
            Or HasCustomerDataChanged() Or HasEPOSDataChanged() Or HasEPOSReceiptChanged() Or HasProductDataChanged() _
            Or HasCustomerTypesDataChanged() Or HasPurchasesDataChanged() Or HasOrdersDataChanged() _
            Or HasOrderTypesDatachanged() Or HasOrderStatusDatachanged() _
            Or HasFinanceDataChanged() Or HasDocumentManagementChanged() Or HasLoyaltyPointsDatachanged() _
            Or HasGeneralDatachanged() Or HasDefaultMarginDatachanged() Then Return True

        Return False

    End Function

    Private Function HasDefaultMarginDatachanged() As Boolean

        ' A table that was never loaded counts as unchanged instead of failing on Nothing.
        If dtProductMarginDefaults Is Nothing Then Return False

        ' DataTable.GetChanges returns Nothing when no rows have been added, modified or deleted
        ' since the last AcceptChanges, so any pending row edit yields True.
        Return dtProductMarginDefaults.GetChanges IsNot Nothing

    End Function

    Private Function HasLoyaltyPointsDatachanged() As Boolean

        If dtLoyaltyPointsDefaults Is Nothing Then Return False

        Return dtLoyaltyPointsDefaults.GetChanges IsNot Nothing

    End Function

    Private Function HasOrderTypesDatachanged() As Boolean

        Return dtOrderTypes.GetChanges IsNot Nothing

    End Function

    Private Function HasOrderStatusDatachanged() As Boolean

        Return dtOrderStatuses.GetChanges IsNot Nothing

    End Function


    Private Function HasPaymentTermsDatachanged() As Boolean

        Return dtPaymentTerms.GetChanges IsNot Nothing

    End Function


    Private Function HasGeneralDatachanged() As Boolean

        ' Either checkbox differing from the state captured earlier marks the General section as
        ' changed.
        If Not cbGeneralUpdatesEnabled.Checked = _OriginalGeneralUpdatesEnabled _
                Or Not cbCALDARIAEnableTaskScheduler.Checked = _OriginalGeneralTaskShedulerEnabled _
            Then
            Return True
        End If

        Return False

    End Function

    Private Function HasDocumentManagementChanged() As Boolean

        ' The ElseIf chain returns on the first difference found, so later fields are not compared
        ' once one differs.
        If cbDocumentManagementEnabled.Checked <> _OriginalDocumentManagementEnabled Then
            Return True
        ElseIf txtDocumentPath.Text <> _OriginalDocumentManagementRootPath Then
            Return True
        ElseIf cbDocumentEnableOutlook.Checked <> _OriginalDocumentManagementEnableOutlook Then
            Return True
        End If

        Return False

    End Function

    Private Function HasOrdersDataChanged() As Boolean

        If cbShowSerialNumberColumn.Checked <> _OriginalOrdersSerialNumberColumnVisible Then
            Return True
        ElseIf txtSerialNumberColumnName.Text <> _OriginalOrdersSerialNumberColumnDescription Then
            Return True
        ElseIf ddlDefaultOrderStatus.SelectedValue <> _OriginalOrderDefaultOrderStatus Then
            Return True
        ElseIf cbOrdersPrintSerialNumbers.Checked <> _OriginalOrdersPrintSpareField Then
            Return True
        End If

        Return False

    End Function

    Private Function HasPurchasesDataChanged() As Boolean

        ' Purchases counts as changed if the default purchase type selection differs or the
        ' purchase types table has pending row edits.
        If ddlPurchasesDefaultPurchaseTypeID.SelectedValue <> _OriginalPurchaseDefaultPurchaseTypeID _
            Or HasPurchaseTypesDataChanged() Then
            Return True
        End If

        Return False

    End Function

    Private Function HasPurchaseTypesDataChanged() As Boolean

        Return dtPurchaseTypes.GetChanges IsNot Nothing

    End Function

    Private Function HasCustomerDataChanged() As Boolean

        ' Covers the URL prefix and suffix, the default customer type, the postcode lookup switch
        ' and the lookup PIN; any one differing returns True.
        If _OriginalCustomerURLPrefix <> txtCustomersURLPrefix.Text Or _OriginalCustomerURLSuffix <> txtCustomersURLSuffix.Text _
            Or Not _OriginalCustomerDefaultType = ddlDefaultCustomerType.SelectedValue _
            Or Not _OriginalCustomerPostcodeLookupEnabled = cbEnablePostcodeLookups.Checked _
            Or _OriginalCustomerPostcodePIN <> txtPostcodeLookupPIN.Text Then
            Return True
        End If

        Return False

    End Function

    Private Function HasCustomerTypesDataChanged() As Boolean

        Return dtCustomerTypes.GetChanges IsNot Nothing

    End Function

    Private Function HasSMTPDataChanged() As Boolean

        ' The password box is compared as text with the captured original, so retyping the same
        ' password does not count as a change.
        If _OriginalSMTPServer <> txtSMTPServer.Text Or _OriginalSMTPUsername <> txtSMTPUsername.Text _
             Or _OriginalSMTPPassword <> txtSMTPPassword.Text Or _OriginalSMTPSender <> txtSMTPSender.Text _
             Or Not _OriginalSMTPAuthentication = cbSMTPAuthentication.Checked Then
            Return True
        End If

        Return False

    End Function

#End Region


End Class
