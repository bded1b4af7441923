' Sends raw bytes straight to a named Windows printer through the winspool spooler API.
' SendFileToPrinter and SendStringToPrinter copy their input into CoTaskMem memory and hand it to
' SendBytesToPrinter. That method opens the printer, starts one document and one page, writes the
' buffer, and closes them in reverse order. Each call returns True only when WritePrinter itself
' succeeded.
Imports System
Imports System.IO
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Public Class RawPrinterHelper
    ''' <summary>
    ''' Laid out sequentially with three ANSI string pointers, matching the level-1 document info
    ''' structure that StartDocPrinter receives.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Class DOCINFOA
        <MarshalAs(UnmanagedType.LPStr)>
        Public pDocName As String
        <MarshalAs(UnmanagedType.LPStr)>
        Public pOutputFile As String
        <MarshalAs(UnmanagedType.LPStr)>
        Public pDataType As String
    End Class

    ''' <summary>
    ''' The ANSI entry points are used, so printer names and document strings are marshalled as
    ''' single-byte text; SetLastError lets Marshal.GetLastWin32Error read the failure code
    ''' afterwards.
    ''' </summary>
    <DllImport("winspool.Drv", EntryPoint:="OpenPrinterA", SetLastError:=True, CharSet:=CharSet.Ansi,
       ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function OpenPrinter(
        <MarshalAs(UnmanagedType.LPStr)> szPrinter As String, ByRef hPrinter As IntPtr, pd As IntPtr) _
        As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="ClosePrinter", SetLastError:=True, ExactSpelling:=True,
       CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function ClosePrinter(hPrinter As IntPtr) As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="StartDocPrinterA", SetLastError:=True, CharSet:=CharSet.Ansi,
       ExactSpelling:=True,
       CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function StartDocPrinter(
        hPrinter As IntPtr, level As Integer, <[In], MarshalAs(UnmanagedType.LPStruct)> di As DOCINFOA) _
        As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="EndDocPrinter", SetLastError:=True, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function EndDocPrinter(hPrinter As IntPtr) As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="StartPagePrinter", SetLastError:=True, ExactSpelling:=True,
       CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function StartPagePrinter(hPrinter As IntPtr) As Boolean
    End Function

    <DllImport("winspool.Drv", EntryPoint:="EndPagePrinter", SetLastError:=True, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function EndPagePrinter(hPrinter As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' dwWritten receives how many bytes the spooler accepted, which can be fewer than dwCount.
    ''' </summary>
    <DllImport("winspool.Drv", EntryPoint:="WritePrinter", SetLastError:=True, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function WritePrinter(hPrinter As IntPtr, pBytes As IntPtr, dwCount As Integer, ByRef dwWritten As Integer) _
        As Boolean
    End Function

    Public Shared Function SendBytesToPrinter(szPrinterName As String, pBytes As IntPtr, dwCount As Integer) As Boolean
        Dim hPrinter As IntPtr = New IntPtr(0)
        Dim di As DOCINFOA = New DOCINFOA()
        Dim dwError As Integer = 0
        Dim dwWritten As Integer = 0
        Dim bSuccess As Boolean = False

        ' The RAW data type makes the spooler pass the bytes to the printer unchanged, and
        ' pOutputFile stays Nothing, so output goes to the printer rather than to a file.
        di.pDocName = "Label"
        di.pDataType = "RAW"

        ' Each End or Close call sits inside the block of the Open or Start that succeeded, so
        ' only what was acquired is released; Normalize puts the name in Unicode form C before
        ' ANSI marshalling.
        If OpenPrinter(szPrinterName.Normalize(), hPrinter, IntPtr.Zero) Then

            If StartDocPrinter(hPrinter, 1, di) Then

                If StartPagePrinter(hPrinter) Then
                    bSuccess = WritePrinter(hPrinter, pBytes, dwCount, dwWritten)
                    EndPagePrinter(hPrinter)
                End If

                EndDocPrinter(hPrinter)
            End If

            ClosePrinter(hPrinter)
        End If

        If bSuccess = False Then
            dwError = Marshal.GetLastWin32Error()
        End If

        Return bSuccess
    End Function

    Public Shared Function SendFileToPrinter(szPrinterName As String, szFileName As String) As Boolean
        ' Reads the whole file at once, so the buffer length equals the file length, which must
        ' fit in an Integer for Convert.ToInt32.
        Dim fs As FileStream = New FileStream(szFileName, FileMode.Open, FileAccess.Read)
        Dim br As BinaryReader = New BinaryReader(fs)
        Dim bytes() As Byte = New Byte(CInt(fs.Length - 1)) {}
        Dim bSuccess As Boolean = False
        ' Unmanaged byte array
        Dim pUnmanagedBytes As IntPtr = New IntPtr(0)
        Dim nLength As Integer

        nLength = Convert.ToInt32(fs.Length)

        ' Read contents of the file into the array
        bytes = br.ReadBytes(nLength)
        br.Close()

        ' Allocate some unmanaged memory for those bytes
        pUnmanagedBytes = Marshal.AllocCoTaskMem(nLength)

        ' Copy the managed byte array into the unmanaged array
        Marshal.Copy(bytes, 0, pUnmanagedBytes, nLength)

        ' Send the unmanaged bytes to the printer
        bSuccess = SendBytesToPrinter(szPrinterName, pUnmanagedBytes, nLength)

        ' Free the unmanaged memory that you allocated earlier
        Marshal.FreeCoTaskMem(pUnmanagedBytes)

        Return bSuccess
    End Function

    Public Shared Function SendStringToPrinter(szPrinterName As String, szString As String) As Boolean
        Dim pBytes As IntPtr
        Dim dwCount As Integer
        ' Sends (Length + 1) times the system's maximum DBCS character size, e.g. 10 characters
        ' with a size of 1 gives 11 bytes: the text plus the null terminator that
        ' StringToCoTaskMemAnsi appends.
        dwCount = (szString.Length + 1) * Marshal.SystemMaxDBCSCharSize
        pBytes = Marshal.StringToCoTaskMemAnsi(szString) ' Assume Ansi string
        Dim bSuccess As Boolean = SendBytesToPrinter(szPrinterName, pBytes, dwCount)
        Marshal.FreeCoTaskMem(pBytes)

        Return bSuccess
    End Function

End Class
