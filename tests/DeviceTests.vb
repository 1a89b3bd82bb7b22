Imports System.IO

''' <summary>
''' The device objects: each label's driver code, and reading a configuration file back.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class DeviceTests

    ''' <summary>
    ''' Sets each label through the setter and reads the code getter right after it. The codes come
    ''' back in label order; for example, a list of two labels gives the code after the first label,
    ''' then the code after the second.
    ''' </summary>
    Private Shared Function Codes(ByVal labels As String(), ByVal setLabel As Action(Of String), ByVal code As Func(Of UInt16)) As Integer()
        Return labels.Select(Function(label)
                                 setLabel(label)
                                 Return CInt(code())
                             End Function).ToArray()
    End Function

    <Test>
    Public Sub EachLabelMapsToItsDriverCodeAndOtherLabelsThrow()
        Dim c As New channel8248AU
        ' Gain labels map to 1 through 13 in list order, and filter labels map to 1 through 9.
        CollectionAssert.AreEqual(Enumerable.Range(1, 13), Codes(c.GainSelections, Sub(v) c.Gain = v, Function() c.GainParameterSetting))
        CollectionAssert.AreEqual(Enumerable.Range(1, 9), Codes(c.FilterSelections, Sub(v) c.Filter = v, Function() c.FilterParameterSetting))
        ' Excitation type, bridge completion and shunt codes do not follow list order. The first
        ' excitation type label sends 2, the second 3 and the third 1.
        CollectionAssert.AreEqual({2, 3, 1}, Codes(c.ExcitationTypeSelections, Sub(v) c.ExcitationType = v, Function() c.ExcitationTypeParameterSetting))
        CollectionAssert.AreEqual({3, 2, 1}, Codes(c.BridgeCompletionSelections, Sub(v) c.BridgeCompletion = v, Function() c.BridgeCompletionParameterSetting))
        CollectionAssert.AreEqual({2, 3, 1}, Codes(c.ShuntCalibrationSelections, Sub(v) c.ShuntCalibration = v, Function() c.ShuntCalParameterSetting))
        CollectionAssert.AreEqual({1, 2, 3, 4, 6}, Codes(c.InputMuxSelections, Sub(v) c.InputMux = v, Function() c.MuxParameterSetting))
        CollectionAssert.AreEqual({1, 2}, Codes(c.BufferedOutSelections, Sub(v) c.BufferedOutSelect = v, Function() c.BufferParameterSetting))
        CollectionAssert.AreEqual({1, 2}, Codes(c.ExcitationSenseSelections, Sub(v) c.ExcitationSense = v, Function() c.ExcitationSenseParameterSetting))
        Dim d As New device8248AU
        ' Calibrator codes start at 0, unlike the channel codes, and run 0 to 26 over the 27
        ' labels. Source labels give 0 to 2.
        CollectionAssert.AreEqual(Enumerable.Range(0, 27), Codes(d.CalibratorSelections, Sub(v) d.CalibratorSetting = v, Function() d.CalibratorParameterSetting))
        CollectionAssert.AreEqual({0, 1, 2}, Codes(d.CalibratorSourceSelections, Sub(v) d.CalibratorSourceSetting = v, Function() d.CalibratorSourceParameterSetting))

        ' A text that is not in the label list makes the code getter throw
        ' IndexOutOfRangeException. Calling ToString only forces the getter to run inside the
        ' lambda.
        c.Gain = "3"
        Assert.Throws(Of IndexOutOfRangeException)(Sub() c.GainParameterSetting.ToString())
        c.BufferedOutSelect = "Post-Filter"
        Assert.Throws(Of IndexOutOfRangeException)(Sub() c.BufferParameterSetting.ToString())
        d.CalibratorSetting = "ground"
        Assert.Throws(Of IndexOutOfRangeException)(Sub() d.CalibratorParameterSetting.ToString())
    End Sub

    ''' <summary>Saves two amplifiers, slots 7 and 8, with some settings changed, and returns the file's text.</summary>
    Private Shared Function SavedFile(ByVal fileName As String) As String
        ' Channel index 2 of both amplifiers gets a changed gain, a fractional excitation and a
        ' fractional balance, and index 3 gets a name. A reader that drops or shifts fields
        ' changes one of these values.
        Dim devices As New deviceCollection8248AU
        For Each slot In {"7", "8"}
            Dim d As New device8248AU With {.Chassis = "1", .Slot = slot, .Name = "Bench " & slot, .Model = "8248AU", .CalibratorSetting = "-2 V", .CalibratorSourceSetting = "External"}
            d.ChannelCollection(2).Gain = "200"
            d.ChannelCollection(2).ExcitationSetting = 2.5
            d.ChannelCollection(2).BridgeBalanceSetting = 100.5
            d.ChannelCollection(3).Name = "Last " & slot
            devices.Add(d)
        Next
        Assert.IsTrue(devices.SaveConfiguration(fileName))
        Return File.ReadAllText(fileName)
    End Function

    ''' <summary>Saved where the culture writes a decimal comma, and read back.</summary>
    <Test, SetCulture("de-DE")>
    Public Sub ReadConfigurationReadsASavedFile()
        ' GetTempFileName creates an empty file, which SavedFile then overwrites with the saved
        ' configuration.
        Dim fileName = Path.GetTempFileName()
        SavedFile(fileName)
        Dim devices As New deviceCollection8248AU
        ' Under de-DE the decimal separator is a comma. Getting back exactly 2.5 and 100.5 shows
        ' that saving and reading agree on the number format.
        Assert.IsTrue(devices.ReadConfiguration(fileName))
        File.Delete(fileName)
        Assert.AreEqual(2, devices.Count)
        ' Index 1 is the second amplifier added, slot 8.
        Dim d = devices(1)
        Assert.AreEqual({"1", "8", "Bench 8", "-2 V", "External"}, {d.Chassis, d.Slot, d.Name, d.CalibratorSetting, d.CalibratorSourceSetting})
        Assert.AreEqual({"200", "Last 8"}, {d.ChannelCollection(2).Gain, d.ChannelCollection(3).Name})
        Assert.AreEqual(2.5, d.ChannelCollection(2).ExcitationSetting)
        Assert.AreEqual(100.5, d.ChannelCollection(2).BridgeBalanceSetting)
        ' Channel index 3's gain was never set, so it keeps its default "1".
        Assert.AreEqual("1", d.ChannelCollection(3).Gain)
    End Sub

    ''' <summary>
    ''' Each case damages the saved text and gives how many amplifiers ReadConfiguration has added
    ''' before it fails. Removing the version element leaves none, while a non-numeric slot or a
    ''' fifth analog channel in the slot 8 amplifier keeps slot 7.
    ''' </summary>
    <TestCase("<Version>1.0</Version>", "", 0)>
    <TestCase("<Slot>8</Slot>", "<Slot>eight</Slot>", 1)>
    <TestCase("<Name>Last 8</Name>", "<Name>Last 8</Name></AnalogChannel><AnalogChannel><Name>Fifth</Name>", 1)>
    Public Sub ReadConfigurationRefusesABadFileAndKeepsTheAmplifiersBeforeIt(ByVal text As String, ByVal replacement As String, ByVal kept As Integer)
        Dim fileName = Path.GetTempFileName()
        ' SavedFile writes a good file, and its text is then damaged and written back to the same
        ' path.
        File.WriteAllText(fileName, SavedFile(fileName).Replace(text, replacement))
        ' A FormDriver with no cards is opened so that its timer answers the error box and records
        ' it.
        Using driver As New FormDriver("")
            Dim devices As New deviceCollection8248AU
            Assert.IsFalse(devices.ReadConfiguration(fileName))
            Assert.AreEqual(kept, devices.Count)
            ' Whatever the damage, exactly one error box appears.
            CollectionAssert.AreEqual({"Could not read configuration file"}, driver.Messages)
        End Using
        File.Delete(fileName)
    End Sub
End Class
