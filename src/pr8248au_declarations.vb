' Declares native entry points for the pr8248 functions. A session handle comes from pr8248_init,
' or from pr8248_autoConnectToAll for every module found, and is passed as vi to each later call.
' Per-channel setters take that handle, a channel number and a coded setting, and return an
' Integer status. Getters return values through ByRef parameters or a caller-sized StringBuilder.
' pr8248_close takes the handle, so it belongs after the last call that uses it.
#Region "Imports"
Imports System.Runtime.InteropServices
imports System.Text
#End Region
Module pr8248au_declarations
    'Function Definition:
    Declare Function pr8248_autoConnectToAll Lib "prp8248_32.dll" (ByVal sesn() As Integer, ByVal sesnAryLen As Short, _
                                                                     ByRef numCnctd As Short) As Integer
    ''' <summary>
    ''' resourceString is passed as ANSI text. idQuery and reset marshal as 4-byte BOOLs. The new
    ''' handle comes back through sesn only when the call succeeds.
    ''' </summary>
    Declare Function pr8248_init Lib "prp8248_32.dll" (ByVal resourceString As String, ByVal idQuery As Boolean, ByVal reset As Boolean, _
                                                        ByRef sesn As Integer) As Integer
    ''' <summary>
    ''' Each per-channel setter from here on passes a coded setting as a UInt16 or Short, except
    ''' excitation, which is a Double. These values are sent unchanged, so any range checks happen
    ''' on the native side.
    ''' </summary>
    Declare Function pr8248_setAnalogChannelBridgeConfiguration Lib "prp8248_32.dll" (ByVal vi As Integer, ByVal channel As UInt16, _
                                                                                        ByVal bridgeConfig As UInt16) As Integer
    Declare Function pr8248_setAnalogChannelInputVoltageRange Lib "prp8248_32.dll" (ByVal vi As Integer, ByVal channel As UInt16, _
                                                                                        ByVal gainSetting As UInt16) As Integer
    Declare Function pr8248_setAnalogChannelFilter Lib "prp8248_32.dll" (ByVal vi As Integer, ByVal channel As UInt16, _
                                                                       ByVal filterSetting As UInt16) As Integer
    Declare Function pr8248_setAnalogChannelExcitationType Lib "prp8248_32.dll" (ByVal vi As Integer, ByVal channel As UInt16, _
                                                                                    ByVal excType As UInt16) As Integer
    Declare Function pr8248_setAnalogChannelShuntCalPolarity Lib "prp8248_32.dll" (ByVal vi As Integer, ByVal channel As UInt16, _
                                                                                    ByVal shuntPol As UInt16) As Integer
    Declare Function pr8248_setAnalogChannelMux Lib "prp8248_32.dll" (ByVal vi As Integer, ByVal channel As UInt16, _
                                                                        ByVal muxSrc As UInt16) As Integer
    Declare Function pr8248_setAnalogChannelBufferSource Lib "prp8248_32.dll" (ByVal vi As Integer, ByVal channel As UInt16, _
                                                                                ByVal bufferSrc As UInt16) As Integer
    Declare Function pr8248_setAnalogChannelExcitationSense Lib "prp8248_32.dll" (ByVal vi As Integer, ByVal channel As UInt16, _
                                                                                    ByVal excSense As UInt16) As Integer
    Declare Function pr8248_setAnalogChannelExcitation Lib "prp8248_32.dll" (ByVal vi As Integer, ByVal channel As UInt16, _
                                                                            ByVal excValue As Double) As Integer
    Declare Function pr8248_setAnalogChannelBridgeBalanceEnable Lib "prp8248_32.dll" (ByVal vi As Integer, ByVal channel As UInt16, _
                                                                                        ByVal enable As Boolean) As Integer
    Declare Function pr8248_setAnalogChannelBridgeBalanceValue Lib "prp8248_32.dll" (ByVal vi As Integer, ByVal channel As UInt16, _
                                                                                        ByVal value As Short) As Integer
    Declare Function pr8248_setCalibratorVoltage Lib "prp8248_32.dll" (ByVal vi As Integer, ByVal calSetting As Short) As Integer
    Declare Function pr8248_setCalibrationSource Lib "prp8248_32.dll" (ByVal vi As Integer, ByVal calSource As Short) As Integer
    ''' <summary>
    ''' The StringBuilder is passed as a writable ANSI buffer. Its capacity must be set before the
    ''' call, because the native side writes into that existing space.
    ''' </summary>
    Declare Function pr8248_getResourceString Lib "prp8248_32.dll" (ByVal vi As Integer, ByVal rsrcString As StringBuilder) As Integer
    Declare Function pr8248_getChassisNumber Lib "prp8248_32.dll" (ByVal vi As Integer, ByRef chassis As UInt16) As Integer
    Declare Function pr8248_getSlotNumber Lib "prp8248_32.dll" (ByVal vi As Integer, ByRef slot As UInt16) As Integer
    Declare Function pr8248_reset Lib "prp8248_32.dll" (ByVal vi As Integer) As Integer
    Declare Function pr8248_setEventEnable Lib "prp8248_32.dll" (ByVal vi As Integer, ByVal enable As Boolean) As Integer
    ''' <summary>
    ''' eventStatus is returned by reference. eventClear is a flag passed in with the same call.
    ''' </summary>
    Declare Function pr8248_getEventStatus Lib "prp8248_32.dll" (ByVal vi As Integer, ByRef eventStatus As Boolean, ByVal eventClear As Boolean) As Integer
    ''' <summary>
    ''' alarmChannels comes back as a 32-bit value through ByRef. alarmClear is passed in by value
    ''' on the same call.
    ''' </summary>
    Declare Function pr8248_getAnalogChannelExcAlmChannels Lib "prp8248_32.dll" (ByVal vi As Integer, ByRef alarmChannels As UInt32, _
                                                                                    ByVal alarmClear As UInt32) As Integer
    Declare Function pr8248_close Lib "prp8248_32.dll" (ByVal vi As Integer) As Integer
End Module
