''' <summary>
''' The card jobs through formMain and the driver stand-in: finding the cards, sending their
''' settings, and the excitation monitor.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class DriverTests

    <Test>
    Public Sub QueryShowsOneTabPerCardInSlotOrderEachOpenedAndReset()
        ' The cards are listed out of slot order, yet the tabs must come out as Slot 3, then Slot
        ' 5.
        Using driver As New FormDriver("0:5 0:3")
            driver.Form.buttonGetInstruments.PerformClick()
            CollectionAssert.AreEqual({"Slot 3", "Slot 5"}, driver.TabNames())
            Assert.AreEqual("Instrument 3", driver.TabControl(0, "InstrumentNameTextbox").Text)
            ' The second tab is slot 5, and its resource string is built from chassis 0 and slot
            ' 5.
            Assert.AreEqual("PXI0::5::INSTR", driver.TabControl(1, "Label6").Text)
            Assert.AreEqual(4, driver.Grid(1).RowCount)
            ' AreEquivalent lets the two resets come in either order, but each card must be reset
            ' exactly once.
            CollectionAssert.AreEquivalent({"0 3", "0 5"}, driver.Sent("pr8248_reset"))
            Assert.IsTrue(driver.Form.buttonApply.Enabled)
            Assert.IsTrue(driver.TabControl(1, "LocalApplyButton").Enabled)
            Assert.IsEmpty(driver.Messages)
        End Using
    End Sub

    <Test>
    Public Sub QueryWithNoCardsSaysSo()
        Using driver As New FormDriver("")
            driver.Form.buttonGetInstruments.PerformClick()
            CollectionAssert.AreEqual({"No devices were located"}, driver.Messages)
            ' With no cards the query creates no tab control, so Tabs returns Nothing.
            Assert.IsNull(driver.Tabs())
        End Using
    End Sub

    <Test>
    Public Sub QueryAgainAsksFirstAndNoKeepsTheConfiguration()
        Using driver As New FormDriver("0:3")
            driver.Form.buttonGetInstruments.PerformClick()
            ' The card list changes between queries. The second query asks before discarding the
            ' tabs, and "No" keeps Slot 3 even though only slot 4 is listed now.
            Environment.SetEnvironmentVariable("PR8248_CARDS", "0:4")
            driver.Answers.Enqueue("No")
            driver.Form.buttonGetInstruments.PerformClick()
            CollectionAssert.AreEqual({"Slot 3"}, driver.TabNames())
            driver.Answers.Enqueue("Yes")
            driver.Form.buttonGetInstruments.PerformClick()
            CollectionAssert.AreEqual({"Slot 4"}, driver.TabNames())
        End Using
    End Sub

    <Test>
    Public Sub ApplyAllSendsTheDriverCodesOfTheGrid()
        Using driver As New FormDriver("0:3 0:5")
            driver.Form.buttonGetInstruments.PerformClick()
            ' "1000" sends gain code 10 on slot 3, channel 1, and "1 kHz" sends filter code 4.
            ' Untouched channels send gain 1 and filter 9, as slot 5's channel 1 shows.
            driver.Grid(0).Item("Gain", 0).Value = "1000"
            driver.Grid(0).Item("Filter", 0).Value = "1 kHz"
            driver.TabControl(1, "CalibratorComboBox").Text = "+1 V"
            driver.Form.buttonApply.PerformClick()
            CollectionAssert.AreEqual({"0 3 1 10", "0 3 2 1", "0 3 3 1", "0 3 4 1", "0 5 1 1", "0 5 2 1", "0 5 3 1", "0 5 4 1"},
                                      driver.Sent("pr8248_setAnalogChannelInputVoltageRange"))
            CollectionAssert.Contains(driver.Sent("pr8248_setAnalogChannelFilter"), "0 3 1 4")
            CollectionAssert.Contains(driver.Sent("pr8248_setAnalogChannelFilter"), "0 5 1 9")
            ' Slot 3's calibrator is untouched and sends 13, while slot 5's "+1 V" sends 3. Cards
            ' go in tab order.
            CollectionAssert.AreEqual({"0 3 13", "0 5 3"}, driver.Sent("pr8248_setCalibratorVoltage"))
        End Using
    End Sub

    <Test>
    Public Sub SetSettingsToHardwareSaysWhetherTheCardTookThem()
        Using driver As New FormDriver("0:3")
            ' This card is built without the form. Opening it by resource string succeeds only for
            ' a slot in the card list.
            Dim card As New device8248AU With {.ResourceString = "PXI0::3::INSTR"}
            Assert.IsTrue(card.OpenDeviceByResourceString())
            Assert.IsTrue(card.SetSettingsToHardware())
            card.CloseDevice()
            ' After CloseDevice the send fails, returns False and shows one error box.
            Assert.IsFalse(card.SetSettingsToHardware())
            CollectionAssert.AreEqual({"Status error in setting the instrument"}, driver.Messages)
        End Using
    End Sub

    <Test>
    Public Sub ExcitationMonitorShowsFailForAnAlarmedChannelAndOffStopsIt()
        ' The second argument lists alarmed channels as chassis:slot:channel, here slot 5, channel
        ' 2.
        Using driver As New FormDriver("0:3 0:5", "0:5:2")
            driver.Form.buttonGetInstruments.PerformClick()
            driver.Form.buttonExcitationMonitor.PerformClick()
            Assert.AreEqual("On", driver.Form.buttonExcitationMonitor.Text)
            ' Turning the monitor on enables the event once on each card.
            CollectionAssert.AreEquivalent({"0 3 1", "0 5 1"}, driver.Sent("pr8248_setEventEnable"))
            ' Pumping for 1.5 s lets the form's timers poll, and one alarmed channel on any card
            ' is enough to show red "Fail".
            FormDriver.Pump(1500)
            Assert.AreEqual("Fail", driver.Form.buttonExcitationStatus.Text)
            Assert.AreEqual(Color.Red, driver.Form.buttonExcitationStatus.BackColor)
            ' Clearing the alarm list brings the status back to green "OK" on a later poll.
            Environment.SetEnvironmentVariable("PR8248_EXC_ALARM", "")
            FormDriver.Pump(1500)
            Assert.AreEqual("OK", driver.Form.buttonExcitationStatus.Text)
            Assert.AreEqual(Color.Lime, driver.Form.buttonExcitationStatus.BackColor)
            driver.Form.buttonExcitationMonitor.PerformClick()
            ' Once the monitor is off, a new alarm changes nothing, and both buttons read "Off".
            Environment.SetEnvironmentVariable("PR8248_EXC_ALARM", "0:3:1")
            FormDriver.Pump(1500)
            Assert.AreEqual("Off", driver.Form.buttonExcitationMonitor.Text)
            Assert.AreEqual("Off", driver.Form.buttonExcitationStatus.Text)
        End Using
    End Sub
End Class
