''' <summary>
''' Holds one channel's configuration as display labels picked from fixed lists, and turns each
''' stored label into the numeric code for that setting. Each option group is a pair of parallel
''' arrays: a String array of labels, exposed read-only through the Selections properties, and a
''' UInt16 array of codes at the same positions, plus a default index. The constructor fills each
''' option property from its default index, and callers then assign one of the labels. The
''' ParameterSetting properties find the stored label's position with Array.IndexOf and return the
''' code at that position, so a stored string that matches no label gives index -1 and the array
''' access throws.
''' </summary>
Public Class channel8248AU

  ''' <summary>
  ''' The input range codes run from 1 to 13, from the widest range to the narrowest.
  ''' gGainSelectionSettings lists them in the same order, so gain label "1" pairs with code 1 and
  ''' "10000" with code 13.
  ''' </summary>
  Private Const PR8248INPUTRANGEMINUS10VTO10V As Integer = 1
  Private Const PR8248INPUTRANGEMINUS5VTO5V As Integer = 2
  Private Const PR8248INPUTRANGEMINUS2VTO2V As Integer = 3
  Private Const PR8248INPUTRANGEMINUS1VTO1V As Integer = 4
  Private Const PR8248INPUTRANGEMINUS500MVTO500MV As Integer = 5
  Private Const PR8248INPUTRANGEMINUS200MVTO200MV As Integer = 6
  Private Const PR8248INPUTRANGEMINUS100MVTO100MV As Integer = 7
  Private Const PR8248INPUTRANGEMINUS50MVTO50MV As Integer = 8
  Private Const PR8248INPUTRANGEMINUS20MVTO20MV As Integer = 9
  Private Const PR8248INPUTRANGEMINUS10MVTO10MV As Integer = 10
  Private Const PR8248INPUTRANGEMINUS5MVTO5MV As Integer = 11
  Private Const PR8248INPUTRANGEMINUS2MVTO2MV As Integer = 12
  Private Const PR8248INPUTRANGEMINUS1MVTO1MV As Integer = 13

  ''' <summary>
  ''' Bypass takes code 9 but sits last in gFilterSelectionSettings, after the eight filter
  ''' frequencies coded 1 to 8. This matches "Bypass" being last in the label list.
  ''' </summary>
  Private Const PR8248FILTERBYPASS As Integer = 9
  Private Const PR8248FILTER20HZ As Integer = 1
  Private Const PR8248FILTER200HZ As Integer = 2
  Private Const PR8248FILTER500HZ As Integer = 3
  Private Const PR8248FILTER1KHZ As Integer = 4
  Private Const PR8248FILTER2KHZ As Integer = 5
  Private Const PR8248FILTER5KHZ As Integer = 6
  Private Const PR8248FILTER25KHZ As Integer = 7
  Private Const PR8248FILTER50KHZ As Integer = 8

  ''' <summary>
  ''' The bridge, excitation, polarity, mux, buffer source and sense codes each start at 1 within
  ''' their own group. The same number therefore means different things depending on which
  ''' ParameterSetting property returns it.
  ''' </summary>
  Private Const PR8248BRIDGEFULL As Integer = &H3
  Private Const PR8248BRIDGEHALF As Integer = &H2
  Private Const PR8248BRIDGEQUARTER As Integer = &H1

  Private Const PR8248EXCITATIONOFF As Integer = &H1
  Private Const PR8248EXCITATIONVOLTAGE As Integer = &H2
  Private Const PR8248EXCITATIONCURRENT As Integer = &H3

  Private Const PR8248POLARITYDISABLED As Integer = &H1
  Private Const PR8248POLARITYPLUS As Integer = &H2
  Private Const PR8248POLARITYMINUS As Integer = &H3

  Private Const PR8248MUXLINEDC As Integer = &H1
  Private Const PR8248MUXLINEAC As Integer = &H2
  Private Const PR8248MUXCAL As Integer = &H3
  Private Const PR8248MUXEXC As Integer = &H4
  ''' <summary>
  ''' Code 5 is not used in this group, so the fifth mux label "Aux Calibration" maps to 6.
  ''' </summary>
  Private Const PR8248MUXFP As Integer = &H6

  Private Const PR8248BSOURCEPRE As Integer = &H1
  Private Const PR8248BSOURCEPOST As Integer = &H2

  Private Const PR8248SENSELOCAL As Integer = &H1
  Private Const PR8248SENSEREMOTE As Integer = &H2

  ''' <summary>
  ''' Position i of gGainSelectionsOption1 pairs with position i of gGainSelectionSettings. Adding,
  ''' removing or reordering an entry in one array without the other shifts every result of
  ''' GainParameterSetting.
  ''' </summary>
  Private gGainSelectionsOption1() As String = {"1", "2", "5", "10", "20", "50", "100", "200", "500", "1000", "2000", "5000", "10000"}
  Private gGainSelectionSettings() As UInt16 = {PR8248INPUTRANGEMINUS10VTO10V, PR8248INPUTRANGEMINUS5VTO5V, PR8248INPUTRANGEMINUS2VTO2V, PR8248INPUTRANGEMINUS1VTO1V, _
  PR8248INPUTRANGEMINUS500MVTO500MV, PR8248INPUTRANGEMINUS200MVTO200MV, PR8248INPUTRANGEMINUS100MVTO100MV, PR8248INPUTRANGEMINUS50MVTO50MV, _
  PR8248INPUTRANGEMINUS20MVTO20MV, PR8248INPUTRANGEMINUS10MVTO10MV, PR8248INPUTRANGEMINUS5MVTO5MV, PR8248INPUTRANGEMINUS2MVTO2MV, PR8248INPUTRANGEMINUS1MVTO1MV}
  ''' <summary>
  ''' Index 0 selects gain label "1" and the plus or minus 10 V range code.
  ''' </summary>
  Private gGainSelectionDefaultIndex As Integer = 0

  Private gFilterSelectionsOption1() As String = {"20 Hz", "200 Hz", "500 Hz", "1 kHz", "2 kHz", "5 kHz", "25 kHz", "50 kHz", "Bypass"}
  Private gFilterSelectionSettings() As UInt16 = {PR8248FILTER20HZ, PR8248FILTER200HZ, PR8248FILTER500HZ, PR8248FILTER1KHZ, PR8248FILTER2KHZ, PR8248FILTER5KHZ, PR8248FILTER25KHZ, PR8248FILTER50KHZ, PR8248FILTERBYPASS}
  ''' <summary>
  ''' Index 8 is "Bypass", the last filter label.
  ''' </summary>
  Private gFilterSelectionDefaultIndex As Integer = 8

  ''' <summary>
  ''' "None" is last among the labels but maps to the excitation-off code 1, so label position and
  ''' code value differ and both arrays must be edited together.
  ''' </summary>
  Private gExcitationTypeSelections() As String = {"Voltage", "Current", "None"}
  Private gExcitationTypeSettings() As UInt16 = {PR8248EXCITATIONVOLTAGE, PR8248EXCITATIONCURRENT, PR8248EXCITATIONOFF}
  ''' <summary>
  ''' Default index 2 starts the channel with excitation "None".
  ''' </summary>
  Private gExcitationTypeDefaultIndex As Integer = 2

  Private gBridgeCompletionSelections() As String = {"Full Bridge", "Half Bridge", "Quarter Bridge"}
  Private gBridgeCompletionSettings() As UInt16 = {PR8248BRIDGEFULL, PR8248BRIDGEHALF, PR8248BRIDGEQUARTER}
  Private gBridgeCompletionDefaultIndex As Integer = 0

  Private gShuntCalibrationSelections() As String = {"Positive", "Negative", "None"}
  Private gShuntCalibrationSettings() As UInt16 = {PR8248POLARITYPLUS, PR8248POLARITYMINUS, PR8248POLARITYDISABLED}
  ''' <summary>
  ''' Default index 2 starts the channel with shunt calibration "None", which maps to the
  ''' polarity-disabled code.
  ''' </summary>
  Private gShuntCalibrationDefaultIndex As Integer = 2

  Private gInputMuxSelections() As String = {"DC Coupling", "AC Coupling", "Calibrator", "Excitation", "Aux Calibration"}
  Private gInputMuxSettings() As UInt16 = {PR8248MUXLINEDC, PR8248MUXLINEAC, PR8248MUXCAL, PR8248MUXEXC, PR8248MUXFP}
  Private gInputMuxDefaultIndex As Integer = 0

  ''' <summary>
  ''' "PostFilter" has no hyphen, unlike "Pre-Filter". A value stored in BufferedOutSelect must
  ''' match this spelling and case exactly, because Array.IndexOf compares strings with ordinary
  ''' equality.
  ''' </summary>
  Private gBufferedOutputSelections() As String = {"Pre-Filter", "PostFilter"}
  Private gBufferOutputSettings() As UInt16 = {PR8248BSOURCEPRE, PR8248BSOURCEPOST}
  Private gBufferOutputDefaultIndex As Integer = 0

  Private gExcitationSenseSelections() As String = {"Local", "Remote"}
  Private gExcitationSenseSettings() As UInt16 = {PR8248SENSELOCAL, PR8248SENSEREMOTE}
  Private gExcitationSenseDefaultIndex As Integer = 0

  ''' <summary>
  ''' Both numeric defaults are 0.0, and the constructor copies them into ExcitationSetting and
  ''' BridgeBalanceSetting. No range is enforced on either value.
  ''' </summary>
  Private gBridgeBalanceDefaultSetting As Double = 0.0
  Private gExcitationDefaultSetting As Double = 0.0

  ''' <summary>
  ''' The option fields hold label text, not codes. The ParameterSetting properties derive the codes
  ''' from these fields on every read.
  ''' </summary>
  Private gName As String ' Name for this channel
  Private gGainSetting As String 'Gain setting 1 to 10000
  Private gFilterSetting As String ' 20Hz to 50kHz or Bypass
  Private gExcitationType As String ' Voltage, Current or None
  Private gExcitationSense As String 'Local (default) or Remote
  Private gBridgeCompletion As String 'Full, Half or Quarter bridge
  Private gShuntCalibration As String 'Positive, Negative or None
  Private gInputMux As String 'Specify the input mux selector - choose 1 of 5 options
  Private gBufferedOutSelect As String 'Pre-filter and Post-filter possible settings
  Private gExcitationSetting As Double
  Private gBridgeBalanceSetting As Double 'Bridge balance value (Voltage)
  ''' <summary>
  ''' The constructor does not set this field, so it stays 0 until assigned.
  ''' </summary>
  Private gPhysicalChannelNumber As Integer 'Physical channel number

  ''' <summary>
  ''' Each option starts from a label at its default index, so every ParameterSetting read succeeds
  ''' on a newly created object.
  ''' </summary>
  Public Sub New()
    Me.Name = "Undefined"
    ' Gain takes the UInt16 code 1 from gGainSelectionSettings(0), which converts to the string
    ' "1". That equals the first gain label, so GainParameterSetting later finds index 0 and
    ' returns code 1.
    Me.Gain = gGainSelectionSettings(gGainSelectionDefaultIndex)
    Me.Filter = gFilterSelectionsOption1(gFilterSelectionDefaultIndex)
    Me.ExcitationType = gExcitationTypeSelections(gExcitationTypeDefaultIndex)
    Me.ExcitationSense = gExcitationSenseSelections(gExcitationSenseDefaultIndex)
    Me.BridgeCompletion = gBridgeCompletionSelections(gBridgeCompletionDefaultIndex)
    Me.ShuntCalibration = gShuntCalibrationSelections(gShuntCalibrationDefaultIndex)
    Me.InputMux = gInputMuxSelections(gInputMuxDefaultIndex)
    Me.BufferedOutSelect = gBufferedOutputSelections(gBufferOutputDefaultIndex)
    Me.ExcitationSetting = gExcitationDefaultSetting
    Me.BridgeBalanceSetting = gBridgeBalanceDefaultSetting
  End Sub 'New

  ''' <summary>
  ''' Name is free text and is not checked against any list.
  ''' </summary>
  Public Property Name() As String
    Get
      Name = gName
    End Get
    Set(ByVal Value As String)
      gName = Value
    End Set

  End Property 'Name

  Public Property Gain() As String
    Get
      Gain = gGainSetting
    End Get
    Set(ByVal Value As String)
      ' The option setters store any string without validation. A value outside GainSelections is
      ' accepted here and only fails later, when GainParameterSetting looks it up.
      gGainSetting = Value
    End Set

  End Property 'Gain

  Public Property Filter() As String
    Get
      Filter = gFilterSetting
    End Get
    Set(ByVal Value As String)
      gFilterSetting = Value
    End Set

  End Property 'Filter

  Public Property ExcitationType() As String
    Get
      ExcitationType = gExcitationType
    End Get
    Set(ByVal Value As String)
      gExcitationType = Value
    End Set

  End Property 'Excitation Type

  Public Property ExcitationSense() As String
    Get
      ExcitationSense = gExcitationSense
    End Get
    Set(ByVal Value As String)
      gExcitationSense = Value
    End Set

  End Property 'Excitation Sense

  Public Property BridgeCompletion() As String
    Get
      BridgeCompletion = gBridgeCompletion
    End Get
    Set(ByVal Value As String)
      gBridgeCompletion = Value
    End Set

  End Property 'Bridge Completion

  Public Property ShuntCalibration() As String
    Get
      ShuntCalibration = gShuntCalibration
    End Get
    Set(ByVal Value As String)
      gShuntCalibration = Value
    End Set

  End Property 'Shunt Calibration

  Public Property InputMux() As String
    Get
      InputMux = gInputMux
    End Get
    Set(ByVal Value As String)
      gInputMux = Value
    End Set

  End Property 'Input Mux

  Public Property BufferedOutSelect() As String
    Get
      BufferedOutSelect = gBufferedOutSelect
    End Get
    Set(ByVal Value As String)
      gBufferedOutSelect = Value
    End Set

  End Property 'Buffered Output

  Public Property ExcitationSetting() As Double
    Get
      ExcitationSetting = gExcitationSetting
    End Get
    Set(ByVal Value As Double)
      gExcitationSetting = Value
    End Set

  End Property 'Channel Excitation

  Public Property BridgeBalanceSetting() As Double
    Get
      BridgeBalanceSetting = gBridgeBalanceSetting
    End Get
    Set(ByVal Value As Double)
      gBridgeBalanceSetting = Value
    End Set


  End Property 'Bridge Balance

  Public Property PhysicalChannelNumber() As Integer
    Get
      PhysicalChannelNumber = gPhysicalChannelNumber
    End Get
    Set(ByVal value As Integer)
      ' The channel number is stored as given, with no range check.
      gPhysicalChannelNumber = value
    End Set

  End Property 'Physical Channel Number

  ''' <summary>
  ''' The Selections properties return this object's own label arrays, not copies. Changing an
  ''' element through a returned array changes the labels that this object's lookups compare
  ''' against.
  ''' </summary>
  Public ReadOnly Property GainSelections() As String()
    Get
      GainSelections = gGainSelectionsOption1
    End Get
  End Property

  Public ReadOnly Property InputMuxSelections() As String()
    Get
      InputMuxSelections = gInputMuxSelections
    End Get
  End Property

  Public ReadOnly Property FilterSelections() As String()
    Get
      FilterSelections = gFilterSelectionsOption1
    End Get
  End Property

  Public ReadOnly Property ExcitationTypeSelections() As String()
    Get
      ExcitationTypeSelections = gExcitationTypeSelections
    End Get
  End Property

  Public ReadOnly Property ExcitationSenseSelections() As String()
    Get
      ExcitationSenseSelections = gExcitationSenseSelections
    End Get
  End Property


  Public ReadOnly Property BridgeCompletionSelections() As String()
    Get
      BridgeCompletionSelections = gBridgeCompletionSelections
    End Get
  End Property

  Public ReadOnly Property ShuntCalibrationSelections() As String()
    Get
      ShuntCalibrationSelections = gShuntCalibrationSelections
    End Get
  End Property

  Public ReadOnly Property BufferedOutSelections() As String()
    Get
      BufferedOutSelections = gBufferedOutputSelections
    End Get
  End Property

  'Parameter Setting Property Get Methods
  Public ReadOnly Property GainParameterSetting() As UInt16
    Get
      ' Array.IndexOf returns -1 when the stored gain string matches no label, including when it
      ' is Nothing, and indexing with -1 throws IndexOutOfRangeException. Example: Gain "100" is
      ' at index 6 and returns code 7.
      Dim index As Integer = Array.IndexOf(gGainSelectionsOption1, Me.gGainSetting)
      Return gGainSelectionSettings(index)
    End Get
  End Property

  Public ReadOnly Property FilterParameterSetting() As UInt16
    Get
      ' Example: Filter "1 kHz" is at index 3 and returns code 4, while "Bypass" is at index 8 and
      ' returns code 9.
      Dim index As Integer = Array.IndexOf(gFilterSelectionsOption1, Me.gFilterSetting)
      Return gFilterSelectionSettings(index)
    End Get
  End Property

  Public ReadOnly Property BridgeCompletionParameterSetting() As UInt16
    Get
      ' Example: "Half Bridge" is at index 1 and returns &H2.
      Dim index As Integer = Array.IndexOf(gBridgeCompletionSelections, Me.gBridgeCompletion)
      Return gBridgeCompletionSettings(index)
    End Get
  End Property

  Public ReadOnly Property ExcitationTypeParameterSetting() As UInt16
    Get
      ' Example: "None" is at index 2 and returns code 1, the excitation-off code.
      Dim index As Integer = Array.IndexOf(gExcitationTypeSelections, Me.gExcitationType)
      Return gExcitationTypeSettings(index)
    End Get
  End Property

  Public ReadOnly Property ShuntCalParameterSetting() As UInt16
    Get
      ' Example: "Negative" is at index 1 and returns &H3, the minus polarity code.
      Dim index As Integer = Array.IndexOf(gShuntCalibrationSelections, Me.gShuntCalibration)
      Return gShuntCalibrationSettings(index)
    End Get
  End Property

  Public ReadOnly Property MuxParameterSetting() As UInt16
    Get
      ' Example: "Aux Calibration" is at index 4 and returns 6, since code 5 is skipped in the mux
      ' group.
      Dim index As Integer = Array.IndexOf(gInputMuxSelections, Me.gInputMux)
      Return gInputMuxSettings(index)
    End Get
  End Property

  Public ReadOnly Property BufferParameterSetting() As UInt16
    Get
      ' Example: "PostFilter" is at index 1 and returns code 2.
      Dim index As Integer = Array.IndexOf(gBufferedOutputSelections, Me.gBufferedOutSelect)
      Return gBufferOutputSettings(index)
    End Get
  End Property

  Public ReadOnly Property ExcitationSenseParameterSetting() As UInt16
    Get
      ' Example: "Remote" is at index 1 and returns code 2.
      Dim index As Integer = Array.IndexOf(gExcitationSenseSelections, Me.gExcitationSense)
      Return gExcitationSenseSettings(index)
    End Get
  End Property

End Class
