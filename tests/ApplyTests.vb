Imports System.IO

''' <summary>
''' Sending and saving through formMain: the tab's Apply, Apply Shunt Cal, Apply Calibrator, Save
''' and Save As.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class ApplyTests

    ''' <summary>
    ''' Tab index 1 is slot 5, and the tab's own Apply button must log lines only for that card.
    ''' Each logged line reads "chassis slot channel code", so the "2" typed into row 3 shows up as
    ''' code 2 on channel 4, while rows 0 to 2 keep code 1.
    ''' </summary>
    <Test>
    Public Sub TabApplySendsOnlyThatTabsCard()
        Using driver As New FormDriver("0:3 0:5")
            driver.Form.buttonGetInstruments.PerformClick()
            driver.Tabs().SelectedIndex = 1
            driver.Grid(1).Item("Gain", 3).Value = "2"
            DirectCast(driver.TabControl(1, "LocalApplyButton"), Button).PerformClick()
            CollectionAssert.AreEqual({"0 5 1 1", "0 5 2 1", "0 5 3 1", "0 5 4 2"}, driver.Sent("pr8248_setAnalogChannelInputVoltageRange"))
            ' There is exactly one calibrator line, for slot 5 with code 13, and none for slot 3.
            ' This shows the tab Apply leaves the other card alone.
            CollectionAssert.AreEqual({"0 5 13"}, driver.Sent("pr8248_setCalibratorVoltage"))
        End Using
    End Sub

    <Test>
    Public Sub ApplyShuntCalAndApplyCalibratorChangeEveryTabAndReachEveryCard()
        Using driver As New FormDriver("0:3 0:5")
            driver.Form.buttonGetInstruments.PerformClick()
            ' Setting SelectedItem on the global shunt combo is enough to change every grid and
            ' reach both cards; no Apply click follows.
            driver.Form.comboGlobalShunt.SelectedItem = "Positive"
            For tabIndex = 0 To 1
                CollectionAssert.AreEqual({"Positive", "Positive", "Positive", "Positive"}, FormDriver.Column(driver.Grid(tabIndex), "Shunt"))
            Next
            ' Four channels on each of two cards give 8 polarity lines that end in code 2, the
            ' code logged for "Positive".
            Assert.AreEqual(8, driver.Sent("pr8248_setAnalogChannelShuntCalPolarity").Count(Function(line) line.EndsWith(" 2")))
            driver.Form.comboGlobalCal.SelectedItem = "-5 V"
            Assert.AreEqual("-5 V", driver.TabControl(0, "CalibratorComboBox").Text)
            Assert.AreEqual("-5 V", driver.TabControl(1, "CalibratorComboBox").Text)
            ' The log keeps its order. The shunt change also sent calibrator code 13 to slot 3 and
            ' then slot 5, and "-5 V" then sends code 15 to each card in the same order.
            CollectionAssert.AreEqual({"0 3 13", "0 5 13", "0 3 15", "0 5 15"}, driver.Sent("pr8248_setCalibratorVoltage"))
            Assert.IsEmpty(driver.Messages)
        End Using
    End Sub

    <Test>
    Public Sub SaveAsKeepsTheNameAndSaveAsksBeforeOverwriting()
        ' A fresh GUID name means the file does not exist yet, so the first Save As asks no
        ' overwrite question. Finally deletes the file even when an assertion fails.
        Dim fileName = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".cfg")
        Try
            Using driver As New FormDriver("0:3")
                driver.Form.buttonGetInstruments.PerformClick()
                driver.TabControl(0, "InstrumentNameTextbox").Text = "Left bridge"
                ' The FormDriver timer hands the next queued answer to the next modal form it
                ' finds, here the save dialog, which takes it as the file name.
                driver.Answers.Enqueue(fileName)
                driver.Form.SaveAsToolStripMenuItem.PerformClick()
                ' Save As stores the full path and its folder in user settings, and the later Save
                ' clicks write to that path.
                Assert.AreEqual(fileName, _8248AU_Control.My.MySettings.Default.LastConfigurationFilename)
                Assert.AreEqual(Path.GetDirectoryName(fileName), _8248AU_Control.My.MySettings.Default.LastDefaultSaveDirectory)
                StringAssert.Contains("<Name>Left bridge</Name>", File.ReadAllText(fileName))

                driver.TabControl(0, "InstrumentNameTextbox").Text = "Right bridge"
                ' Answering "No" to the overwrite question must leave the file's text as it was.
                driver.Answers.Enqueue("No")
                driver.Form.SaveToolStripMenuItem.PerformClick()
                StringAssert.Contains("<Name>Left bridge</Name>", File.ReadAllText(fileName))
                driver.Answers.Enqueue("Yes")
                driver.Form.SaveToolStripMenuItem.PerformClick()
                StringAssert.Contains("<Name>Right bridge</Name>", File.ReadAllText(fileName))
                CollectionAssert.AreEqual({"Overwrite existing configuration file ?", "Overwrite existing configuration file ?"}, driver.Messages)

                ' -1 is outside the 0 to 4095 balance range. With no answer queued, the driver
                ' clicks the first button of the error box that Save shows.
                driver.Grid(0).Item("Balance", 0).Value = "-1"
                driver.Form.SaveToolStripMenuItem.PerformClick()
                ' "OK" answers Save As's range error before any dialog opens, so the queued file
                ' name is never used.
                driver.Answers.Enqueue("OK")
                driver.Answers.Enqueue(fileName & ".other")
                driver.Form.SaveAsToolStripMenuItem.PerformClick()
                ' Two overwrite questions, the range error from Save and the one from Save As make
                ' four messages.
                Assert.AreEqual(4, driver.Messages.Count)
                StringAssert.Contains("Value must be an integer from 0 to 4095", driver.Messages(3))
                Assert.IsFalse(File.Exists(fileName & ".other"))
            End Using
        Finally
            File.Delete(fileName)
        End Try
    End Sub
End Class
