''' <summary>
''' Editing through formMain: the column menus, copying one channel, and the checks that keep bad
''' settings from the cards.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class EditTests

    <Test>
    Public Sub ColumnMenuItemGoesIntoEveryRowWithASelectedCell()
        Using driver As New FormDriver("0:3")
            driver.Form.buttonGetInstruments.PerformClick()
            Dim grid = driver.Grid(0)
            ' The current cell is cleared first, so only the two cells set below count as
            ' selected.
            grid.CurrentCell = Nothing
            grid.ClearSelection()
            grid.Item("Gain", 0).Selected = True
            grid.Item("Name", 2).Selected = True
            ' The filter goes into rows 0 and 2, the rows holding a selected cell, whichever
            ' column that cell is in. Rows 1 and 3 keep "Bypass", and Gain stays "1" although one
            ' of its cells was selected.
            FormDriver.ClickMenuItem(driver.Form.contextMenuFilter, "1 kHz")
            CollectionAssert.AreEqual({"1 kHz", "Bypass", "1 kHz", "Bypass"}, FormDriver.Column(grid, "Filter"))
            CollectionAssert.AreEqual({"1", "1", "1", "1"}, FormDriver.Column(grid, "Gain"))
        End Using
    End Sub

    ''' <summary>Row 2 of the first tab gets its own settings, then is copied by the given menu item.</summary>
    Private Shared Sub CopyRowTwo(ByVal driver As FormDriver, ByVal item As ToolStripMenuItem)
        driver.Form.buttonGetInstruments.PerformClick()
        Dim grid = driver.Grid(0)
        grid.Item("Name", 1).Value = "Strain"
        grid.Item("Gain", 1).Value = "10"
        grid.Item("Shunt", 1).Value = "Negative"
        grid.Item("Balance", 1).Value = "12"
        grid.CurrentCell = Nothing
        grid.ClearSelection()
        ' Only the Number cell of row index 1 is selected, which is the single-channel selection
        ' the copy items require.
        grid.Item("Number", 1).Selected = True
        item.PerformClick()
        ' Number and Name stay per row. Gain, shunt and balance of row 1 are copied to all four
        ' rows.
        CollectionAssert.AreEqual({"1", "2", "3", "4"}, FormDriver.Column(grid, "Number"))
        CollectionAssert.AreEqual({"Channel 1", "Strain", "Channel 3", "Channel 4"}, FormDriver.Column(grid, "Name"))
        CollectionAssert.AreEqual({"10", "10", "10", "10"}, FormDriver.Column(grid, "Gain"))
        CollectionAssert.AreEqual({"Negative", "Negative", "Negative", "Negative"}, FormDriver.Column(grid, "Shunt"))
        CollectionAssert.AreEqual({"12", "12", "12", "12"}, FormDriver.Column(grid, "Balance"))
    End Sub

    <Test>
    Public Sub ApplyToAllChannelsOnThisInstrumentCopiesTheSelectedRow()
        Using driver As New FormDriver("0:3 0:5")
            CopyRowTwo(driver, driver.Form.ApplyToAllChannelsToolStripMenuItem)
            ' The second card's grid is unchanged, so this item copies only within the first tab.
            CollectionAssert.AreEqual({"1", "1", "1", "1"}, FormDriver.Column(driver.Grid(1), "Gain"))
        End Using
    End Sub

    <Test>
    Public Sub ApplyToAllChannelsOnAllInstrumentsCopiesTheSelectedRow()
        Using driver As New FormDriver("0:3 0:5")
            CopyRowTwo(driver, driver.Form.ApplyToAllInstrumentToolStripMenuItem)
            ' The copy reaches the other card's gain but leaves that card's channel names alone.
            CollectionAssert.AreEqual({"10", "10", "10", "10"}, FormDriver.Column(driver.Grid(1), "Gain"))
            CollectionAssert.AreEqual({"Channel 1", "Channel 2", "Channel 3", "Channel 4"}, FormDriver.Column(driver.Grid(1), "Name"))
        End Using
    End Sub

    <Test>
    Public Sub CopyingAChannelNeedsOneCellOfTheChannelColumn()
        Using driver As New FormDriver("0:3")
            driver.Form.buttonGetInstruments.PerformClick()
            Dim grid = driver.Grid(0)
            grid.Item("Gain", 1).Value = "10"
            ' Each copy item is tried with three wrong selections in order: no cell, two Number
            ' cells, and one cell outside the Number column. Each gives its own message and copies
            ' nothing.
            For Each item In {driver.Form.ApplyToAllChannelsToolStripMenuItem, driver.Form.ApplyToAllInstrumentToolStripMenuItem}
                grid.CurrentCell = Nothing
                grid.ClearSelection()
                item.PerformClick()
                grid.Item("Number", 1).Selected = True
                grid.Item("Number", 2).Selected = True
                item.PerformClick()
                grid.ClearSelection()
                grid.Item("Gain", 1).Selected = True
                item.PerformClick()
            Next
            Dim expected = {"No channel is selected, please select only one channel",
                            "Multiple channels are selected, please select only one channel",
                            "No Channel selected, use first column for selection"}
            ' Both items give the same three messages in the same order, six in all.
            CollectionAssert.AreEqual(expected.Concat(expected), driver.Messages)
            ' Only row 1 keeps gain 10, so no refused copy changed the grid.
            CollectionAssert.AreEqual({"1", "10", "1", "1"}, FormDriver.Column(grid, "Gain"))
        End Using
    End Sub

    ''' <summary>
    ''' A case gives the cards, the column to change in row 2 of the second tab ("Name" means the
    ''' tab's instrument name, "" means none), an excitation type and text the first message
    ''' contains. The first case places two cards in slot 3 on different chassis.
    ''' </summary>
    <TestCase("0:3 1:3", "", "", "", "There are two amplifiers with the same slot number = 3")>
    <TestCase("0:3 0:5", "Name", "Instrument 3", "", "Two instruments have the same name of : Instrument 3")>
    <TestCase("0:3 0:5", "ExcValue", "abc", "Voltage", "Illegal characters in value")>
    <TestCase("0:3 0:5", "ExcValue", "0.0501", "Current", "Maximum setting for current excitation is 50 milliamps")>
    <TestCase("0:3 0:5", "ExcValue", "10.5", "Voltage", "Maximum setting for voltage excitation is + 10 volts")>
    <TestCase("0:3 0:5", "Balance", "12.5", "", "Illegal characters in value")>
    <TestCase("0:3 0:5", "Balance", "4096", "", "Value must be an integer from 0 to 4095")>
    Public Sub BadSettingsAreRefusedAndNothingIsSent(ByVal cards As String, ByVal column As String, ByVal value As String, ByVal excitationType As String, ByVal message As String)
        Using driver As New FormDriver(cards)
            driver.Form.buttonGetInstruments.PerformClick()
            Dim grid = driver.Grid(1)
            If column = "Name" Then
                driver.TabControl(1, "InstrumentNameTextbox").Text = value
            ElseIf column <> "" Then
                grid.Item(column, 2).Value = value
            End If
            If excitationType <> "" Then grid.Item("ExcType", 2).Value = excitationType
            ' The bad setting goes through Apply, the global calibrator and the tab's Apply. Each
            ' refuses with one message, three in all, and no calibrator command reaches any card.
            driver.Form.buttonApply.PerformClick()
            driver.Form.comboGlobalCal.SelectedItem = "+1 V"
            driver.Tabs().SelectedIndex = 1
            DirectCast(driver.TabControl(1, "LocalApplyButton"), Button).PerformClick()
            Assert.AreEqual(3, driver.Messages.Count)
            StringAssert.Contains(message, driver.Messages(0))
            Assert.IsEmpty(driver.Sent("pr8248_setCalibratorVoltage"))
        End Using
    End Sub
End Class
