' Looks up addresses for a postcode through the wsPostcodeLookup web service and keeps two
' parallel views of the result: the raw AddressDetails objects and one display string per address.
' The constructor rejects an empty postcode, creates the proxy and calls GetAddresses, which
' fetches the objects and then runs FormatAddresses, so position N in Addresses describes the same
' address as GetAddressByIndex(N).
Option Explicit On
Imports Pelviria.wsPostcodeLookup

Public Class PostcodeLookup

    Private wsLookup As wsPostcodeLookup.PostcodeLookup

    Private _Addresses As New List(Of String)
    ''' <summary>
    ''' Raw service result held as Object, so it is enumerated and indexed late-bound.
    ''' </summary>
    Private _wsAddresses As Object

    Public ReadOnly Property Addresses() As List(Of String)
        Get
            Return _Addresses
        End Get
    End Property

    Public Sub New(ByVal PostCode As String, ByVal ConvertToUpperCase As Boolean)
        If String.IsNullOrEmpty(PostCode) Then
            Throw New Exception("PostCode must be assigned a value.")
        End If

        wsLookup = New wsPostcodeLookup.PostcodeLookup()
        wsLookup.Timeout = IXTETOR.Config.SysSrvWSTimeout * 1000

        'populate the customer wsAddresses list array
        GetAddresses(PostCode, ConvertToUpperCase)

    End Sub

    ''' <summary>
    ''' Can be called again later to replace both the raw result and the display list for another
    ''' postcode.
    ''' </summary>
    Public Sub GetAddresses(ByVal PostCode As String, ByVal ConvertToUpperCase As Boolean)
        'populate the customer wsAddresses array list
        _wsAddresses = wsLookup.GetAddresses(PostCode, IXTETOR.Config.Customers.PostcodePin, gPostCodeLookupPK)
        FormatAddresses(ConvertToUpperCase)
    End Sub

    Public Sub FormatAddresses(ByVal ConvertToUpperCase As Boolean)
        'changes the case to upper only and adds the comma's
        _Addresses.Clear()
        ' Each AddressDetails is recased in place, so GetAddressByIndex returns the converted
        ' text, not the service's original.
        For Each objAddress As AddressDetails In CType(_wsAddresses, IEnumerable)

            'change the case
            Dim intConversion As Integer = CInt(IIf(ConvertToUpperCase = True, VbStrConv.Uppercase, VbStrConv.ProperCase))
            objAddress.CompanyName = StrConv(objAddress.CompanyName, intConversion)
            objAddress.Address1 = StrConv(objAddress.Address1, intConversion)
            objAddress.Address2 = StrConv(objAddress.Address2, intConversion)
            objAddress.Address3 = StrConv(objAddress.Address3, intConversion)
            objAddress.Town = StrConv(objAddress.Town, intConversion)
            objAddress.County = StrConv(objAddress.County, intConversion)

            'add the comma at the end of each line if the field is not empty
            _Addresses.Add(CType(IIf(String.IsNullOrEmpty(objAddress.CompanyName) = True, "", objAddress.CompanyName & ", ") & _
                           IIf(String.IsNullOrEmpty(objAddress.Address1) = True, "", objAddress.Address1 & ", ") & _
                           IIf(String.IsNullOrEmpty(objAddress.Address2) = True, "", objAddress.Address2 & ", ") & _
                           IIf(String.IsNullOrEmpty(objAddress.Address3) = True, "", objAddress.Address3 & ", ") & _
                           IIf(String.IsNullOrEmpty(objAddress.Town) = True, "", objAddress.Town & ", ") & _
                           IIf(String.IsNullOrEmpty(objAddress.County) = True, "", objAddress.County & ", "), String))
        Next

    End Sub

    Public Function GetAddressByIndex(ByVal Index As Integer) As AddressDetails
        'returns the selected address object
        Return CType(_wsAddresses(Index), AddressDetails)
    End Function


End Class
