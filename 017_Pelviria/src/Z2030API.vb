' Wraps a native barcode-scanner library with a class that opens a link to a Z2030 scanner, reads
' the barcode and quantity records stored on it, and closes the link. GetData is the main path:
' Online, then GetRecordCount reads the count from the "RX" reply, then PDX_Upload starts the
' transfer, PDX_Get_Field is called once before the loop and twice per record, and finally
' PDX_Upload_Finish and PDX_Upload_Deletedata run. The native functions signal failure by
' returning 0, which the class methods turn into False or Z2030_FAIL. Each path in GetData that
' gets past Online calls Offline before returning.
Option Strict On
Option Explicit On 

Imports System.Runtime.InteropServices
Public Class Z2030Data
    Public Property Barcode() As String
    Public Property Quantity() As String
End Class

Public Class Z2030

    ''' <summary>
    ''' Returned by GetRecordCount, GetData and DeleteData in place of a count when a native call
    ''' reports 0.
    ''' </summary>
    Public Const Z2030_FAIL As Integer = -1

    '--------------------------------------------------
    'Remote functions
    '--------------------------------------------------
    Public Declare Auto Function PDX_Remot_Online Lib "remot.dll" Alias "PDX_Remot_Online" () As Integer
    Public Declare Auto Function PDX_Remot_Offline Lib "remot.dll" Alias "PDX_Remot_Offline" () As Integer
    Public Declare Auto Function PDX_Get_Last_Error Lib "remot.dll" Alias "PDX_Get_Last_Error" () As Integer
    Public Declare Auto Function PDX_Upload_Finish Lib "remot.dll" Alias "PDX_Upload_Finish" () As Integer

    '--------------------------------------------------
    'ApiSynchro functions
    '--------------------------------------------------

    Public Declare Ansi Function PDX_Upload Lib "remot.dll" _
     Alias "PDX_Upload" (<MarshalAs(UnmanagedType.LPStr)> ByVal Buffer As System.Text.StringBuilder) As Integer

    Public Declare Ansi Function PDX_Get_Field Lib "remot.dll" _
     Alias "PDX_Get_Field" (<MarshalAs(UnmanagedType.LPStr)> ByVal Buffer As System.Text.StringBuilder) As Integer

    Public Declare Ansi Function PDX_Upload_Deletedata Lib "remot.dll" _
     Alias "PDX_Upload_Deletedata" (ByVal FormNumber As String) As Integer

    '--------------------------------------------------
    'Data transfers functions
    '--------------------------------------------------
    Public Declare Ansi Function PDX_Get_Data Lib "remot.dll" _
      Alias "PDX_Get_Data" (ByVal Command As String, <MarshalAs(UnmanagedType.LPStr)> ByVal Buffer As System.Text.StringBuilder) As Integer

    '--------------------------------------------------
    'Debug Mode
    '--------------------------------------------------
    Public Declare Auto Function PDX_Remot_Set_Debug_On Lib "remot.dll" Alias "PDX_Remot_Set_Debug_On" () As Integer


    ''' <summary>
    ''' A native result of 0 means failure and any other value success; an exception from the call,
    ''' such as the library failing to load, also gives False.
    ''' </summary>
    Public Function Online() As Boolean
        Try
            If PDX_Remot_Online() = 0 Then
                Return False
            Else
                Return True
            End If
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Unlike Online there is no exception handler, so an exception from the native call reaches
    ''' the caller.
    ''' </summary>
    Public Function Offline() As Boolean
        If PDX_Remot_Offline() = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' The five characters at indexes 8 to 12 of the reply are joined and converted with CInt; if
    ''' they read "00042", the result is 42. A short reply throws on Chars, and non-numeric text
    ''' throws in CInt. Only a 0 from PDX_Get_Data takes the Offline and Z2030_FAIL path.
    ''' </summary>
    Public Function GetRecordCount() As Integer
        Dim Buffer As New System.Text.StringBuilder(255)
        Dim Len_Buffer As String = String.Empty, Result As Integer
        Dim Loop_count As Integer
        If PDX_Get_Data("RX", Buffer) = 0 Then GoTo ErrorGetData

        'Number of record begin at caracter 8 and finish and caracter 12
        For Loop_count = 8 To 12
            Len_Buffer = String.Concat(Len_Buffer, Buffer.Chars(Loop_count))
        Next

        Result = CInt(Len_Buffer)
        Return Result

ErrorGetData:
        Offline()
        Return Z2030_FAIL
    End Function

    ''' <summary>
    ''' Appends to the caller's list without clearing it and returns RecordCount, the number of
    ''' records read from the scanner, which can exceed the number of entries added because
    ''' duplicates merge. Returns 0 when the scanner has no records and Z2030_FAIL on failure.
    ''' </summary>
    Public Function GetData(ByVal Results As ArrayList) As Integer

        If Me.Online = False Then
            MessageBox.Show("Cannot communicate with barcode scanner" & vbNewLine & vbNewLine & "Make sure the scanner is plugged into the cradle" & vbNewLine & "and that it is switched on.", _
                            "Z2030 Comms Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Z2030_FAIL
        End If

        Dim RecordCount As Integer = Me.GetRecordCount
        If RecordCount <= 0 Then
            Me.Offline()
            MessageBox.Show("There are no records to upload.", "Z2030 No Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return 0
        End If

        ' One 255-character buffer is reused for the upload start and every field read, so each
        ' Buffer.ToString takes the field just read.
        Dim Buffer As New System.Text.StringBuilder(255)
        Buffer.Append("0") 'dummy data 
        If PDX_Upload(Buffer) = 0 Then GoTo ErrorPDX_Upload

        ' The first field read is only checked for success; its content is overwritten by the
        ' first barcode read.
        If PDX_Get_Field(Buffer) <> 0 Then
            For count As Integer = 1 To RecordCount

                Dim Data As New Z2030Data

                'Get the barcode.
                If PDX_Get_Field(Buffer) = 0 Then GoTo ErrorPDX_Get_Field
                Data.Barcode = Buffer.ToString

                'Get the quantity.
                If PDX_Get_Field(Buffer) = 0 Then GoTo ErrorPDX_Get_Field
                Data.Quantity = Buffer.ToString

                'Any record with the same barcode as a previous record
                'will be added to that record and will not be added
                'to the end of the results arraylist
                Dim Duplicate As Boolean = False
                ' Entries already in Results from earlier calls are matched too. Quantities are
                ' summed as numbers and stored back as text, e.g. "3" plus "2" gives "5"; a
                ' non-numeric quantity throws out of GetData.
                For Each RealData As Z2030Data In Results
                    If RealData.Barcode = Data.Barcode Then
                        'adds the quantity to the original result
                        RealData.Quantity = CStr(CDbl(RealData.Quantity) + CInt(Data.Quantity))
                        Duplicate = True
                    End If
                Next

                'If the record wasn't a duplicate, then add it to the end.
                If Duplicate = False Then
                    Results.Add(Data)
                End If
            Next
        Else
            GoTo ErrorPDX_Get_Field
        End If

        ' PDX_Upload_Finish's result is not checked, and the outcome of the delete does not change
        ' the return: both branches go offline and return RecordCount.
        PDX_Upload_Finish()
        If PDX_Upload_Deletedata("0") = 0 Then
            Me.Offline()
            Return RecordCount
        End If

        Me.Offline()

        Return RecordCount

ErrorPDX_Get_Field:
        Me.Offline()
        Return Z2030_FAIL

ErrorPDX_Upload:
        Me.Offline()
        Return Z2030_FAIL

    End Function

    ''' <summary>
    ''' Clears the scanner's records without reading them; Online's result is ignored and only the
    ''' delete's result decides between 0 and Z2030_FAIL.
    ''' </summary>
    Public Function DeleteData() As Integer
        Me.Online()
        If PDX_Upload_Deletedata("0") = 0 Then GoTo ErrorDeleteData

        Me.Offline()

        Return 0

ErrorDeleteData:
        Me.Offline()
        Return Z2030_FAIL
    End Function

End Class
