' Holds the configuration of a four-channel amplifier instrument as display strings, turns those
' strings into numeric driver codes and sends them to the hardware, while a device collection
' saves and restores a set of such instruments as XML. A device8248AU object is built with
' defaults and four channel objects and is then edited through its string properties.
' OpenDeviceByResourceString must run before SetSettingsToHardware, ResetDevice or CloseDevice, so
' that Session holds the driver value those calls pass on. The *ParameterSetting properties find
' the stored text in a selection array and return the code at the same index of a parallel array.
' deviceCollection8248AU writes every device and channel as XML elements, and ReadConfiguration
' builds new device objects from such a file and appends them to the collection.
Imports System.Xml

Public Class device8248AU

    ''' <summary>
    ''' Each calibrator code equals its position in both gCalibratorSettings and
    ''' gCalibratorSelections, so index 13 pairs the text "Ground" with code 13. Keep the constants
    ''' and both arrays in the same order when adding a level.
    ''' </summary>
    Private Const PR8248CALPLUS10VOLTS = 0
    Private Const PR8248CALPLUS5VOLTS = 1
    Private Const PR8248CALPLUS2VOLTS = 2
    Private Const PR8248CALPLUS1VOLTS = 3
    Private Const PR8248CALPLUS500MVOLTS = 4
    Private Const PR8248CALPLUS200MVOLTS = 5
    Private Const PR8248CALPLUS100MVOLTS = 6
    Private Const PR8248CALPLUS50MVOLTS = 7
    Private Const PR8248CALPLUS20MVOLTS = 8
    Private Const PR8248CALPLUS10MVOLTS = 9
    Private Const PR8248CALPLUS5MVOLTS = 10
    Private Const PR8248CALPLUS2MVOLTS = 11
    Private Const PR8248CALPLUS1MVOLTS = 12
    Private Const PR8248CALGROUND = 13
    Private Const PR8248CALMINUS10VOLTS = 14
    Private Const PR8248CALMINUS5VOLTS = 15
    Private Const PR8248CALMINUS2VOLTS = 16
    Private Const PR8248CALMINUS1VOLTS = 17
    Private Const PR8248CALMINUS500MVOLTS = 18
    Private Const PR8248CALMINUS200MVOLTS = 19
    Private Const PR8248CALMINUS100MVOLTS = 20
    Private Const PR8248CALMINUS50MVOLTS = 21
    Private Const PR8248CALMINUS20MVOLTS = 22
    Private Const PR8248CALMINUS10MVOLTS = 23
    Private Const PR8248CALMINUS5MVOLTS = 24
    Private Const PR8248CALMINUS2MVOLTS = 25
    Private Const PR8248CALMINUS1MVOLTS = 26

    ''' <summary>
    ''' Source codes pair by position with the texts "Internal", "External" and "Internal Out" that
    ''' the constructor builds.
    ''' </summary>
    Private Const PR8248CALSOURCEINTERNAL = 0
    Private Const PR8248CALSOURCEEXTERNAL = 1
    Private Const PR8248CALSOURCEINTERNALTOLEMO = 2

    ''' <summary>
    ''' These are parallel arrays. The text at index i of a Selections array is what the UI and the
    ''' XML store, and the UInt16 at the same index of the matching Settings array is the code sent
    ''' to the driver. The DefaultIndex fields choose the entry a new object starts with.
    ''' </summary>
    Private gCalibratorSelections() As String
    Private gCalibratorSettings() As UInt16
    Private gCalibratorSettingDefaultIndex As Integer

    Private gCalibratorSourceSelections() As String
    Private gCalibratorSourceSettings() As UInt16
    Private gCalibratorSourceSettingDefaultIndex As Integer


    ''' <summary>
    ''' Fills the lookup arrays before the settings that read from them, so a new device starts with
    ''' the calibrator text "Ground" (index 13) and the source text "Internal" (index 0). It then
    ''' creates the channel collection with one channel per physical input.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        gCalibratorSelections = New String() {"+10 V", "+5 V", "+2 V", "+1 V", "+500 mV", "+200 mV", "+100 mV", _
                                              "+50 mV", "+20 mV", "+10 mV", "+5 mV", "+2 mV", "+1 mV", "Ground", _
                                              "-10 V", "-5 V", "-2 V", "-1 V", "-500 mV", "-200 mV", "-100 mV", _
                                              "-50 mV", "-20 mV", "-10 mV", "-5 mV", "-2 mV", "-1 mV"}
        gCalibratorSettings = New UInt16() {PR8248CALPLUS10VOLTS, PR8248CALPLUS5VOLTS, PR8248CALPLUS2VOLTS, PR8248CALPLUS1VOLTS, _
                                            PR8248CALPLUS500MVOLTS, PR8248CALPLUS200MVOLTS, PR8248CALPLUS100MVOLTS, PR8248CALPLUS50MVOLTS, _
                                            PR8248CALPLUS20MVOLTS, PR8248CALPLUS10MVOLTS, PR8248CALPLUS5MVOLTS, PR8248CALPLUS2MVOLTS, _
                                            PR8248CALPLUS1MVOLTS, PR8248CALGROUND, PR8248CALMINUS10VOLTS, PR8248CALMINUS5VOLTS, _
                                            PR8248CALMINUS2VOLTS, PR8248CALMINUS1VOLTS, PR8248CALMINUS500MVOLTS, PR8248CALMINUS200MVOLTS, _
                                            PR8248CALMINUS100MVOLTS, PR8248CALMINUS50MVOLTS, PR8248CALMINUS20MVOLTS, PR8248CALMINUS10MVOLTS, _
                                            PR8248CALMINUS5MVOLTS, PR8248CALMINUS2MVOLTS, PR8248CALMINUS1MVOLTS}

        ' Using the code as an array index works only because each code equals its position;
        ' PR8248CALGROUND is 13, and gCalibratorSelections(13) is "Ground".
        gCalibratorSettingDefaultIndex = PR8248CALGROUND

        gCalibratorSourceSelections = New String() {"Internal", "External", "Internal Out"}
        gCalibratorSourceSettings = New UInt16() {PR8248CALSOURCEINTERNAL, PR8248CALSOURCEEXTERNAL, PR8248CALSOURCEINTERNALTOLEMO}
        gCalibratorSourceSettingDefaultIndex = PR8248CALSOURCEINTERNAL


        Me.Name = "Undefined"
        Me.Session = 0
        Me.Slot = 0
        Me.ResourceString = ""
        Me.CalibratorSetting = gCalibratorSelections(gCalibratorSettingDefaultIndex)
        Me.CalibratorSourceSetting = gCalibratorSourceSelections(gCalibratorSourceSettingDefaultIndex)
        Me.DemoMode = False
        ' The collection must exist before the loop below adds to it, and ChannelCollection and
        ' SetSettingsToHardware also assume it is there.
        gChannelCollection = New channelCollection8248AU

        Dim cc As Integer
        Dim c As channel8248AU

        ' Channels are numbered from 1 to match the driver channel argument, while the collection
        ' is zero-based, so channel cc sits at index cc - 1; for example, "Channel 4" is item 3.
        For cc = 1 To NUMBER_OF_CHANNELS_ON_INSTRUMENT
            c = New channel8248AU
            c.Name = "Channel " & cc.ToString
            c.PhysicalChannelNumber = cc
            gChannelCollection.Add(c)
        Next cc
    End Sub

    Public Property Name() As String
        Get
            Name = gName
        End Get
        Set(ByVal Value As String)
            gName = Value
        End Set
    End Property
    Public Property Chassis() As String
        Get
            Chassis = gChassis
        End Get
        Set(ByVal Value As String)
            gChassis = Value
        End Set
    End Property
    Public Property Model() As String
        Get
            Model = gModel
        End Get
        Set(ByVal Value As String)
            gModel = Value
        End Set
    End Property
    Public Property Session() As Integer
        Get
            Session = gSession
        End Get
        Set(ByVal Value As Integer)
            gSession = Value
        End Set
    End Property
    Public Property ResourceString() As String
        Get
            ResourceString = gResourceString
        End Get
        Set(ByVal Value As String)
            gResourceString = Value
        End Set
    End Property
    ''' <summary>
    ''' Slot is exposed as a String but stored in an Integer field, so Visual Basic converts the
    ''' text on each set, and non-numeric text raises a conversion exception.
    ''' </summary>
    Public Property Slot() As String
        Get
            Slot = gSlot
        End Get
        Set(ByVal Value As String)
            gSlot = Value
        End Set
    End Property


    Private gName As String
    Private gModel As String
    Private gChassis As String
    Private gSession As Integer
    Private gSlot As Integer
    Private gResourceString As String
    Private gCalibratorSetting As String
    Private gCalibratorSourceSetting As String

    Private gChannelCollection As channelCollection8248AU
    Private gDemoMode As Boolean

    ''' <summary>
    ''' Sets how many channels the constructor builds and SetSettingsToHardware configures;
    ''' ReadConfiguration can fill at most this many channels per device.
    ''' </summary>
    Private Const NUMBER_OF_CHANNELS_ON_INSTRUMENT = 4

    ReadOnly Property ChannelCollection() As channelCollection8248AU
        Get
            ChannelCollection = gChannelCollection
        End Get
    End Property

    ''' <summary>
    ''' Returns the internal array reference rather than a copy. CalibratorSetting should be set to
    ''' one of these exact strings.
    ''' </summary>
    ReadOnly Property CalibratorSelections() As String()
        Get
            CalibratorSelections = gCalibratorSelections
        End Get
    End Property
    ''' <summary>
    ''' Stores the text without checking it; the text is first matched only when
    ''' CalibratorParameterSetting looks it up.
    ''' </summary>
    Public Property CalibratorSetting() As String
        Get
            CalibratorSetting = gCalibratorSetting
        End Get
        Set(ByVal Value As String)
            gCalibratorSetting = Value
        End Set
    End Property

    ''' <summary>
    ''' When this is True, SetSettingsToHardware skips every driver call and reports success, so
    ''' settings can be edited without an open session.
    ''' </summary>
    Public Property DemoMode() As Boolean
        Get
            DemoMode = gDemoMode
        End Get
        Set(ByVal Value As Boolean)
            gDemoMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Converts the stored text to its driver code by position: "+1 V" is found at index 3, and
    ''' gCalibratorSettings(3) is 3. The match is exact and case-sensitive, so text that is not in
    ''' gCalibratorSelections gives index -1, and the array access throws IndexOutOfRangeException.
    ''' </summary>
    ReadOnly Property CalibratorParameterSetting() As UInt16
        Get
            Dim i As Integer
            i = Array.IndexOf(gCalibratorSelections, gCalibratorSetting)
            CalibratorParameterSetting = gCalibratorSettings(i)
        End Get
    End Property

    ReadOnly Property CalibratorSourceSelections() As String()
        Get
            CalibratorSourceSelections = gCalibratorSourceSelections
        End Get
    End Property
    Public Property CalibratorSourceSetting() As String
        Get
            CalibratorSourceSetting = gCalibratorSourceSetting
        End Get
        Set(ByVal Value As String)
            gCalibratorSourceSetting = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same position lookup for the source: "Internal Out" is at index 2 and gives code 2.
    ''' Text with no match gives index -1, and the access throws.
    ''' </summary>
    ReadOnly Property CalibratorSourceParameterSetting() As UInt16
        Get
            Dim i As Integer
            i = Array.IndexOf(gCalibratorSourceSelections, gCalibratorSourceSetting)
            CalibratorSourceParameterSetting = gCalibratorSourceSettings(i)

        End Get
    End Property

    Public Function GetSettingsFromHardware() As Boolean

    End Function

    ''' <summary>
    ''' Sends each channel's settings, then the calibrator level and source, to the current session.
    ''' Each returned status is ORed into one value, so the remaining calls still run after one of
    ''' them fails. In demo mode it returns True without touching the hardware.
    ''' </summary>
    Public Function SetSettingsToHardware() As Boolean
        Dim cc As Integer
        Dim status As Integer

        If Not gDemoMode Then

            For cc = 1 To NUMBER_OF_CHANNELS_ON_INSTRUMENT
                ' Each per-channel driver call takes the 1-based channel number and reads the
                ' channel object at the 0-based index cc - 1.
                status = status Or pr8248_setAnalogChannelBridgeConfiguration(gSession, cc, gChannelCollection(cc - 1).BridgeCompletionParameterSetting)
                status = status Or pr8248_setAnalogChannelInputVoltageRange(gSession, cc, gChannelCollection(cc - 1).GainParameterSetting)
                status = status Or pr8248_setAnalogChannelFilter(gSession, cc, gChannelCollection(cc - 1).FilterParameterSetting)
                status = status Or pr8248_setAnalogChannelExcitationType(gSession, cc, gChannelCollection(cc - 1).ExcitationTypeParameterSetting)
                status = status Or pr8248_setAnalogChannelShuntCalPolarity(gSession, cc, gChannelCollection(cc - 1).ShuntCalParameterSetting)
                status = status Or pr8248_setAnalogChannelMux(gSession, cc, gChannelCollection(cc - 1).MuxParameterSetting)
                status = status Or pr8248_setAnalogChannelBufferSource(gSession, cc, gChannelCollection(cc - 1).BufferParameterSetting)
                status = status Or pr8248_setAnalogChannelExcitationSense(gSession, cc, gChannelCollection(cc - 1).ExcitationSenseParameterSetting)
                status = status Or pr8248_setAnalogChannelExcitation(gSession, cc, gChannelCollection(cc - 1).ExcitationSetting)

                ' Bridge balance is enabled for any nonzero value and disabled only for exactly
                ' 0.0; the value itself is sent in both cases, after the enable call.
                If gChannelCollection(cc - 1).BridgeBalanceSetting <> 0.0 Then
                    status = status Or pr8248_setAnalogChannelBridgeBalanceEnable(gSession, cc, True)
                Else
                    status = status Or pr8248_setAnalogChannelBridgeBalanceEnable(gSession, cc, False)
                End If
                status = status Or pr8248_setAnalogChannelBridgeBalanceValue(gSession, cc, gChannelCollection(cc - 1).BridgeBalanceSetting)

            Next cc

            ' These codes come from the text lookups, which throw if a stored text matches no
            ' selection. That exception is not caught in this function.
            status = status Or pr8248_setCalibratorVoltage(gSession, CalibratorParameterSetting)
            status = status Or pr8248_setCalibrationSource(gSession, CalibratorSourceParameterSetting)

            ' Every status is kept, so one nonzero status from any call above shows a message
            ' box and returns False.
            If status Then
                MessageBox.Show("Status error in setting the instrument", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                SetSettingsToHardware = False
                Exit Function
            End If
        End If
        SetSettingsToHardware = True
    End Function

    ''' <summary>
    ''' Calls pr8248_init with ResourceString and copies the local session value into Session only
    ''' when the status is zero, so a failed open leaves Session as it was.
    ''' </summary>
    Public Function OpenDeviceByResourceString() As Boolean
        Dim session As Integer
        Dim status As Integer

        status = pr8248_init(ResourceString, False, False, session)

        ' Visual Basic treats any nonzero Integer as True, so every error code, positive or
        ' negative, takes this branch.
        If status Then
            MessageBox.Show("Status error in pr8248_init", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OpenDeviceByResourceString = False
            Exit Function
        Else
            Me.Session = session
        End If

        OpenDeviceByResourceString = True

    End Function

    ''' <summary>
    ''' Resets through the current Session; a nonzero status shows a message and returns False.
    ''' </summary>
    Public Function ResetDevice() As Boolean
        Dim status As Integer
        status = pr8248_reset(Session)

        If status Then
            MessageBox.Show("Status error in pr8248_reset", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ResetDevice = False
            Exit Function
        End If
        ResetDevice = True
    End Function

    ''' <summary>
    ''' Closes through Session and leaves Session holding the same value afterwards.
    ''' </summary>
    Public Function CloseDevice() As Boolean
        Dim status As Integer
        status = pr8248_close(Session)

        If status Then
            MessageBox.Show("Status error in pr8248_close", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            CloseDevice = False
            Exit Function
        End If
        CloseDevice = True
    End Function


End Class

''' <summary>
''' Typed wrapper over CollectionBase, so channels are stored and returned as channel8248AU.
''' Indexing is zero-based, and an index outside 0 to Count - 1 throws ArgumentOutOfRangeException.
''' </summary>
Public Class channelCollection8248AU
    Inherits CollectionBase

    Public Sub Add(ByRef value As channel8248AU)
        List.Add(value)
    End Sub

    Public Sub Insert(ByVal Index As Integer, ByRef value As channel8248AU)
        List.Insert(Index, value)
    End Sub

    Default Public Property Item(ByVal Index As Integer) As channel8248AU
        Get
            Item = CType(List.Item(Index), channel8248AU)
        End Get
        Set(ByVal Value As channel8248AU)
            List.Item(Index) = Value
        End Set
    End Property

End Class

''' <summary>
''' Holds device8248AU objects and converts the whole set to and from an XML configuration file.
''' </summary>
Public Class deviceCollection8248AU
    Inherits CollectionBase

    ''' <summary>
    ''' Written into the Version element of every saved file.
    ''' </summary>
    Private Const VERSION As String = "1.0"

    Public Sub Add(ByRef value As device8248AU)
        List.Add(value)
    End Sub

    Public Sub Insert(ByVal Index As Integer, ByRef value As device8248AU)
        List.Insert(Index, value)
    End Sub
    Default Public Property Item(ByVal Index As Integer) As device8248AU
        Get
            Item = CType(List.Item(Index), device8248AU)
        End Get
        Set(ByVal Value As device8248AU)
            List.Item(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Writes one Amplifier element per device, in list order, under a single root element. Each
    ''' Amplifier holds a Global block of device texts and an AnalogChannelList of channel elements.
    ''' Any exception, such as an unwritable path, shows a message and returns False.
    ''' </summary>
    Public Function SaveConfiguration(ByVal configurationFileName As String) As Boolean

        Try
            'open the file
            Dim writer As XmlTextWriter = New XmlTextWriter(configurationFileName, Nothing)
            writer.Formatting = Formatting.Indented
            writer.WriteStartDocument()
            writer.WriteStartElement("Pelrelor8248AUConfiguration")

            'write the version information
            writer.WriteStartElement("Version")
            writer.WriteString(VERSION)
            writer.WriteEndElement()

            'loop through all the amplifier objects
            Dim amp As device8248AU
            ' For Each casts each list element to device8248AU; the order written here is the
            ' order ReadConfiguration appends devices in.
            For Each amp In List

                writer.WriteStartElement("Amplifier")

                'write global properties
                writer.WriteStartElement("Global")
                writer.WriteStartElement("Chassis")
                writer.WriteString(amp.Chassis)
                writer.WriteEndElement()

                writer.WriteStartElement("Slot")
                ' Slot comes from the Integer field through the String property, so a new device
                ' writes "0".
                writer.WriteString(amp.Slot)
                writer.WriteEndElement()

                writer.WriteStartElement("Name")
                writer.WriteString(amp.Name)
                writer.WriteEndElement()

                writer.WriteStartElement("Model")
                writer.WriteString(amp.Model)
                writer.WriteEndElement()

                writer.WriteStartElement("CalibratorSource")
                writer.WriteString(amp.CalibratorSourceSetting)
                writer.WriteEndElement()

                writer.WriteStartElement("CalibratorSetting")
                writer.WriteString(amp.CalibratorSetting)
                writer.WriteEndElement()

                ' Closes Global. AnalogChannelList is a sibling of Global inside Amplifier, which
                ' matches the "AnalogChannelList/AnalogChannel" path read back.
                writer.WriteEndElement()

                'write the channel parameters
                writer.WriteStartElement("AnalogChannelList")

                'loop through the channels
                Dim amplifierChannel As channel8248AU
                ' Channels are written in collection order, and ReadConfiguration assigns them
                ' back by position, so the first AnalogChannel refills item 0 whatever its Name
                ' says.
                For Each amplifierChannel In amp.ChannelCollection

                    writer.WriteStartElement("AnalogChannel")

                    writer.WriteStartElement("Name")
                    writer.WriteString(amplifierChannel.Name)
                    writer.WriteEndElement()

                    writer.WriteStartElement("GainSetting")
                    writer.WriteString(amplifierChannel.Gain)
                    writer.WriteEndElement()

                    writer.WriteStartElement("FilterSetting")
                    writer.WriteString(amplifierChannel.Filter)
                    writer.WriteEndElement()

                    writer.WriteStartElement("ExcitationType")
                    writer.WriteString(amplifierChannel.ExcitationType)
                    writer.WriteEndElement()

                    writer.WriteStartElement("ExcitationSetting")
                    ' XmlConvert.ToString turns 2.5 into "2.5" in every culture, and Val reads
                    ' that back as 2.5; a comma form such as "2,5" would read back as 2.
                    writer.WriteString(XmlConvert.ToString(amplifierChannel.ExcitationSetting))
                    writer.WriteEndElement()

                    writer.WriteStartElement("ExcitationSense")
                    writer.WriteString(amplifierChannel.ExcitationSense)
                    writer.WriteEndElement()

                    writer.WriteStartElement("BridgeCompletion")
                    writer.WriteString(amplifierChannel.BridgeCompletion)
                    writer.WriteEndElement()

                    writer.WriteStartElement("ShuntCalibration")
                    writer.WriteString(amplifierChannel.ShuntCalibration)
                    writer.WriteEndElement()

                    writer.WriteStartElement("InputMux")
                    writer.WriteString(amplifierChannel.InputMux)
                    writer.WriteEndElement()

                    writer.WriteStartElement("BufferedOut")
                    writer.WriteString(amplifierChannel.BufferedOutSelect)
                    writer.WriteEndElement()

                    writer.WriteStartElement("BridgeBalance")
                    ' Numbers are written with a point whatever the culture, because Val reads
                    ' them back on load.
                    writer.WriteString(XmlConvert.ToString(amplifierChannel.BridgeBalanceSetting))
                    writer.WriteEndElement()

                    writer.WriteEndElement()

                Next
                ' Closes AnalogChannelList; the next call closes Amplifier.
                writer.WriteEndElement()

                writer.WriteEndElement()

            Next

            ' WriteEndDocument closes any elements still open, here the root, and Close then
            ' releases the file.
            writer.WriteEndDocument()
            writer.Flush()
            writer.Close()
        Catch ex As Exception
            MessageBox.Show("Could not create configuration file", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        Return True


    End Function

    ''' <summary>
    ''' Loads the file, then builds a fresh device for each Amplifier element, copies over any
    ''' elements that are present, and appends the device. Devices already in the collection are
    ''' kept, and the loaded ones follow them. A missing Version element leaves parent as Nothing,
    ''' so reading InnerText throws and the Catch returns False.
    ''' </summary>
    Public Function ReadConfiguration(ByVal configurationFileName As String) As Boolean
        Dim amplifierNodes As XmlNodeList
        Dim channelNodes As XmlNodeList
        Dim channelCntr As Integer
        Dim doc As New XmlDocument
        Dim parent As XmlNode
        Dim version As String

        Try
            ' Setting XmlResolver to Nothing stops Load from resolving external resources such as
            ' a DTD.
            doc.XmlResolver = Nothing
            doc.Load(configurationFileName)

            'read the version information of the file
            parent = doc.SelectSingleNode("//Pelrelor8248AUConfiguration/Version")
            version = parent.InnerText

            'read all amplifier nodes and loop through
            amplifierNodes = doc.SelectNodes("//Pelrelor8248AUConfiguration/Amplifier")
            Dim amplifierNode As XmlNode
            For Each amplifierNode In amplifierNodes
                'create an amplifier object to populate
                Dim devRef As New device8248AU

                'read global properties
                parent = amplifierNode.SelectSingleNode("Global/Chassis")
                If Not (parent Is Nothing) Then devRef.Chassis = parent.InnerText

                parent = amplifierNode.SelectSingleNode("Global/Slot")
                If Not (parent Is Nothing) Then devRef.Slot = parent.InnerText

                parent = amplifierNode.SelectSingleNode("Global/Name")
                If Not (parent Is Nothing) Then devRef.Name = parent.InnerText

                parent = amplifierNode.SelectSingleNode("Global/Model")
                If Not (parent Is Nothing) Then devRef.Model = parent.InnerText

                parent = amplifierNode.SelectSingleNode("Global/CalibratorSource")
                If Not (parent Is Nothing) Then devRef.CalibratorSourceSetting = parent.InnerText

                parent = amplifierNode.SelectSingleNode("Global/CalibratorSetting")
                ' The text is stored as read. A value that is not in CalibratorSelections is
                ' accepted here and throws later, when CalibratorParameterSetting looks it up.
                If Not (parent Is Nothing) Then devRef.CalibratorSetting = parent.InnerText

                'read all channel nodes
                channelNodes = amplifierNode.SelectNodes("AnalogChannelList/AnalogChannel")
                'should be a simple for loop 
                channelCntr = 0
                Dim channelNode As XmlNode
                ' channelCntr maps the nth AnalogChannel element to item n of the preset channels.
                ' A fifth element indexes past the four items and throws, which ends the whole
                ' read with False.
                For Each channelNode In channelNodes

                    ' read channel parameters
                    parent = channelNode.SelectSingleNode("Name")
                    If Not (parent Is Nothing) Then devRef.ChannelCollection.Item(channelCntr).Name = parent.InnerText

                    parent = channelNode.SelectSingleNode("GainSetting")
                    If Not (parent Is Nothing) Then devRef.ChannelCollection.Item(channelCntr).Gain = parent.InnerText

                    parent = channelNode.SelectSingleNode("FilterSetting")
                    If Not (parent Is Nothing) Then devRef.ChannelCollection.Item(channelCntr).Filter = parent.InnerText

                    parent = channelNode.SelectSingleNode("ExcitationType")
                    If Not (parent Is Nothing) Then devRef.ChannelCollection.Item(channelCntr).ExcitationType = parent.InnerText

                    parent = channelNode.SelectSingleNode("ExcitationSetting")
                    ' Val reads the leading number and ignores the rest, so "abc" gives 0 instead
                    ' of an error.
                    If Not (parent Is Nothing) Then devRef.ChannelCollection.Item(channelCntr).ExcitationSetting = Val(parent.InnerText)

                    parent = channelNode.SelectSingleNode("ExcitationSense")
                    If Not (parent Is Nothing) Then devRef.ChannelCollection.Item(channelCntr).ExcitationSense = parent.InnerText

                    parent = channelNode.SelectSingleNode("BridgeCompletion")
                    If Not (parent Is Nothing) Then devRef.ChannelCollection.Item(channelCntr).BridgeCompletion = parent.InnerText

                    parent = channelNode.SelectSingleNode("ShuntCalibration")
                    If Not (parent Is Nothing) Then devRef.ChannelCollection.Item(channelCntr).ShuntCalibration = parent.InnerText

                    parent = channelNode.SelectSingleNode("InputMux")
                    If Not (parent Is Nothing) Then devRef.ChannelCollection.Item(channelCntr).InputMux = parent.InnerText

                    parent = channelNode.SelectSingleNode("BufferedOut")
                    If Not (parent Is Nothing) Then devRef.ChannelCollection.Item(channelCntr).BufferedOutSelect = parent.InnerText

                    parent = channelNode.SelectSingleNode("BridgeBalance")
                    If Not (parent Is Nothing) Then devRef.ChannelCollection.Item(channelCntr).BridgeBalanceSetting = Val(parent.InnerText)

                    channelCntr += 1
                Next

                'push the device onto the list
                Me.Add(devRef)

            Next

        Catch ex As Exception
            ' Reached on any failure. Devices appended before the failure stay in the collection.
            MessageBox.Show("Could not read configuration file", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try


        Return True
    End Function

End Class
