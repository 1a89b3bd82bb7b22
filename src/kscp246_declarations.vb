' Declares native entry points for the ks246 functions so the program can call them directly. Each
' function returns an Integer status and gets its results back through ByRef parameters or
' caller-owned arrays. The session handle, sesn, comes from ks246_autoConnectToAll and is passed
' to every other call.
#Region "Imports" 
Imports System.Runtime.InteropServices
#End Region
Module kscp246_declarations
    'Function Definition:
    Declare Function ks246_autoConnectToAll Lib "ksp246_32a.dll" (ByVal sesn() As Integer, ByVal sesnAryLen As Short, ByRef numCnctd As Short) As Integer
    Declare Function ks246_getNumberChannels Lib "ksp246_32.dll" (ByVal sesn As Integer, ByRef numAnalog As UShort, ByRef numDigital As UShort, ByRef numCounter As UShort, _
                                                                ByRef numTimer As UShort, ByRef numFreq As Short) As Integer
    ''' <summary>
    ''' Boolean in a Declare statement marshals as a 4-byte Win32 BOOL by default, so filterDiff
    ''' comes back as zero or nonzero.
    ''' </summary>
    Declare Function ks246_getFilterCardType Lib "ksp246_32.dll" (ByVal sesn As Integer, ByVal site As UInt16, ByRef filterCutoff As UInt16, ByRef filterDiff As Boolean) As Integer
    Declare Function ks246_setScanClockRate Lib "ksp246_32.dll" (ByVal sesn As Integer, ByVal scanClockRate As Double) As Integer
    Declare Function ks246_getScanClockRate Lib "ksp246_32.dll" (ByVal sesn As Integer, ByRef scanClockRate As Double) As Integer
    Declare Function ks246_setAnalogChannelEnable Lib "ksp246_32.dll" (ByVal sesn As Integer, ByVal chanNumber As UShort, ByVal enable As Boolean) As Integer
    Declare Function ks246_getAnalogChannelEnable Lib "ksp246_32.dll" (ByVal sesn As Integer, ByVal chanNumber As UShort, ByRef enable As Boolean) As Integer
    Declare Function ks246_setAnalogChannelInputVoltageRange Lib "ksp246_32.dll" (ByVal sesn As Integer, ByVal chanNumber As UShort, ByVal inputRange As UShort) As Integer
    Declare Function ks246_getAnalogChannelInputVoltageRange Lib "ksp246_32.dll" (ByVal sesn As Integer, ByVal chanNumber As UShort, ByRef inputRange As UShort) As Integer
    Declare Function ks246_stop Lib "ksp246_32.dll" (ByVal sesn As Integer) As Integer
    Declare Function ks246_start Lib "ksp246_32.dll" (ByVal sesn As Integer) As Integer
    ''' <summary>
    ''' The name string is marshaled as ANSI. pStream receives a raw native pointer that managed
    ''' code does not own or free here.
    ''' </summary>
    Declare Function ks246_getStream Lib "ksp246_32.dll" (ByVal sesn As Integer, ByVal name As String, ByRef pStream As IntPtr) As Integer
    Declare Function ks246_calibrate Lib "ksp246_32.dll" (ByVal sesn As Integer) As Integer
    ''' <summary>
    ''' Both Double arrays are pinned and passed as pointers, so the native code fills the caller's
    ''' arrays in place. They must be allocated before the call and be at least as long as the
    ''' counts passed in.
    ''' </summary>
    Declare Function ks246_getCalCoefs Lib "ksp246_32.dll" (ByVal sesn As Integer, ByVal gainCoef As Double(), ByVal offsetCoef As Double(), ByVal numElements As UInt16, ByVal totalElements As UInt16) As Integer
    Declare Function ks246_reset Lib "ksp246_32.dll" (ByVal sesn As Integer) As Integer
End Module
