' Exposes kernel32 functions for opening and driving a serial port as Shared members, since
' Declare statements inside a class are implicitly Shared. CreateFile yields the handle that every
' other call except event creation and waiting takes, and CloseHandle releases it. Between them,
' callers set buffer sizes, line settings through a DCB, timeouts and event masks, then read and
' write, often overlapped, with an event from CreateEvent and completion gathered by
' GetOverlappedResult. Most functions return nonzero on success and zero on failure.
Imports System.Runtime.InteropServices

Namespace Win32
Friend Class COMAPI32
  ''' <summary>
  ''' Auto chooses the ANSI or Unicode entry point and string marshaling, and a failed open returns
  ''' INVALID_HANDLE_VALUE, which is -1, rather than zero.
  ''' </summary>
  Public Declare Auto Function CreateFile Lib "kernel32.dll" (ByVal lpFileName As String, _
                 ByVal dwDesiredAccess As Int32, ByVal dwShareMode As Int32, _
                  ByVal lpSecurityAttributes As Int32, ByVal dwCreationDisposition As Int32, _
                  ByVal dwFlagsAndAttributes As Int32, ByVal hTemplateFile As Int32) As IntPtr

  ''' <summary>
  ''' Only recommends driver input and output queue sizes, in bytes.
  ''' </summary>
  Public Declare Function SetupComm Lib "kernel32.dll" (ByVal hFile As IntPtr, _
        ByVal dwInQueue As Int32, ByVal dwOutQueue As Int32) As Int32

  Public Declare Function SetCommState Lib "kernel32.dll" (ByVal hCommDev As IntPtr, _
        ByRef lpDCB As DCB) As Int32

  Public Declare Function GetCommState Lib "kernel32.dll" (ByVal hCommDev As IntPtr, _
        ByRef lpDCB As DCB) As Int32

  ''' <summary>
  ''' Fills the DCB from a mode string in the command-line MODE style, leaving fields the string
  ''' omits unchanged.
  ''' </summary>
  Public Declare Auto Function BuildCommDCB Lib "kernel32.dll" (ByVal lpDef As String, ByRef lpDCB As DCB) As Int32

  Public Declare Function SetCommTimeouts Lib "kernel32.dll" (ByVal hFile As IntPtr, _
        ByRef lpCommTimeouts As COMMTIMEOUTS) As Int32

  Public Declare Function GetCommTimeouts Lib "kernel32.dll" (ByVal hFile As IntPtr, _
        ByRef lpCommTimeouts As COMMTIMEOUTS) As Int32

  ''' <summary>
  ''' Clears the device's error flag so I/O can resume, reporting the error bits and queue byte
  ''' counts in COMSTAT.
  ''' </summary>
  Public Declare Function ClearCommError Lib "kernel32.dll" (ByVal hFile As IntPtr, _
        ByRef lpErrors As Int32, ByRef lpComStat As COMSTAT) As Int32

  Public Declare Function PurgeComm Lib "kernel32.dll" (ByVal hFile As IntPtr, ByVal dwFlags As Int32) As Int32

  Public Declare Function EscapeCommFunction Lib "kernel32.dll" (ByVal hFile As IntPtr, _
         ByVal ifunc As Int32) As Boolean

  ''' <summary>
  ''' On an overlapped handle this can return zero while pending, and Mask is then only valid once
  ''' the operation completes.
  ''' </summary>
  Public Declare Function WaitCommEvent Lib "kernel32.dll" (ByVal hFile As IntPtr, _
			ByRef Mask As Landador.DriverIO.EventMasksFlags, _
         ByRef lpOverlap As OVERLAPPED32) As Int32

  Public Declare Function SetCommMask Lib "kernel32.dll" (ByVal hFile As IntPtr, _
          ByVal lpEvtMask As Int32) As Int32


  Public Declare Function WriteFile Lib "kernel32.dll" (ByVal hFile As IntPtr, ByVal Buffer() As Byte, _
        ByVal nNumberOfBytesToWrite As Int32, ByRef lpNumberOfBytesWritten As Int32, _
        ByRef lpOverlapped As OVERLAPPED32) As Int32

  ''' <summary>
  ''' Reads using an OVERLAPPED passed by reference, for handles opened for overlapped I/O.
  ''' </summary>
  Public Declare Function ReadFile Lib "kernel32.dll" (ByVal hFile As IntPtr, _
	<Out()> ByVal Buffer() As Byte, _
      ByVal nNumberOfBytesToRead As Int32, ByRef lpNumberOfBytesRead As Int32, _
        ByRef lpOverlapped As OVERLAPPED32) As Int32

  ''' <summary>
  ''' Takes the OVERLAPPED as a raw pointer, so IntPtr.Zero gives a plain synchronous read.
  ''' </summary>
  Public Declare Function ReadFile Lib "kernel32.dll" (ByVal hFile As IntPtr, _
	<Out()> ByVal Buffer() As Byte, _
      ByVal nNumberOfBytesToRead As Int32, ByRef lpNumberOfBytesRead As Int32, _
        ByVal lpOverlapped As IntPtr) As Int32

  Public Declare Function CloseHandle Lib "kernel32.dll" (ByVal hObject As IntPtr) As Boolean

  Public Declare Function GetCommModemStatus Lib "kernel32.dll" (ByVal hFile As IntPtr, _
         ByRef lpModemStatus As Int32) As Boolean

  Public Declare Function SetEvent Lib "kernel32.dll" (ByVal hEvent As IntPtr) As Boolean

  Public Declare Auto Function CreateEvent Lib "kernel32.dll" (ByVal lpEventAttributes As IntPtr, _
                   ByVal bManualReset As Int32, ByVal bInitialState As Int32, _
                   ByVal lpName As String) As IntPtr
  ''' <summary>
  ''' Returns 0 when the object is signaled and 258 (WAIT_TIMEOUT) when the wait expires.
  ''' </summary>
  Public Declare Function WaitForSingleObject Lib "kernel32.dll" (ByVal hHandle As IntPtr, ByVal dwMilliseconds As Int32) As Int32

  ''' <summary>
  ''' These four overloads cover each pairing of reference or raw pointer for the OVERLAPPED and the
  ''' byte count, and a nonzero bWait blocks until completion.
  ''' </summary>
  Public Declare Function GetOverlappedResult Lib "kernel32.dll" (ByVal hFile As IntPtr, _
	  ByVal ptrOverlapped As IntPtr, ByRef lpNumberOfBytesTransferred As Int32, ByVal bWait As Int32) As Int32

  Public Declare Function GetOverlappedResult Lib "kernel32.dll" (ByVal hFile As IntPtr, _
	  ByRef lpOverlapped As OVERLAPPED32, ByRef lpNumberOfBytesTransferred As Int32, ByVal bWait As Int32) As Int32

  Public Declare Function GetOverlappedResult Lib "kernel32.dll" (ByVal hFile As IntPtr, _
	  ByRef lpOverlapped As OVERLAPPED32, ByVal ptrNumberOfBytesTransferred As IntPtr, ByVal bWait As Int32) As Int32

  Public Declare Function GetOverlappedResult Lib "kernel32.dll" (ByVal hFile As IntPtr, _
	  ByVal ptrOverlapped As IntPtr, ByVal ptrNumberOfBytesTransferred As IntPtr, ByVal bWait As Int32) As Int32

	''' <summary>
	''' lpdwSize goes in as the buffer size and comes back as the size required.
	''' </summary>
	Public Declare Auto Function GetDefaultCommConfig Lib "kernel32.dll" (ByVal lpszName As String, ByRef lpCC As COMMCONFIG, _
				 ByRef lpdwSize As Int32) As Boolean

  ''' <summary>
  ''' The line stays in the break state until ClearCommBreak is called.
  ''' </summary>
  Public Declare Function SetCommBreak Lib "kernel32.dll" (ByVal hFile As IntPtr) As Boolean
  Public Declare Function ClearCommBreak Lib "kernel32.dll" (ByVal hFile As IntPtr) As Boolean

  ''' <summary>
  ''' The private constructor blocks instances, since every member is Shared.
  ''' </summary>
  Private Sub New()
  End Sub
End Class
End Namespace
