Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Sends bytes to a Windows printer through the spooler as a RAW job, so the printer receives them
''' without driver rendering.
''' </summary>
Public Class RawPrinterHelper

    ' Structure and API declarions:
    <StructLayout(LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Unicode)>
    Structure DOCINFOW
        ''' <summary>
        ''' The field order and Unicode marshalling must match the Win32 DOC_INFO_1 layout, because
        ''' StartDocPrinterW is called with level 1.
        ''' </summary>
        <MarshalAs(UnmanagedType.LPWStr)> Public pDocName As String
        <MarshalAs(UnmanagedType.LPWStr)> Public pOutputFile As String
        <MarshalAs(UnmanagedType.LPWStr)> Public pDataType As String
    End Structure

    ''' <summary>
    ''' A default instance passes null datatype and devmode pointers and zero access, so the
    ''' printer's own defaults apply.
    ''' </summary>
    Public Structure PRINTER_DEFAULTS
        Public pDatatype As IntPtr
        Public pDevMode As IntPtr
        Public DesiredAccess As Integer
    End Structure

    <DllImport("winspool.Drv", EntryPoint:="OpenPrinterW", SetLastError:=True, CharSet:=CharSet.Unicode,
   CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function OpenPrinter(ByVal src As String, ByRef hPrinter As IntPtr, ByRef pDefault As PRINTER_DEFAULTS) As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="ClosePrinter", SetLastError:=True, CharSet:=CharSet.Unicode,
  CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function ClosePrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="StartDocPrinterW", SetLastError:=True, CharSet:=CharSet.Unicode,
   CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function StartDocPrinter(ByVal hPrinter As IntPtr, ByVal level As Int32, ByRef pDI As DOCINFOW) As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="EndDocPrinter", SetLastError:=True, CharSet:=CharSet.Unicode,
  CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function EndDocPrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="StartPagePrinter", SetLastError:=True, CharSet:=CharSet.Unicode,
  CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function StartPagePrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="EndPagePrinter", SetLastError:=True, CharSet:=CharSet.Unicode,
  CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function EndPagePrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="WritePrinter", SetLastError:=True, CharSet:=CharSet.Unicode,
   CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function WritePrinter(ByVal hPrinter As IntPtr, ByVal pBytes As IntPtr, ByVal dwCount As Int32,
  ByRef dwWritten As Int32) As Boolean
    End Function

    ''' <summary>
    ''' pBytes must point to at least dwCount unmanaged bytes, and the caller keeps ownership and
    ''' frees them. Returns True only when WritePrinter succeeds.
    ''' </summary>
    Shared Function SendBytesToPrinter(ByVal szPrinterName As String, ByVal pBytes As IntPtr, ByVal dwCount As Int32) As Boolean

        Dim hPrinter As IntPtr
        Dim di As DOCINFOW
        Dim dwWritten As Int32
        Dim bSuccess As Boolean

        Try
            ' Fill in a DOCINFO structure for the spooler:
            di = New DOCINFOW With {
                .pDocName = "My Visual Basic .NET RAW Document",
                .pDataType = "RAW"
            }

            ' Try to open a printer handle:
            bSuccess = False

            Dim defaults As New RawPrinterHelper.PRINTER_DEFAULTS()
            ' The calls are nested so each End or Close runs only for a step that succeeded, in
            ' reverse order.
            If OpenPrinter(szPrinterName, hPrinter, defaults) Then
                ' Start a document with the spooler:
                If (StartDocPrinter(hPrinter, 1, di) = True) Then
                    ' Start a page:
                    If StartPagePrinter(hPrinter) Then
                        ' Write bytes to the printer:
                        bSuccess = WritePrinter(hPrinter, pBytes, dwCount, dwWritten)
                        ' The page and document are ended even after a failed write, so the spool
                        ' job is closed.
                        EndPagePrinter(hPrinter)
                    End If
                    EndDocPrinter(hPrinter)
                End If
                ClosePrinter(hPrinter)
            End If

            If bSuccess = False Then
                Dim dwError As Integer = Marshal.GetLastWin32Error()
            End If

            Return bSuccess
        Catch ex As Exception
        End Try

    End Function


    ''' <summary>
    ''' Reads the whole file into memory and copies it to an unmanaged block of the file's length
    ''' before sending.
    ''' </summary>
    Shared Function SendFileToPrinter(ByVal szPrinterName As String, ByVal szFileName As String) As Boolean

        ' Open the file:
        Dim fs As FileStream = New FileStream(szFileName, FileMode.Open, FileAccess.Read)
        ' Create a BinaryReader on the file:
        Dim br As BinaryReader = New BinaryReader(fs)
        ' Dim an array of bytes large enough to hold the file's contents:
        Dim fileBytes(fs.Length) As Byte

        Try
            ' Your unmanaged pointer.
            Dim pUnmanagedBytes As IntPtr

            ' Read the contents of the file:
            fileBytes = br.ReadBytes(fs.Length)

            ' Allocate some unmanaged memory for those bytes.
            pUnmanagedBytes = Marshal.AllocCoTaskMem(fs.Length)
            ' Copy the mangaged byte array into the unmanaged array.
            Marshal.Copy(fileBytes, 0, pUnmanagedBytes, fs.Length)
            ' Send the unmanaged bytes to the printer.
            SendFileToPrinter = SendBytesToPrinter(szPrinterName, pUnmanagedBytes, fs.Length)
            ' Free the unmanaged memory that you allocated earlier.
            Marshal.FreeCoTaskMem(pUnmanagedBytes)

        Catch ex As Exception
        Finally
            ' Closing the reader also closes the FileStream under it.
            br.Close()
        End Try

    End Function


    ''' <summary>
    ''' The string is converted with the system ANSI code page. The byte count passed on is the
    ''' byte length of the converted ANSI text.
    ''' </summary>
    Shared Sub SendStringToPrinter(ByVal szPrinterName As String, ByVal szString As String)

        Try
            Dim dwCount As Int32

            Dim pBytes As IntPtr

            ' Assume that the printer is expecting ANSI text, and then convert
            ' the string to ANSI text.
            pBytes = Marshal.StringToCoTaskMemAnsi(szString)

            ' How many bytes are in the converted ANSI text?
            dwCount = AnsiByteCount(pBytes, szString)
            ' Send the converted ANSI string to the printer.

            SendBytesToPrinter(szPrinterName, pBytes, dwCount)
            ' This must pair with StringToCoTaskMemAnsi, which allocated the block.
            Marshal.FreeCoTaskMem(pBytes)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Counts the bytes of the ANSI block before its terminator. Each null character of the
    ''' string converts to one zero byte, so those are stepped over.
    ''' </summary>
    Private Shared Function AnsiByteCount(ByVal pBytes As IntPtr, ByVal szString As String) As Int32
        Dim nZeros As Integer = szString.Split(ChrW(0)).Length - 1
        Dim n As Int32 = 0
        Do
            If Marshal.ReadByte(pBytes, n) = 0 Then
                If nZeros = 0 Then Return n
                nZeros -= 1
            End If
            n += 1
        Loop
    End Function


End Class
