' Declares the native entry points of NexusBadge.dll as module-level functions for the rest of the
' program to call. The module holds no logic or state of its own. Most functions after the start
' calls take the Integer HReader value as their first argument, while the start calls take a model
' name and a port string.
Imports System.Reflection

Module Module1

    ''' <summary>
    ''' Signature of the callback that NBStartCallBack receives; the delegate is marshaled as a
    ''' native function pointer, so the caller must keep a reference to it for as long as native
    ''' code may invoke it.
    ''' </summary>
    Public Delegate Sub DelegateCallBackProc(ByVal HReader As Integer, ByVal Wparam As Integer, ByVal Lparam As Integer, ByVal UserData As Integer)



    ' general functions
    Declare Function NBGetVersion Lib "NexusBadge.dll" () As Integer
    ''' <summary>
    ''' With no Ansi, Unicode or Auto keyword, Declare hands these ByVal strings to the native side
    ''' as ANSI char buffers and copies back whatever it writes into them.
    ''' </summary>
    Declare Function NBModelsSupported Lib "NexusBadge.dll" (ByVal models As String, ByRef buflen As Integer) As Integer
    ''' <summary>
    ''' Uses the same buffer pattern as NBModelsSupported: buflen goes by reference, so the native
    ''' side can read the buffer length and also write a new value into it.
    ''' </summary>
    Declare Function NBPortsAvailable Lib "NexusBadge.dll" (ByVal ports As String, ByRef buflen As Integer) As Integer
    Declare Function NBUSBCOMPort Lib "NexusBadge.dll" (ByVal com As String, ByRef buflen As Integer) As Integer
    Declare Function NBInitialize Lib "NexusBadge.dll" () As Integer
    Declare Sub NBUninitialize Lib "NexusBadge.dll" ()
    ''' <summary>
    ''' Takes the same model and port strings as NBStartCallBack, but receives two Integers where
    ''' NBStartCallBack receives the delegate and its user data.
    ''' </summary>
    Declare Function NBStart Lib "NexusBadge.dll" (ByVal model As String, ByVal com As String, ByVal handle As Integer, ByVal msg As Integer) As Integer
    Declare Function NBStartCallBack Lib "NexusBadge.dll" (ByVal model As String, ByVal com As String, ByVal aCallBack As DelegateCallBackProc, ByVal aUserData As Integer) As Integer
    Declare Function NBStop Lib "NexusBadge.dll" (ByVal HReader As Integer) As Integer
    ' readers functions
    Declare Function NBIsWriter Lib "NexusBadge.dll" (ByVal HReader As Integer) As Boolean
    ''' <summary>
    ''' These Boolean returns marshal as a four-byte Win32 BOOL, so any nonzero native value reads
    ''' as True.
    ''' </summary>
    Declare Function NBIsCoercitivitySupported Lib "NexusBadge.dll" (ByVal HReader As Integer, ByVal coercitivity As Integer) As Boolean
    Declare Function NBIsTrackSupported Lib "NexusBadge.dll" (ByVal HReader As Integer, ByVal track As Integer) As Boolean
    Declare Function NBSetTrack Lib "NexusBadge.dll" (ByVal HReader As Integer, ByVal track As Integer) As Integer
    Declare Function NBSetCoercitivity Lib "NexusBadge.dll" (ByVal HReader As Integer, ByVal coercitivity As Integer) As Integer
    Declare Function NBSetWriteTimeout Lib "NexusBadge.dll" (ByVal HReader As Integer, ByVal timeout As Integer) As Integer

    Declare Function NBGetCardStatus Lib "NexusBadge.dll" (ByVal HReader As Integer) As Integer
    ''' <summary>
    ''' Fills Buffer through the same string and ByRef length pattern used for the model and port
    ''' lists.
    ''' </summary>
    Declare Function NBGetLastError Lib "NexusBadge.dll" (ByVal HReader As Integer, ByVal Buffer As String, ByRef buflen As Integer) As Integer
    Declare Function NBGetLastCardData Lib "NexusBadge.dll" (ByVal HReader As Integer, ByVal Buffer As String, ByRef buflen As Integer) As Integer
    Declare Function NBGetWorkingTrack Lib "NexusBadge.dll" (ByVal HReader As Integer) As Integer
    Declare Function NBGetWorkingCoercitivity Lib "NexusBadge.dll" (ByVal HReader As Integer) As Integer

    Declare Function NBWriteCard Lib "NexusBadge.dll" (ByVal HReader As Integer, ByVal DataToWrite As String) As Integer
    Declare Function NBEjectFront Lib "NexusBadge.dll" (ByVal HReader As Integer) As Integer
    Declare Function NBEjectBack Lib "NexusBadge.dll" (ByVal HReader As Integer) As Integer
    Declare Function NBStopWriteOperation Lib "NexusBadge.dll" (ByVal HReader As Integer) As Integer
    Declare Function NBGetCurrentOperation Lib "NexusBadge.dll" (ByVal HReader As Integer) As Integer

End Module
