''' <summary>
''' Builds and drives the main window, which shows one tab per 8248AU instrument, each holding
''' instrument settings and a grid of per-channel settings, and moves those settings between the
''' screen, configuration files and the hardware. A device collection comes from a driver scan (Get
''' Instruments) or a configuration file (File &gt; Open), and CreateUserInterface turns it into
''' tabs. The user edits the grids, and Apply or Save then runs CheckAllUserInterfaceSettings,
''' copies the grids back into the device objects and sends them to hardware or to a file. Tabs and
''' devices are paired only by slot number, held in each tab's Tag, and controls are found again by
''' their Name. A timer polls every device for excitation alarms.
''' </summary>
Public Class formMain
    'Defines the top level form and program. This is the startup form for the demonstration
    'program.

    'Main objects and data
    Dim gTabControl As System.Windows.Forms.TabControl
    ''' <summary>
    ''' The device objects currently shown. Get Instruments and File &gt; Open replace the whole
    ''' collection, each tab's Tag holds the Slot of one entry, and the apply, save and monitor code
    ''' all walk this collection. Load starts it empty, so the monitor and apply code find no
    ''' devices before a scan or open.
    ''' </summary>
    Dim gDeviceCollection As deviceCollection8248AU
    ''' <summary>
    ''' True once a collection has been shown on screen. While True, Get Instruments and File &gt;
    ''' Open first ask the user to leave the current configuration and then close every current
    ''' device. Paths that keep the old screen leave it as it is.
    ''' </summary>
    Dim gActiveConfiguration As Boolean = False

    ''' <summary>
    ''' Written by GetCurrentHardwareConfiguration: reset to False on each call and set True when
    ''' the driver scan throws. In the shown code it is read only inside that method, to skip the
    ''' per-session queries.
    ''' </summary>
    Dim gDemoMode As Boolean = False
    Dim gHardwareMatchesConfiguration As Boolean = False

    ''' <summary>
    ''' Rebuilds the screen from a fresh driver scan. It optionally leaves the current
    ''' configuration, scans for devices, then opens and resets each one. Only when all of them
    ''' succeed does it replace gDeviceCollection and build tabs and apply controls. With no devices
    ''' found, only a message is shown and the flags stay unchanged.
    ''' </summary>
    Private Sub buttonGetInstruments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonGetInstruments.Click
        'This routine called to find and open all 8248 device and display them on the left of the screen as separate tabs.

        'Check to see if already have an active configuration, if so need to close all
        If (gActiveConfiguration) Then
            Dim proceed As Boolean
            ' A No answer leaves the current devices open and the screen unchanged.
            proceed = AskToGetNewConfiguration()
            If (proceed = False) Then
                Exit Sub
            End If
            ' Closed before a new collection is built. The old device objects are not reused, and
            ' the apply controls stay disabled until a new collection is opened.
            For Each single8248AU As device8248AU In gDeviceCollection
                single8248AU.CloseDevice()
            Next
            DisableApplyButtons()
        End If

        'Get a new set of devices and populates the tabs
        Dim newDeviceCollection As New deviceCollection8248AU
        Dim result As Boolean

        newDeviceCollection.Clear()
        ' Fills the new collection with one device per instrument the driver reports. That method
        ' closes each driver session after reading the slot and resource string, so every device
        ' is opened again below by its resource string.
        GetCurrentHardwareConfiguration(newDeviceCollection)

        'Check for no hardware found
        'Open all instruments
        If (newDeviceCollection.Count > 0) Then
            For Each single8248AU As device8248AU In newDeviceCollection
                ' The first open or reset that fails shows a message and returns. At that point
                ' gDeviceCollection and the tabs have not been replaced and gActiveConfiguration
                ' keeps its value.
                result = single8248AU.OpenDeviceByResourceString()
                If (result = False) Then
                    MessageBox.Show("Error opening instruments", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                result = single8248AU.ResetDevice()
                If (result = False) Then
                    MessageBox.Show("Error resetting instruments", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            Next

            'Read the configuration
            ' gDeviceCollection must be replaced before CreateUserInterface, which builds the tabs
            ' from it. EnableApplyButtons must come after, because it looks up the apply button
            ' inside each new tab.
            gDeviceCollection = newDeviceCollection
            CreateUserInterface()
            EnableApplyButtons()

            ' CreateUserInterface orders tabs by slot, so index 0 is the lowest slot.
            gTabControl.SelectTab(0)
            gActiveConfiguration = True
        Else
            'Notify no devices were located
            MessageBox.Show("No devices were located", "No Devices", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' The End statement stops the program at once, so form closing events do not run and device
    ''' sessions are not closed here.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        'Ends the program  completely
        End
    End Sub
    ''' <summary>
    ''' Copies one channel's settings to every other channel of the same instrument. The context
    ''' menu holding this item is attached to the Channel column in CreateUserInterface, which is
    ''' why the chosen cell has to sit in column 0.
    ''' </summary>
    Private Sub ApplyToAllChannelsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyToAllChannelsToolStripMenuItem.Click
        'Copies the selected value to all channels on the same module

        Dim grid As DataGridView
        Dim currentTab As TabPage
        currentTab = gTabControl.SelectedTab
        ' The grid was given the name channelGrid in CreateUserInterface. Find searches the tab's
        ' nested panels, and the first match is taken.
        grid = currentTab.Controls.Find("channelGrid", True)(0)
        If (grid Is Nothing) Then
            MessageBox.Show("Application error .. could not find named datagridview", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'Check for current row/column
        Dim indexingCell As System.Windows.Forms.DataGridViewCell
        Dim row As Integer
        Dim selection As DataGridViewSelectedCellCollection = grid.SelectedCells
        Dim cellCount As Integer = selection.Count
        ' Exactly one selected cell is required, because the grid allows multi-select and the
        ' source row must be unambiguous.
        If (cellCount = 0) Then
            MessageBox.Show("No channel is selected, please select only one channel", "Invalid Selection", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        ElseIf (cellCount > 1) Then
            MessageBox.Show("Multiple channels are selected, please select only one channel", "Invalid Selection", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        Else
            indexingCell = selection(0)
        End If
        Dim column As Integer
        row = indexingCell.RowIndex
        column = indexingCell.ColumnIndex
        'If column is not 0, complain
        If (column <> 0) Then
            MessageBox.Show("No Channel selected, use first column for selection", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'Copy the data to the rest
        Dim gain As String
        Dim mux As String
        Dim filter As String
        Dim excType As String
        Dim excValue As String
        Dim sense As String
        Dim completion As String
        Dim balance As String
        Dim shuntCal As String
        Dim buffer As String

        ' Reads the ten setting columns of the chosen row. The Number and Name columns are not
        ' copied, so channel numbers and logical names stay unique per row.
        gain = grid.Item("Gain", row).Value
        mux = grid.Item("Mux", row).Value
        filter = grid.Item("Filter", row).Value
        excType = grid.Item("ExcType", row).Value
        excValue = grid.Item("ExcValue", row).Value
        sense = grid.Item("Sense", row).Value
        completion = grid.Item("Completion", row).Value
        balance = grid.Item("Balance", row).Value
        shuntCal = grid.Item("Shunt", row).Value
        buffer = grid.Item("Buffer", row).Value

        ' Every row except the source gets the values. For example, with row 2 chosen in a
        ' four-row grid, rows 0, 1 and 3 receive row 2's settings.
        For r = 0 To grid.RowCount - 1
            If (r <> row) Then
                grid.Item("Gain", r).Value = gain
                grid.Item("Mux", r).Value = mux
                grid.Item("Filter", r).Value = filter
                grid.Item("ExcType", r).Value = excType
                grid.Item("ExcValue", r).Value = excValue
                grid.Item("Sense", r).Value = sense
                grid.Item("Completion", r).Value = completion
                grid.Item("Balance", r).Value = balance
                grid.Item("Shunt", r).Value = shuntCal
                grid.Item("Buffer", r).Value = buffer
            End If
        Next
    End Sub

    ''' <summary>
    ''' Does what the per-instrument apply does, then writes the same ten values into every row of
    ''' every other tab's grid. This copies one channel's settings to all channels of all
    ''' instruments.
    ''' </summary>
    Private Sub ApplyToAllInstrumentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyToAllInstrumentToolStripMenuItem.Click
        'Copies the selected value to all channels on all modules

        Dim grid As DataGridView
        Dim currentTab As TabPage
        Dim activeTabIndex As Integer
        Dim otherTab As TabPage
        currentTab = gTabControl.SelectedTab
        ' The selected index lets the tab loop below skip the active tab, whose grid the first
        ' loop has already filled.
        activeTabIndex = gTabControl.SelectedIndex
        grid = currentTab.Controls.Find("channelGrid", True)(0)
        If (grid Is Nothing) Then
            MessageBox.Show("Application error .. could not find named datagridview", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'Check for current row/column
        Dim indexingCell As System.Windows.Forms.DataGridViewCell
        Dim row As Integer
        Dim selection As DataGridViewSelectedCellCollection = grid.SelectedCells
        Dim cellCount As Integer = selection.Count
        If (cellCount = 0) Then
            MessageBox.Show("No channel is selected, please select only one channel", "Invalid Selection", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        ElseIf (cellCount > 1) Then
            MessageBox.Show("Multiple channels are selected, please select only one channel", "Invalid Selection", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        Else
            indexingCell = selection(0)
        End If

        Dim column As Integer
        row = indexingCell.RowIndex
        column = indexingCell.ColumnIndex
        'If column is not 0, complain
        If (column <> 0) Then
            MessageBox.Show("No Channel selected, use first column for selection", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        'Copy the data to the rest
        Dim gain As String
        Dim mux As String
        Dim filter As String
        Dim excType As String
        Dim excValue As String
        Dim sense As String
        Dim completion As String
        Dim balance As String
        Dim shuntCal As String
        Dim buffer As String

        gain = grid.Item("Gain", row).Value
        mux = grid.Item("Mux", row).Value
        filter = grid.Item("Filter", row).Value
        excType = grid.Item("ExcType", row).Value
        excValue = grid.Item("ExcValue", row).Value
        sense = grid.Item("Sense", row).Value
        completion = grid.Item("Completion", row).Value
        balance = grid.Item("Balance", row).Value
        shuntCal = grid.Item("Shunt", row).Value
        buffer = grid.Item("Buffer", row).Value

        For r = 0 To grid.RowCount - 1
            If (r <> row) Then
                grid.Item("Gain", r).Value = gain
                grid.Item("Mux", r).Value = mux
                grid.Item("Filter", r).Value = filter
                grid.Item("ExcType", r).Value = excType
                grid.Item("ExcValue", r).Value = excValue
                grid.Item("Sense", r).Value = sense
                grid.Item("Completion", r).Value = completion
                grid.Item("Balance", r).Value = balance
                grid.Item("Shunt", r).Value = shuntCal
                grid.Item("Buffer", r).Value = buffer
            End If
        Next

        Dim otherGrid As DataGridView
        Dim index As Integer
        index = 0
        ' index counts tabs in TabPages order, so it can be matched against SelectedIndex.
        For Each otherTab In gTabControl.TabPages
            If (index <> activeTabIndex) Then
                otherGrid = otherTab.Controls.Find("channelGrid", True)(0)
                If (otherGrid Is Nothing) Then
                    MessageBox.Show("Application error .. could not find named datagridview", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' Unlike the active grid, no row is skipped here, because none of these rows is
                ' the source.
                For r = 0 To otherGrid.RowCount - 1
                    otherGrid.Item("Gain", r).Value = gain
                    otherGrid.Item("Mux", r).Value = mux
                    otherGrid.Item("Filter", r).Value = filter
                    otherGrid.Item("ExcType", r).Value = excType
                    otherGrid.Item("ExcValue", r).Value = excValue
                    otherGrid.Item("Sense", r).Value = sense
                    otherGrid.Item("Completion", r).Value = completion
                    otherGrid.Item("Balance", r).Value = balance
                    otherGrid.Item("Shunt", r).Value = shuntCal
                    otherGrid.Item("Buffer", r).Value = buffer
                Next

            End If
            index = index + 1
        Next
    End Sub

    ''' <summary>
    ''' Wired by the designer but empty; closing the gain menu has no effect of its own.
    ''' </summary>
    Private Sub contextMenuGain_Closing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles contextMenuGain.Closing
    End Sub
    ''' <summary>
    ''' Writes the clicked menu text into the Gain column of each row that has any selected cell,
    ''' whatever column that cell is in. For example, selecting Filter cells in rows 1 and 3 and
    ''' choosing a gain sets Gain in rows 1 and 3. Two selected cells in one row write the same
    ''' value twice. The menu items are text taken from the first device's gain selections.
    ''' </summary>
    Private Sub contextMenuGain_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles contextMenuGain.ItemClicked
        Dim item As String = e.ClickedItem.Text
        Dim grid As DataGridView
        Dim currentTab As TabPage
        currentTab = gTabControl.SelectedTab
        grid = currentTab.Controls.Find("channelGrid", True)(0)
        If (grid Is Nothing) Then
            MessageBox.Show("Application error .. could not find named datagridview", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim selection As DataGridViewSelectedCellCollection = grid.SelectedCells
        Dim indexingCell As System.Windows.Forms.DataGridViewCell
        Dim row As Integer
        For Each indexingCell In selection
            row = indexingCell.RowIndex
            grid.Item("Gain", row).Value = item
        Next
        ' Ending the edit and clearing the current cell make the grid leave edit mode, so an open
        ' combo editor does not keep showing its old value over the new one.
        grid.EndEdit()              'This change the current edit control to not edit
        grid.CurrentCell = Nothing  'This changes the focus off the current cell
    End Sub

    ''' <summary>
    ''' Startup: begins with an empty device collection, fills the two global combo boxes, sets
    ''' tooltips and puts the excitation monitor into its Off state.
    ''' </summary>
    Private Sub formMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim item As String
        Dim instrument As device8248AU
        Dim channel As channel8248AU
        Dim option_item As String

        gDeviceCollection = New deviceCollection8248AU
        gDeviceCollection.Clear()
        'Populate the global controls with known types
        comboGlobalShunt.Items.Clear()
        ' A new channel and a new device are built here only to read their fixed selection lists;
        ' they are never added to the collection.
        channel = New channel8248AU
        For Each item In channel.ShuntCalibrationSelections
            comboGlobalShunt.Items.Add(item)
        Next

        'Populate the global controls with known types
        comboGlobalCal.Items.Clear()
        instrument = New device8248AU
        For Each option_item In instrument.CalibratorSelections
            comboGlobalCal.Items.Add(option_item)
        Next
        ' Sizing the drop-down to the list length shows every calibrator choice without scrolling.
        comboGlobalCal.MaxDropDownItems = instrument.CalibratorSelections.Length

        SetupTooltips()

        ' Sets the monitor button and indicator to Off and disables the poll timer before any
        ' device exists.
        TurnExcitationMonitorOff()
    End Sub

    ''' <summary>
    ''' Same pattern as the gain menu handler, applied to the Mux (Input) column of each row with a
    ''' selected cell.
    ''' </summary>
    Private Sub contextMenuMux_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles contextMenuMux.ItemClicked
        Dim item As String = e.ClickedItem.Text
        Dim grid As DataGridView
        Dim currentTab As TabPage
        currentTab = gTabControl.SelectedTab
        grid = currentTab.Controls.Find("channelGrid", True)(0)
        If (grid Is Nothing) Then
            MessageBox.Show("Application error .. could not find named datagridview", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim selection As DataGridViewSelectedCellCollection = grid.SelectedCells
        Dim indexingCell As System.Windows.Forms.DataGridViewCell
        Dim row As Integer
        For Each indexingCell In selection
            row = indexingCell.RowIndex
            grid.Item("Mux", row).Value = item
        Next
        grid.EndEdit()              'This change the current edit control to not edit
        grid.CurrentCell = Nothing  'This changes the focus off the current cell
    End Sub
    ''' <summary>
    ''' Same pattern as the gain menu handler, writing the chosen filter text into the Filter column
    ''' of each selected row.
    ''' </summary>
    Private Sub contextMenuFilter_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles contextMenuFilter.ItemClicked
        Dim item As String = e.ClickedItem.Text
        Dim grid As DataGridView
        Dim currentTab As TabPage
        currentTab = gTabControl.SelectedTab
        grid = currentTab.Controls.Find("channelGrid", True)(0)
        If (grid Is Nothing) Then
            MessageBox.Show("Application error .. could not find named datagridview", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim selection As DataGridViewSelectedCellCollection = grid.SelectedCells
        Dim indexingCell As System.Windows.Forms.DataGridViewCell
        Dim row As Integer
        For Each indexingCell In selection
            row = indexingCell.RowIndex
            grid.Item("Filter", row).Value = item
        Next
        grid.EndEdit()              'This change the current edit control to not edit
        grid.CurrentCell = Nothing  'This changes the focus off the current cell
    End Sub

    ''' <summary>
    ''' Same pattern as the gain menu handler, writing the chosen excitation type into the ExcType
    ''' column of each selected row.
    ''' </summary>
    Private Sub contextMenuExcType_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles contextMenuExcType.ItemClicked
        Dim item As String = e.ClickedItem.Text
        Dim grid As DataGridView
        Dim currentTab As TabPage
        currentTab = gTabControl.SelectedTab
        grid = currentTab.Controls.Find("channelGrid", True)(0)
        If (grid Is Nothing) Then
            MessageBox.Show("Application error .. could not find named datagridview", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim selection As DataGridViewSelectedCellCollection = grid.SelectedCells
        Dim indexingCell As System.Windows.Forms.DataGridViewCell
        Dim row As Integer
        For Each indexingCell In selection
            row = indexingCell.RowIndex
            grid.Item("ExcType", row).Value = item
        Next
        grid.EndEdit()              'This change the current edit control to not edit
        grid.CurrentCell = Nothing  'This changes the focus off the current cell
    End Sub

    ''' <summary>
    ''' Same pattern as the gain menu handler, writing the chosen sense option into the Sense column
    ''' of each selected row.
    ''' </summary>
    Private Sub contextMenuSense_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles contextMenuSense.ItemClicked
        Dim item As String = e.ClickedItem.Text
        Dim grid As DataGridView
        Dim currentTab As TabPage
        currentTab = gTabControl.SelectedTab
        grid = currentTab.Controls.Find("channelGrid", True)(0)
        If (grid Is Nothing) Then
            MessageBox.Show("Application error .. could not find named datagridview", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim selection As DataGridViewSelectedCellCollection = grid.SelectedCells
        Dim indexingCell As System.Windows.Forms.DataGridViewCell
        Dim row As Integer
        For Each indexingCell In selection
            row = indexingCell.RowIndex
            grid.Item("Sense", row).Value = item
        Next
        grid.EndEdit()              'This change the current edit control to not edit
        grid.CurrentCell = Nothing  'This changes the focus off the current cell
    End Sub

    ''' <summary>
    ''' Same pattern as the gain menu handler, writing the chosen completion option into the
    ''' Completion column of each selected row.
    ''' </summary>
    Private Sub contextMenuCompletion_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles contextMenuCompletion.ItemClicked
        Dim item As String = e.ClickedItem.Text
        Dim grid As DataGridView
        Dim currentTab As TabPage
        currentTab = gTabControl.SelectedTab
        grid = currentTab.Controls.Find("channelGrid", True)(0)
        If (grid Is Nothing) Then
            MessageBox.Show("Application error .. could not find named datagridview", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim selection As DataGridViewSelectedCellCollection = grid.SelectedCells
        Dim indexingCell As System.Windows.Forms.DataGridViewCell
        Dim row As Integer
        For Each indexingCell In selection
            row = indexingCell.RowIndex
            grid.Item("Completion", row).Value = item
        Next
        grid.EndEdit()              'This change the current edit control to not edit
        grid.CurrentCell = Nothing  'This changes the focus off the current cell
    End Sub

    ''' <summary>
    ''' Same pattern as the gain menu handler, writing the chosen buffer option into the Buffer
    ''' column of each selected row.
    ''' </summary>
    Private Sub contextMenuBuffer_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles contextMenuBuffer.ItemClicked
        Dim item As String = e.ClickedItem.Text
        Dim grid As DataGridView
        Dim currentTab As TabPage
        currentTab = gTabControl.SelectedTab
        grid = currentTab.Controls.Find("channelGrid", True)(0)
        If (grid Is Nothing) Then
            MessageBox.Show("Application error .. could not find named datagridview", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim selection As DataGridViewSelectedCellCollection = grid.SelectedCells
        Dim indexingCell As System.Windows.Forms.DataGridViewCell
        Dim row As Integer
        For Each indexingCell In selection
            row = indexingCell.RowIndex
            grid.Item("Buffer", row).Value = item
        Next
        grid.EndEdit()              'This change the current edit control to not edit
        grid.CurrentCell = Nothing  'This changes the focus off the current cell

    End Sub
    ''' <summary>
    ''' Same pattern as the gain menu handler, writing the chosen polarity into the Shunt column of
    ''' each selected row.
    ''' </summary>
    Private Sub contextMenuShunt_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles contextMenuShunt.ItemClicked
        Dim item As String = e.ClickedItem.Text
        Dim grid As DataGridView
        Dim currentTab As TabPage
        currentTab = gTabControl.SelectedTab
        grid = currentTab.Controls.Find("channelGrid", True)(0)
        If (grid Is Nothing) Then
            MessageBox.Show("Application error .. could not find named datagridview", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim selection As DataGridViewSelectedCellCollection = grid.SelectedCells
        Dim indexingCell As System.Windows.Forms.DataGridViewCell
        Dim row As Integer
        For Each indexingCell In selection
            row = indexingCell.RowIndex
            grid.Item("Shunt", row).Value = item
        Next
        grid.EndEdit()              'This change the current edit control to not edit
        grid.CurrentCell = Nothing  'This changes the focus off the current cell

    End Sub

    ''' <summary>
    ''' This and the next two handlers are attached to every grid in CreateUserInterface but have
    ''' empty bodies.
    ''' </summary>
    Private Sub GridCurrentCellChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Private Sub GridCellValueChangedEventHandler(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
    End Sub

    Private Sub GridCellEditEndEventHandler(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
    End Sub

    ''' <summary>
    ''' The form-level Apply sends every device's settings to hardware. Each tab's own Apply button
    ''' goes through ApplyButtonClickHandler, which sends only that tab's device.
    ''' </summary>
    Private Sub buttonApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonApply.Click
        ApplyAllSettings()
    End Sub

    ''' <summary>
    ''' The grid reuses one combo box editing control for many cells. Removing the handler before
    ''' adding it keeps exactly one subscription, however many times the editor is shown.
    ''' </summary>
    Private Sub GridEditingControlShowingEventHandler(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        Dim cb As ComboBox = TryCast(e.Control, ComboBox)
        If cb IsNot Nothing Then
            RemoveHandler cb.SelectionChangeCommitted, AddressOf ComboBox_SelectionChangeCommitted
            AddHandler cb.SelectionChangeCommitted, AddressOf ComboBox_SelectionChangeCommitted
        End If
    End Sub
    Private Sub ComboBox_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs)
        'Combobox has changed
    End Sub
    ''' <summary>
    ''' Per-tab apply. It validates and copies every tab into the device objects, but then calls
    ''' SetSettingsToHardware only for the device whose Slot equals the selected tab's Tag.
    ''' </summary>
    Private Sub ApplyButtonClickHandler(ByVal sender As Object, ByVal e As EventArgs)
        Dim result As Boolean
        result = CheckAllUserInterfaceSettings()
        If (result) Then
            'Copy all user selections from the UI to the Device Objects
            CopyUserInterfaceSettingsToDevices()
            'Apply the Device Object settings of the selected tab to the hardware
            Dim correctInstrument As Integer
            Dim selectedTab As TabPage
            selectedTab = gTabControl.SelectedTab
            ' correctInstrument counts devices until the slot matches. For example, with slots 3,
            ' 5 and 7 in the collection and a tab Tag of 5, it stops at 1, the second entry.
            correctInstrument = 0
            For Each singleDevice As device8248AU In gDeviceCollection
                If (singleDevice.Slot = Val(selectedTab.Tag)) Then
                    Exit For
                Else
                    correctInstrument = correctInstrument + 1
                End If
            Next
            Dim single8248AU As device8248AU = gDeviceCollection(correctInstrument)
            single8248AU.SetSettingsToHardware()
        End If
    End Sub

    ''' <summary>
    ''' Opens a configuration file and reconciles it with the live hardware by chassis and slot.
    ''' When the two sets match exactly, the file's devices are shown, opened and reset. Otherwise
    ''' the mismatch form lets the user match, merge, show the whole file or cancel. Every path that
    ''' shows nothing new reopens the devices closed at the start.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        'Called on open it does the following.
        'Has user select a configuration log file. It then reads the file into
        'a new device collection container and verifies that the results match
        'the current system hardware. If the two DO NOT match, the user is offered 
        'choices allowing them to match configuration file to hardware
        'or hardware to configuration file.


        'Check to see if already have an active configuration, if so need to close all
        Dim getNewConfig As Boolean
        Dim device1 As device8248AU
        Dim configChassis As Integer
        Dim device2 As device8248AU
        Dim configSlot As Integer
        Dim hardwareChassis As Integer
        Dim hardwareSlot As Integer
        Dim failureMessage As String = ""
        Dim failureMessage2 As String = ""
        Dim mismatchResult As String = ""
        ' Leaving the current configuration closes its devices before the file is even chosen.
        ' Each exit that keeps the old screen reopens them through OpenShownDevicesAgain.
        If (gActiveConfiguration) Then
            getNewConfig = AskToGetNewConfiguration()
            If (getNewConfig = False) Then
                Exit Sub
            End If
            For Each single8248AU As device8248AU In gDeviceCollection
                single8248AU.CloseDevice()
            Next
        End If

        'Allow the user to read new system configurations
        Dim dlg As System.Windows.Forms.OpenFileDialog
        Dim configDirectory As String

        dlg = New System.Windows.Forms.OpenFileDialog
        failureMessage = ""
        failureMessage2 = ""
        dlg.Filter = "Configuration files (*.cfg)|*.cfg|All files (*.*)|*.*"
        ' The dialog starts at the directory and file name saved by the last Open or Save As.
        dlg.InitialDirectory = My.Settings.LastDefaultSaveDirectory
        dlg.FileName = My.Settings.LastConfigurationFilename
        dlg.DefaultExt = "cfg"
        Dim rtn As DialogResult = dlg.ShowDialog()
        If rtn = DialogResult.OK Then
            'A file has been selected
            Dim filename As String
            filename = dlg.FileName
            configDirectory = System.IO.Path.GetDirectoryName(filename)
            ' The chosen path is saved to settings before the file is read. A later plain Save
            ' writes to this same file.
            My.Settings.LastDefaultSaveDirectory = configDirectory
            My.Settings.LastConfigurationFilename = filename
            My.Settings.Save()

            'Create a device collection of the selected configuration
            'then create another device collection set to the system hardware
            'compare the two, and if they match continue with loading
            'if they DO NOT match gather user input to determine outcome


            Dim configFileCollection As New deviceCollection8248AU
            ' The file's devices are read into their own collection, so the shown collection is
            ' untouched until a choice has been made.
            configFileCollection.ReadConfiguration(filename)

            'Get the currently connected hardware
            Dim currentHardwareCollection As New deviceCollection8248AU
            ' Takes a second snapshot of the live hardware for the comparison; its sessions are
            ' already closed by GetCurrentHardwareConfiguration.
            GetCurrentHardwareConfiguration(currentHardwareCollection)

            'Perform a comparison

            'Check that all of the configuration file info are represented in the hardware collection
            For Each singleDeviceConfig As device8248AU In configFileCollection
                configChassis = singleDeviceConfig.Chassis()
                configSlot = singleDeviceConfig.Slot()
                For Each singleDeviceHardware As device8248AU In currentHardwareCollection
                    hardwareChassis = singleDeviceHardware.Chassis()
                    hardwareSlot = singleDeviceHardware.Slot()
                    If (hardwareChassis = configChassis And hardwareSlot = configSlot) Then
                        ' The matching hardware's resource string is copied into the file device.
                        ' This lets the MATCHES and MERGE paths, and an exact match, open file
                        ' devices later with OpenDeviceByResourceString.
                        singleDeviceConfig.ResourceString = singleDeviceHardware.ResourceString
                        GoTo SameSlot
                    End If
                Next
                ' The heading is added only before the first failure line, so an empty
                ' failureMessage means every file device was found.
                If (failureMessage = "") Then
                    failureMessage = "Configuration File to Hardware Comparison..."
                End If
                failureMessage = failureMessage & vbCrLf & "Configuration file: Chassis(" & configChassis.ToString & ") Slot(" & configSlot.ToString & ") not located in hardware"
SameSlot:
            Next

            'Check that hardware is represented in the configuration file
            For Each singleDeviceHardware As device8248AU In currentHardwareCollection
                hardwareChassis = singleDeviceHardware.Chassis()
                hardwareSlot = singleDeviceHardware.Slot()
                For Each singleDeviceConfig As device8248AU In configFileCollection
                    configChassis = singleDeviceConfig.Chassis()
                    configSlot = singleDeviceConfig.Slot()
                    If (hardwareChassis = configChassis And hardwareSlot = configSlot) Then
                        GoTo SameSlot2
                    End If
                Next
                If (failureMessage2 = "") Then
                    failureMessage2 = "Hardware Comparison to Configuration File Comparison..."
                End If
                failureMessage2 = failureMessage2 & vbCrLf & "Hardware: Chassis(" & hardwareChassis.ToString & ") Slot(" & hardwareSlot.ToString & ") not located in configuration file"
SameSlot2:
            Next

            'Perform an action based on the comparison
            If (failureMessage2 = "" And failureMessage = "") Then
                If (configFileCollection.Count = 0) Then GoTo NoDevices
                gDeviceCollection = configFileCollection
                CreateUserInterface()
                EnableApplyButtons()
                'Open and reset every instrument
                For Each single8248AU As device8248AU In gDeviceCollection
                    ' In this path the devices are opened and reset only after the tabs and apply
                    ' controls exist, the reverse of the Get Instruments order.
                    single8248AU.OpenDeviceByResourceString()
                    single8248AU.ResetDevice()
                Next
                gTabControl.SelectTab(0)

            Else
                'Create the mismatch form and fill it with information
                Dim mismatchForm As New formMismatches
                If (failureMessage <> "") Then
                    mismatchForm.textComparison.Text = failureMessage
                    mismatchForm.textComparison.Text &= vbCrLf
                End If
                If (failureMessage2 <> "") Then
                    mismatchForm.textComparison.Text &= vbCrLf
                End If
                mismatchForm.textComparison.Text &= failureMessage2
                mismatchForm.ShowDialog()
                ' The mismatch form reports the user's choice through its Tag as one of the
                ' strings tested below. Any other value is treated like CANCEL.
                mismatchResult = mismatchForm.Tag
                Select Case mismatchResult
                    ' MATCHES keeps only the file devices whose chassis and slot exist in
                    ' hardware, with the file's settings. File entries missing from hardware are
                    ' dropped, and hardware missing from the file is not shown.
                    Case "MATCHES"
                        Dim outputConfig As New deviceCollection8248AU
                        For Each device1 In configFileCollection
                            configChassis = device1.Chassis()
                            configSlot = device1.Slot()
                            For Each device2 In currentHardwareCollection
                                hardwareChassis = device2.Chassis()
                                hardwareSlot = device2.Slot()
                                If (hardwareChassis = configChassis And hardwareSlot = configSlot) Then
                                    ' The file's own device object is added, carrying the resource
                                    ' string copied during the first comparison. It is added once
                                    ' for each hardware entry with the same chassis and slot.
                                    outputConfig.Add(device1)
                                End If
                            Next
                        Next
                        If (outputConfig.Count = 0) Then GoTo NoDevices
                        gDeviceCollection = outputConfig
                        CreateUserInterface()
                        EnableApplyButtons()
                        'Open and reset every instrument
                        For Each single8248AU As device8248AU In gDeviceCollection
                            single8248AU.OpenDeviceByResourceString()
                            single8248AU.ResetDevice()
                        Next
                        gTabControl.SelectTab(0)
                    ' MERGE keeps file devices that exist in hardware with their file settings. It
                    ' then adds each hardware device that is absent from the file, with that
                    ' device's default settings and its scanned resource string. File entries
                    ' missing from hardware are dropped.
                    Case "MERGE"
                        'Place all config file settings and then place the hardwarecollection setting that do not appear 
                        'in the config file
                        Dim outputConfig As New deviceCollection8248AU
                        For Each device1 In configFileCollection
                            configChassis = device1.Chassis()
                            configSlot = device1.Slot()
                            For Each device2 In currentHardwareCollection
                                hardwareChassis = device2.Chassis()
                                hardwareSlot = device2.Slot()
                                If (hardwareChassis = configChassis And hardwareSlot = configSlot) Then
                                    outputConfig.Add(device1)
                                End If
                            Next
                        Next
                        ' GoTo AlreadyAdded skips any hardware device that the file already
                        ' describes, so that slot is not added twice.
                        For Each device2 In currentHardwareCollection
                            hardwareChassis = device2.Chassis()
                            hardwareSlot = device2.Slot()
                            For Each device1 In configFileCollection
                                configChassis = device1.Chassis()
                                configSlot = device1.Slot()
                                If (hardwareChassis = configChassis And hardwareSlot = configSlot) Then
                                    GoTo AlreadyAdded
                                End If
                            Next
                            outputConfig.Add(device2)
AlreadyAdded:
                            'do nothing as it is already in
                        Next
                        If (outputConfig.Count = 0) Then GoTo NoDevices
                        gDeviceCollection = outputConfig
                        CreateUserInterface()
                        EnableApplyButtons()
                        'Open and reset every instrument
                        For Each single8248AU As device8248AU In gDeviceCollection
                            single8248AU.OpenDeviceByResourceString()
                            single8248AU.ResetDevice()
                        Next
                        gTabControl.SelectTab(0)
                    ' ALLCONFIG shows every file device, including ones with no hardware. These
                    ' devices are not opened and the apply controls are disabled, so the settings
                    ' can be viewed, edited and saved but not sent to hardware.
                    Case "ALLCONFIG"
                        If (configFileCollection.Count = 0) Then GoTo NoDevices
                        gDeviceCollection = configFileCollection
                        CreateUserInterface()
                        DisableApplyButtons()

                        gTabControl.SelectTab(0)
                    ' CANCEL and any other answer leave the previous tabs on screen and reopen
                    ' their devices. gActiveConfiguration is left unchanged.
                    Case "CANCEL"
                        'Keep the configuration on screen
                        OpenShownDevicesAgain()
                        Exit Sub
                    Case Else
                        'Keep the configuration on screen
                        OpenShownDevicesAgain()
                        Exit Sub
                End Select
            End If
        Else
            ' The file dialog was cancelled, so the old screen stays and its devices are reopened.
            OpenShownDevicesAgain()
            Exit Sub
        End If
        ' Reached only after a new collection has been shown, whether exactly matched, MATCHES,
        ' MERGE or ALLCONFIG.
        gActiveConfiguration = True
        Exit Sub
' Reached when the chosen outcome leaves no devices. gDeviceCollection still holds the old
' collection, because each path jumps here before assigning it.
NoDevices:
        'Nothing to show, so the configuration on screen stays
        MessageBox.Show("No devices were located", "No Devices", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        OpenShownDevicesAgain()
    End Sub

    ''' <summary>
    ''' File > Open closes the devices on screen before it reads a file. When it then shows nothing
    ''' new, they are opened again. Disabled apply controls mean they were never opened.
    ''' </summary>
    Private Sub OpenShownDevicesAgain()
        ' buttonApply is enabled only while the shown collection came from Get Instruments or a
        ' path that opened its devices. After ALLCONFIG it is disabled, so nothing is reopened.
        If (buttonApply.Enabled) Then
            For Each single8248AU As device8248AU In gDeviceCollection
                single8248AU.OpenDeviceByResourceString()
            Next
        End If
    End Sub


    ''' <summary>
    ''' Replaces the whole tab area with one tab per device in gDeviceCollection, laid out as an
    ''' instrument panel above a channel grid. The grid's combo columns are filled from each
    ''' device's first channel. Controls get fixed names such as channelGrid, LocalApplyButton,
    ''' CalibratorComboBox and InstrumentNameTextbox, and the rest of the form finds them again by
    ''' those names. It neither enables nor disables the apply controls.
    ''' </summary>
    Private Sub CreateUserInterface()
        'Creates the default user interface using the device configuration information

        'Deletes all previously existing controls
        'Tab controls are deleted automattically

        Dim miscWidth As Integer
        ' Extra pixels added to measured combo column widths, leaving room for the drop-down
        ' arrow.
        miscWidth = 25

        Dim textColumnWidth As Integer
        textColumnWidth = 80

        'Locate and delete an existing tab control in main panel
        Dim tab As TabControl
        ' On the first build no MainTabControl exists, so indexing the empty Find result throws
        ' and the Catch simply continues.
        Try
            tab = Me.Controls.Find("MainTabControl", True)(0)
            If (tab IsNot Nothing) Then
                panelMain.Controls.Remove(tab)
                tab.Dispose()
            End If
        Catch
            'Nothing needs to be done
        End Try

        ' Layout is suspended while controls are added and resumed at the end, so the form lays
        ' out once.
        Me.SuspendLayout()
        'Creates a new Tab Control
        gTabControl = New TabControl
        gTabControl.Dock = DockStyle.Fill
        gTabControl.Name = "MainTabControl"
        panelMain.Controls.Add(gTabControl)

        Dim grid As DataGridView
        Dim buttonLocalApply As Button
        Dim comboSrc As ComboBox
        Dim labelCalibratorSource As Label
        Dim gridPanel As Panel
        Dim row_number As Integer
        Dim channel_number As Integer
        Dim width_value As Integer
        Dim columnWidth As Integer
        ' Each device gets a tab whose Text is "Slot n" and whose Tag is the slot.
        ' CheckAllUserInterfaceSettings parses the number back out of Text, while the apply and
        ' copy code match Tag against the device Slot.
        For Each instrument8248au As device8248AU In gDeviceCollection
            'Creates a new tab page per device
            Dim tabNew As New TabPage
            Dim pageLayout As TableLayoutPanel
            Dim globalPanel As Panel
            Dim labelModelNumber As Label
            Dim labelInstrumentName As Label
            Dim textboxInstrumentName As TextBox
            Dim labelResourceName As Label
            Dim labelResourceNameValue As Label

            'Populate the new tab page with items
            tabNew.Text = "Slot " & instrument8248au.Slot.ToString
            tabNew.Tag = instrument8248au.Slot
            'Create a new layout panel with a global information area at the top
            'and a channel area grid at the bottom
            pageLayout = New TableLayoutPanel
            pageLayout.RowCount = 2
            pageLayout.ColumnCount = 1
            ' The top row is a fixed 130 pixels for the instrument panel; the grid row takes all
            ' remaining height.
            pageLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 130.0F))
            pageLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
            pageLayout.Dock = DockStyle.Fill
            pageLayout.Name = "PanelLayout"
            tabNew.Controls.Add(pageLayout)
            'Create the global information area and channel area grid component
            globalPanel = New Panel
            globalPanel.Dock = DockStyle.Fill
            globalPanel.BorderStyle = BorderStyle.Fixed3D
            globalPanel.Name = "globalPanel"
            pageLayout.Controls.Add(globalPanel, 0, 0)
            gridPanel = New Panel
            gridPanel.Dock = DockStyle.Fill
            gridPanel.BorderStyle = BorderStyle.Fixed3D
            gridPanel.Name = "channelPanel"
            'add the panels to the top and bottom cell of the layout panel
            pageLayout.Controls.Add(gridPanel, 0, 1)

            labelInstrumentName = New Label
            labelInstrumentName.AutoSize = True
            labelInstrumentName.Location = New Point(22, 34)
            labelInstrumentName.Name = "Label1"
            labelInstrumentName.Size = New Size(87, 13)
            labelInstrumentName.TabIndex = 0
            labelInstrumentName.Text = "Instrument Name"
            textboxInstrumentName = New TextBox
            textboxInstrumentName.Location = New Point(132, 31)
            ' CheckAllUserInterfaceSettings and CopyUserInterfaceSettingsToDevices find this box
            ' by its name and read the instrument name from it.
            textboxInstrumentName.Name = "InstrumentNameTextbox"
            textboxInstrumentName.Size = New Size(128, 20)
            textboxInstrumentName.TabIndex = 1
            textboxInstrumentName.Text = instrument8248au.Name
            ToolTip.SetToolTip(textboxInstrumentName, "Set Instrument Name")

            labelResourceName = New Label
            labelResourceName.AutoSize = True
            labelResourceName.Location = New Point(327, 13)
            labelResourceName.Name = "Label5"
            labelResourceName.Size = New Size(136, 13)
            labelResourceName.TabIndex = 3
            labelResourceName.Text = "Instrument Resource Name"
            labelResourceNameValue = New Label
            labelResourceNameValue.AutoSize = True
            labelResourceNameValue.Location = New Point(481, 13)
            labelResourceNameValue.Name = "Label6"
            labelResourceNameValue.Size = New Size(93, 13)
            labelResourceNameValue.TabIndex = 3
            labelResourceNameValue.Text = instrument8248au.ResourceString


            labelModelNumber = New Label
            labelModelNumber.AutoSize = True
            labelModelNumber.Location = New Point(22, 13)
            labelModelNumber.Name = "Label3"
            labelModelNumber.Size = New Size(88, 13)
            labelModelNumber.Text = "Instrument Model"
            Dim labelModelValue As Label
            labelModelValue = New Label
            labelModelValue.AutoSize = True
            labelModelValue.Location = New Point(138, 13)
            labelModelValue.Name = "Label4"
            labelModelValue.Size = New Size(76, 13)
            labelModelValue.Text = instrument8248au.Model

            'Device drop down objects
            Dim comboCalibrator As ComboBox
            comboCalibrator = New ComboBox
            comboCalibrator.FormattingEnabled = True
            comboCalibrator.Location = New Point(132, 57)
            comboCalibrator.Name = "CalibratorComboBox"
            comboCalibrator.DropDownStyle = ComboBoxStyle.DropDownList
            ' Sizing the list to the number of choices shows them all without a scroll bar. The
            ' same applies to the calibrator source box below.
            comboCalibrator.MaxDropDownItems = instrument8248au.CalibratorSelections.Length
            comboCalibrator.Size = New Size(93, 21)
            Dim selection As String
            For Each selection In instrument8248au.CalibratorSelections
                comboCalibrator.Items.Add(selection)
            Next
            ' The combo starts on the device's stored calibrator setting.
            ' CopyUserInterfaceSettingsToDevices later reads the Text back into the device.
            comboCalibrator.Text = instrument8248au.CalibratorSetting
            ToolTip.SetToolTip(comboCalibrator, "Selects On-board Calibrator Setting")
            Dim labelCalibrator As Label
            labelCalibrator = New Label
            labelCalibrator.AutoSize = True
            labelCalibrator.Location = New Point(23, 60)
            labelCalibrator.Name = "Label2"
            labelCalibrator.Size = New Size(87, 13)
            labelCalibrator.Text = "Calibrator Setting"

            labelCalibratorSource = New Label
            labelCalibratorSource.AutoSize = True
            labelCalibratorSource.Location = New Point(23, 90)
            labelCalibratorSource.Size = New Size(90, 13)
            labelCalibratorSource.Text = "Calibrator Source"
            comboSrc = New ComboBox
            comboSrc.FormattingEnabled = True
            comboSrc.Location = New Point(132, 87)
            comboSrc.Name = "CalibratorSourceComboBox"
            comboSrc.DropDownStyle = ComboBoxStyle.DropDownList
            comboSrc.MaxDropDownItems = instrument8248au.CalibratorSourceSelections.Length
            comboSrc.Size = New Size(93, 21)
            Dim selection2 As String
            For Each selection2 In instrument8248au.CalibratorSourceSelections
                comboSrc.Items.Add(selection2)
            Next
            comboSrc.Text = instrument8248au.CalibratorSourceSetting
            ToolTip.SetToolTip(comboSrc, "Selects Source Of Calibration Voltage")

            buttonLocalApply = New Button
            buttonLocalApply.AutoSize = True
            buttonLocalApply.Location = New Point(400, 54)
            buttonLocalApply.Size = New Size(40, 24)
            buttonLocalApply.Text = "Apply"
            buttonLocalApply.Name = "LocalApplyButton"
            ToolTip.SetToolTip(buttonLocalApply, "Apply Settings To Instrument")
            ' Every tab's Apply button shares one handler, which finds its device from the
            ' selected tab. EnableApplyButtons and DisableApplyButtons find these buttons by the
            ' name LocalApplyButton.
            AddHandler buttonLocalApply.Click, AddressOf ApplyButtonClickHandler

            'Add all of the controls to the global panel in 
            globalPanel.Controls.Add(labelInstrumentName)
            globalPanel.Controls.Add(textboxInstrumentName)
            globalPanel.Controls.Add(labelResourceName)
            globalPanel.Controls.Add(labelResourceNameValue)
            globalPanel.Controls.Add(labelModelNumber)
            globalPanel.Controls.Add(labelModelValue)
            globalPanel.Controls.Add(comboCalibrator)
            globalPanel.Controls.Add(labelCalibrator)
            globalPanel.Controls.Add(buttonLocalApply)
            globalPanel.Controls.Add(labelCalibratorSource)
            globalPanel.Controls.Add(comboSrc)

            'First Turn off resizing the colume width when you set the size
            grid = New DataGridView
            grid.Dock = DockStyle.Fill
            grid.AllowUserToAddRows = False
            grid.AllowUserToDeleteRows = False
            grid.ShowEditingIcon = False
            grid.RowHeadersVisible = False
            grid.MultiSelect = True
            grid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomCenter
            ' EditOnEnter starts editing as soon as a cell becomes current, so a combo cell opens
            ' its editor on the first click.
            grid.EditMode = DataGridViewEditMode.EditOnEnter
            grid.ColumnHeadersHeight = 34
            grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            grid.Name = "channelGrid"
            AddHandler grid.CurrentCellChanged, AddressOf GridCurrentCellChangedEventHandler
            AddHandler grid.CellEndEdit, AddressOf GridCellEditEndEventHandler
            AddHandler grid.CellValueChanged, AddressOf GridCellValueChangedEventHandler
            AddHandler grid.EditingControlShowing, AddressOf GridEditingControlShowingEventHandler
            Dim columnChannel As New DataGridViewTextBoxColumn
            columnChannel.Name = "Number"
            columnChannel.SortMode = DataGridViewColumnSortMode.NotSortable
            columnChannel.ToolTipText = "Physical Channel Number"
            Dim columnName As New DataGridViewTextBoxColumn
            columnName.Name = "Name"
            columnName.SortMode = DataGridViewColumnSortMode.NotSortable
            Dim columnGain As New DataGridViewComboBoxColumn
            columnGain.Name = "Gain"
            columnGain.SortMode = DataGridViewColumnSortMode.NotSortable
            ' Drop-down lengths and item lists come from channel 0 of this device. Every channel
            ' of an instrument is offered the same choices.
            columnGain.MaxDropDownItems = instrument8248au.ChannelCollection(0).GainSelections.Length
            columnGain.ToolTipText = "Selects Channel Gain"
            Dim columnMux As New DataGridViewComboBoxColumn
            columnMux.Name = "Mux"
            columnMux.SortMode = DataGridViewColumnSortMode.NotSortable
            columnMux.ToolTipText = "Selects Input Signal Source"
            Dim columnFilter As New DataGridViewComboBoxColumn
            columnFilter.Name = "Filter"
            columnFilter.SortMode = DataGridViewColumnSortMode.NotSortable
            columnFilter.MaxDropDownItems = instrument8248au.ChannelCollection(0).FilterSelections.Length
            columnFilter.ToolTipText = "Selects Input Filter Cutoff"
            Dim columnExcType As New DataGridViewComboBoxColumn
            columnExcType.Name = "ExcType"
            columnExcType.SortMode = DataGridViewColumnSortMode.NotSortable
            columnExcType.ToolTipText = "Selects Excitation Type"
            Dim columnExcValue As New DataGridViewTextBoxColumn
            columnExcValue.Name = "ExcValue"
            columnExcValue.DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomCenter
            columnExcValue.SortMode = DataGridViewColumnSortMode.NotSortable
            columnExcValue.ToolTipText = "Selects Excitation Value"
            Dim columnSense As New DataGridViewComboBoxColumn
            columnSense.Name = "Sense"
            columnSense.SortMode = DataGridViewColumnSortMode.NotSortable
            columnSense.ToolTipText = "Selects Excitation Sense"
            Dim columnCompleted As New DataGridViewComboBoxColumn
            columnCompleted.Name = "Completion"
            columnCompleted.SortMode = DataGridViewColumnSortMode.NotSortable
            columnCompleted.ToolTipText = "Selects Bridge Completion"
            Dim columnBalance As New DataGridViewTextBoxColumn
            columnBalance.Name = "Balance"
            columnBalance.DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomCenter
            columnBalance.SortMode = DataGridViewColumnSortMode.NotSortable
            columnBalance.ToolTipText = "Selects Bridge Balance Value"
            Dim columnShunt As New DataGridViewComboBoxColumn
            columnShunt.Name = "Shunt"
            columnShunt.SortMode = DataGridViewColumnSortMode.NotSortable
            columnShunt.ToolTipText = "Select Shunt Calibration Polarity"
            Dim columnOutput As New DataGridViewComboBoxColumn
            columnOutput.Name = "Buffer"
            columnOutput.SortMode = DataGridViewColumnSortMode.NotSortable
            columnOutput.ToolTipText = "Select Buffer Output Path"
            'Setup the column widths
            'Metric will calibrate the text size to the actual screen and 
            'provide a more system-independent result based on what the user already
            'has set.. The font parameters are found under the CONTROL VIEW OF PROPERTIES
            'of the actual control
            columnChannel.HeaderText = "Channel"
            ' Width is the header text measured in 8-point Microsoft Sans Serif plus 10 pixels.
            ' For example, a header measuring 45 pixels gives a 55-pixel column.
            columnChannel.Width = (TextRenderer.MeasureText(columnChannel.HeaderText, New System.Drawing.Font("Microsoft Sans Serif", 8.0!))).Width + 10
            columnChannel.DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomCenter
            columnChannel.ReadOnly = True
            columnChannel.ContextMenuStrip = contextMenuApply

            columnName.HeaderText = "Logical Name"
            columnName.DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomLeft
            width_value = (TextRenderer.MeasureText(columnName.HeaderText, New System.Drawing.Font("Microsoft Sans Serif", 8.0!))).Width
            Dim tempchan As channel8248AU
            ' The Name column is as wide as the widest of its header and all channel names, plus
            ' 10 pixels.
            For Each tempchan In instrument8248au.ChannelCollection()
                columnWidth = (TextRenderer.MeasureText(tempchan.Name, New System.Drawing.Font("Microsoft Sans Serif", 8.0!))).Width
                If (columnWidth > width_value) Then width_value = columnWidth
            Next
            columnName.Width = width_value + 10

            columnGain.HeaderText = "Gain"

            width_value = (TextRenderer.MeasureText(columnGain.HeaderText, New System.Drawing.Font("Microsoft Sans Serif", 8.0!))).Width
            'Add Rows to grid
            Dim textRows As String
            ' Each gain choice is measured and added as an item. For example, if the header
            ' measures 25 and the widest choice 40, the column is 40 + 25 = 65 pixels wide.
            For Each textRows In instrument8248au.ChannelCollection(0).GainSelections
                columnWidth = (TextRenderer.MeasureText(textRows, New System.Drawing.Font("Microsoft Sans Serif", 8.0!))).Width
                If (columnWidth > width_value) Then width_value = columnWidth
                columnGain.Items.Add(textRows)
            Next
            columnGain.Width = width_value + miscWidth
            columnGain.ContextMenuStrip = contextMenuGain


            columnMux.HeaderText = "Input"
            ' The Input column gets its items but no measured width, so it keeps the grid's
            ' default column width.
            For Each i2 In instrument8248au.ChannelCollection(0).InputMuxSelections
                columnMux.Items.Add(i2)
            Next
            columnMux.ContextMenuStrip = contextMenuMux

            columnFilter.HeaderText = "Filter"
            width_value = (TextRenderer.MeasureText(columnFilter.HeaderText, New System.Drawing.Font("Microsoft Sans Serif", 8.0!))).Width
            Dim textRows2 As String
            For Each textRows2 In instrument8248au.ChannelCollection(0).FilterSelections
                columnWidth = (TextRenderer.MeasureText(textRows2, New System.Drawing.Font("Microsoft Sans Serif", 8.0!))).Width
                If (columnWidth > width_value) Then width_value = columnWidth
                columnFilter.Items.Add(textRows2)
            Next
            columnFilter.Width = width_value + miscWidth
            columnFilter.ContextMenuStrip = contextMenuFilter

            'Add Rows to grid
            columnExcType.HeaderText = "Excitation Type"
            ' Only the word "Excitation" is measured for the header, not the whole header text,
            ' before the choices are compared against it.
            width_value = (TextRenderer.MeasureText("Excitation", New System.Drawing.Font("Microsoft Sans Serif", 8.0!))).Width
            Dim textRows3 As String
            For Each textRows3 In instrument8248au.ChannelCollection(0).ExcitationTypeSelections
                columnWidth = (TextRenderer.MeasureText(textRows3, New System.Drawing.Font("Microsoft Sans Serif", 8.0!))).Width
                If (columnWidth > width_value) Then width_value = columnWidth
                columnExcType.Items.Add(textRows3)
            Next
            columnExcType.Width = width_value + miscWidth
            columnExcType.ContextMenuStrip = contextMenuExcType

            columnExcValue.HeaderText = "Excitation " & vbCrLf & "Value"
            ' This free-text column and the balance column get the fixed textColumnWidth (80).
            columnExcValue.Width = textColumnWidth

            columnSense.HeaderText = "Excitation " & vbCrLf & "Sense"

            width_value = (TextRenderer.MeasureText(columnSense.HeaderText, New System.Drawing.Font("Microsoft Sans Serif", 8.0!))).Width
            'Add Rows to grid
            Dim textRows4 As String
            For Each textRows4 In instrument8248au.ChannelCollection(0).ExcitationSenseSelections
                columnWidth = (TextRenderer.MeasureText(textRows4, New System.Drawing.Font("Microsoft Sans Serif", 8.0!))).Width
                If (columnWidth > width_value) Then width_value = columnWidth
                columnSense.Items.Add(textRows4)
            Next
            columnSense.Width = width_value + miscWidth
            columnSense.ContextMenuStrip = contextMenuSense

            columnCompleted.HeaderText = "Bridge " & vbCrLf & "Completion"
            ' As with the other two-line headers, only the longer word is measured, here
            ' "Completion". The Shunt and Buffer columns below do the same with "Polarity" and
            ' "Buffered".
            width_value = (TextRenderer.MeasureText("Completion", New System.Drawing.Font("Microsoft Sans Serif", 8.0!))).Width
            Dim textRows5 As String
            For Each textRows5 In instrument8248au.ChannelCollection(0).BridgeCompletionSelections
                columnWidth = (TextRenderer.MeasureText(textRows5, New System.Drawing.Font("Microsoft Sans Serif", 8.0!))).Width
                If (columnWidth > width_value) Then width_value = columnWidth
                columnCompleted.Items.Add(textRows5)
            Next
            columnCompleted.Width = width_value + miscWidth
            columnCompleted.ContextMenuStrip = contextMenuCompletion

            columnBalance.HeaderText = "Bridge" & vbCrLf & "Balance Value"
            columnBalance.Width = textColumnWidth

            columnShunt.HeaderText = "Shunt" & vbCrLf & "Polarity"
            width_value = (TextRenderer.MeasureText("Polarity", New System.Drawing.Font("Microsoft Sans Serif", 8.0!))).Width
            Dim textRows6 As String
            For Each textRows6 In instrument8248au.ChannelCollection(0).ShuntCalibrationSelections
                columnWidth = (TextRenderer.MeasureText(textRows6, New System.Drawing.Font("Microsoft Sans Serif", 8.0!))).Width
                If (columnWidth > width_value) Then width_value = columnWidth
                columnShunt.Items.Add(textRows6)
            Next
            columnShunt.Width = width_value + miscWidth
            columnShunt.ContextMenuStrip = contextMenuShunt

            columnOutput.HeaderText = "Buffered" & vbCrLf & "Output"
            width_value = (TextRenderer.MeasureText("Buffered", New System.Drawing.Font("Microsoft Sans Serif", 8.0!))).Width
            Dim textRows7 As String
            For Each textRows7 In instrument8248au.ChannelCollection(0).BufferedOutSelections
                columnWidth = (TextRenderer.MeasureText(textRows7, New System.Drawing.Font("Microsoft Sans Serif", 8.0!))).Width
                If (columnWidth > width_value) Then width_value = columnWidth
                columnOutput.Items.Add(textRows7)
            Next
            columnOutput.Width = width_value + miscWidth
            columnOutput.ContextMenuStrip = contextMenuBuffer

            'Add all of the columns to the grid
            grid.Columns.Add(columnChannel)
            grid.Columns.Add(columnName)
            grid.Columns.Add(columnGain)
            grid.Columns.Add(columnMux)
            grid.Columns.Add(columnFilter)
            grid.Columns.Add(columnExcType)
            grid.Columns.Add(columnExcValue)
            grid.Columns.Add(columnSense)
            grid.Columns.Add(columnCompleted)
            grid.Columns.Add(columnBalance)
            grid.Columns.Add(columnShunt)
            grid.Columns.Add(columnOutput)

            'Add the rows
            grid.RowCount = instrument8248au.ChannelCollection.Count
            For channel_number = 1 To instrument8248au.ChannelCollection.Count
                row_number = channel_number - 1
                grid.Item("Number", row_number).Value = instrument8248au.ChannelCollection(channel_number - 1).PhysicalChannelNumber.ToString
                grid.Item("Name", row_number).Value = instrument8248au.ChannelCollection(channel_number - 1).Name
                grid.Item("Gain", row_number).Value = instrument8248au.ChannelCollection(channel_number - 1).Gain
                grid.Item("Mux", row_number).Value = instrument8248au.ChannelCollection(channel_number - 1).InputMux
                grid.Item("Filter", row_number).Value = instrument8248au.ChannelCollection(channel_number - 1).Filter
                grid.Item("ExcType", row_number).Value = instrument8248au.ChannelCollection(channel_number - 1).ExcitationType
                ' The excitation value is shown with six decimals; for example, 5 appears as
                ' 5.000000. The balance setting uses plain ToString.
                grid.Item("ExcValue", row_number).Value = instrument8248au.ChannelCollection(channel_number - 1).ExcitationSetting.ToString("F6")
                grid.Item("Sense", row_number).Value = instrument8248au.ChannelCollection(channel_number - 1).ExcitationSense
                grid.Item("Completion", row_number).Value = instrument8248au.ChannelCollection(channel_number - 1).BridgeCompletion
                grid.Item("Balance", row_number).Value = instrument8248au.ChannelCollection(channel_number - 1).BridgeBalanceSetting.ToString
                grid.Item("Shunt", row_number).Value = instrument8248au.ChannelCollection(channel_number - 1).ShuntCalibration
                grid.Item("Buffer", row_number).Value = instrument8248au.ChannelCollection(channel_number - 1).BufferedOutSelect
            Next
            gridPanel.Controls.Add(grid)

            'Keep the tabs ordered by slot number. If the tab collection is empty, add the new one.
            'If not, insert it in front of the first tab with a higher slot number.
            'If no such tab is found, add it at the end.
            If (gTabControl.TabPages.Count = 0) Then
                gTabControl.TabPages.Add(tabNew)
            Else
                Dim index As Integer
                index = 0
                For Each tab2 As TabPage In gTabControl.TabPages
                    If (Val(tab2.Tag) > Val(tabNew.Tag)) Then
                        'Insert here
                        gTabControl.TabPages.Insert(index, tabNew)
                        GoTo InsertedTab
                    End If
                    index = index + 1
                Next
                'If no location has been specified then insert this one at the end
                gTabControl.TabPages.Add(tabNew)
InsertedTab:
            End If

        Next

        ' The shared context menus are filled only while empty, from the first device's first
        ' channel. Once filled, they keep those items through every later rebuild.
        If (contextMenuGain.Items.Count = 0) Then
            For Each i2 In gDeviceCollection.Item(0).ChannelCollection(0).GainSelections
                contextMenuGain.Items.Add(i2)
            Next
        End If

        If (contextMenuMux.Items.Count = 0) Then
            For Each i2 In gDeviceCollection.Item(0).ChannelCollection(0).InputMuxSelections
                contextMenuMux.Items.Add(i2)
            Next
        End If

        If (contextMenuFilter.Items.Count = 0) Then
            For Each i2 In gDeviceCollection.Item(0).ChannelCollection(0).FilterSelections
                contextMenuFilter.Items.Add(i2)
            Next
        End If

        If (contextMenuExcType.Items.Count = 0) Then
            For Each i2 In gDeviceCollection.Item(0).ChannelCollection(0).ExcitationTypeSelections
                contextMenuExcType.Items.Add(i2)
            Next
        End If

        If (contextMenuSense.Items.Count = 0) Then
            For Each i2 In gDeviceCollection.Item(0).ChannelCollection(0).ExcitationSenseSelections
                contextMenuSense.Items.Add(i2)
            Next
        End If

        If (contextMenuCompletion.Items.Count = 0) Then
            For Each i2 In gDeviceCollection.Item(0).ChannelCollection(0).BridgeCompletionSelections
                contextMenuCompletion.Items.Add(i2)
            Next
        End If

        If (contextMenuShunt.Items.Count = 0) Then
            For Each i2 In gDeviceCollection.Item(0).ChannelCollection(0).ShuntCalibrationSelections
                contextMenuShunt.Items.Add(i2)
            Next
        End If

        If (contextMenuBuffer.Items.Count = 0) Then
            For Each i2 In gDeviceCollection.Item(0).ChannelCollection(0).BufferedOutSelections
                contextMenuBuffer.Items.Add(i2)
            Next
        End If


        'Restart the user interface after all of the controls have been added
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Validates every tab before anything is applied or saved. It shows a message for the first
    ''' problem found and returns False through Exit Function, or returns True when every tab
    ''' passes. Slots must be unique, instrument names must differ, and each channel needs a numeric
    ''' excitation value and a balance value from 0 to 4095.
    ''' </summary>
    Private Function CheckAllUserInterfaceSettings() As Boolean
        'Checks the settings on the UI.
        'returns true if everything is ok, and false if an error is found, and prints up
        'the appropriate error message
        Dim result As Boolean = False

        'Check for duplicate slots
        Dim grid As DataGridView
        Dim channelIndex As Integer
        Dim excitationValue As Double
        Dim sValue As String
        Dim balance As String
        Dim okValue As Boolean
        Dim tabPage1 As TabPage
        Dim instrument1 As String
        Dim instrument2 As String
        Dim nameBox1 As TextBox
        Dim nameBox2 As TextBox


        ' Compares every ordered pair of tabs, so each pair is checked twice. The name check runs
        ' only for pairs whose slots differ.
        For indexSlot = 1 To gTabControl.TabPages.Count
            Dim slotData1 As String
            slotData1 = gTabControl.TabPages(indexSlot - 1).Text
            Dim slotSplit1() As String
            slotSplit1 = slotData1.Split(" ")
            Dim slot1_value As Integer
            ' The slot comes from tab text of the form "Slot n": splitting on a space gives n in
            ' element 1, and Val turns it into a number. For example, "Slot 12" gives 12.
            slot1_value = Val(slotSplit1(1))
            For innerIndex = 1 To gTabControl.TabPages.Count
                Dim slotData2 As String
                If (innerIndex <> indexSlot) Then
                    slotData2 = gTabControl.TabPages(innerIndex - 1).Text
                    Dim slot2_value As Integer
                    Dim slotSplit2() As String
                    slotSplit2 = slotData2.Split(" ")
                    slot2_value = Val(slotSplit2(1))
                    If (slot1_value = slot2_value) Then
                        MessageBox.Show("There are two amplifiers with the same slot number = " & slot1_value.ToString & vbCrLf & "Please correct to continue", "Configuration Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Function
                    Else
                        'check for instrument names to be different
                        nameBox1 = gTabControl.TabPages(indexSlot - 1).Controls.Find("InstrumentNameTextbox", True)(0)
                        instrument1 = nameBox1.Text
                        nameBox2 = gTabControl.TabPages(innerIndex - 1).Controls.Find("InstrumentNameTextbox", True)(0)
                        instrument2 = nameBox2.Text
                        If (instrument1 = instrument2) Then
                            MessageBox.Show("Two instruments have the same name of : " & instrument1 & vbCrLf & _
                                            "In slots " & slot2_value.ToString & " and " & slot1_value.ToString & vbCrLf & _
                                            "Please correct to continue", "Configuration Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Function
                        End If
                    End If
                End If
            Next
        Next

        For Each tabPage1 In gTabControl.TabPages
            grid = tabPage1.Controls.Find("channelGrid", True)(0)
            ' Clearing the current cell ends any edit in progress, so the values read below are
            ' the ones the user typed.
            grid.CurrentCell = Nothing  'This changes the focus off the current cell
            Dim slotData As String
            slotData = tabPage1.Text
            Dim slotSplit() As String
            slotSplit = slotData.Split(" ")
            Dim slot_value As Integer
            slot_value = Val(slotSplit(1))

            'Check for excitation settings
            For channelIndex = 1 To grid.RowCount
                Dim exType As String
                exType = grid.Item("ExcType", channelIndex - 1).Value
                sValue = grid.Item("ExcValue", channelIndex - 1).Value
                okValue = Double.TryParse(sValue, excitationValue)
                If (okValue = False) Then
                    MessageBox.Show("Error in Excitation value for Slot " & slot_value.ToString & " Channel " & channelIndex.ToString & vbCrLf & "Illegal characters in value" & vbCrLf & "Please correct before continuing", "Configuration Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Function
                End If
                ' Range limits depend on the row's excitation type. For example, 0.06 with Current
                ' fails the 0.05 limit, while 0.06 with Voltage passes. A type other than Current
                ' or Voltage only has to parse as a number.
                If (exType = "Current") Then
                    If (excitationValue < 0 Or excitationValue > 0.05) Then
                        MessageBox.Show("Error in Excitation value for Slot " & slot_value.ToString & " Channel " & channelIndex.ToString & vbCrLf & "Maximum setting for current excitation is 50 milliamps (.050)" & vbCrLf & "Minimum setting for current excitation is 0.0 milliamps" & vbCrLf & "Please correct before continuing", "Configuration Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Function
                    End If
                ElseIf (exType = "Voltage") Then
                    If (excitationValue > 10) Or (excitationValue < 0) Then
                        MessageBox.Show("Error in Excitation value for Slot " & slot_value.ToString & " Channel " & channelIndex.ToString & vbCrLf & "Maximum setting for voltage excitation is + 10 volts" & vbCrLf & "Minimum setting for voltage excitation is 0.0 volts" & vbCrLf & "Please correct before continuing", "Configuration Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Function
                    End If
                End If

                'Check for bridge balance settings
                Dim integerValue As Integer
                ' Balance must parse as a whole number. For example, "12.5" fails the parse, and
                ' "5000" parses but fails the 0 to 4095 range.
                balance = grid.Item("Balance", channelIndex - 1).Value
                okValue = Integer.TryParse(balance, integerValue)
                If (okValue = False) Then
                    MessageBox.Show("Error in Brige Balance value for Slot " & slot_value.ToString & " Channel " & channelIndex.ToString & vbCrLf & "Illegal characters in value" & vbCrLf & "Value must be an integer from 0 to 4095" & vbCrLf & "Please correct before continuing", "Configuration Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Function
                End If
                If (integerValue < 0 Or integerValue > 4095) Then
                    MessageBox.Show("Error in Bridge Balance value for Slot " & slot_value.ToString & " Channel " & channelIndex.ToString & vbCrLf & "Value must be an integer from 0 to 4095" & vbCrLf & "Please correct before continuing" & vbCrLf, "Configuration Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Function
                End If
            Next
        Next

        result = True
        Return (result)
    End Function

    ''' <summary>
    ''' Writes every tab's grid and instrument controls into the device whose Slot equals the tab's
    ''' Tag. It writes only the device objects, not the hardware; callers run
    ''' CheckAllUserInterfaceSettings first so the values convert cleanly.
    ''' </summary>
    Private Sub CopyUserInterfaceSettingsToDevices()
        'Copy the user inteface settings to the device objects
        Dim grid As DataGridView
        Dim correctInstrument As Integer
        For Each singleTab As TabPage In gTabControl.TabPages
            grid = singleTab.Controls.Find("channelGrid", True)(0)
            correctInstrument = 0
            ' The same slot lookup as in ApplyButtonClickHandler: the index of the first device
            ' whose Slot equals the tab's Tag.
            For Each singleDevice As device8248AU In gDeviceCollection
                If (singleDevice.Slot = Val(singleTab.Tag)) Then
                    Exit For
                Else
                    correctInstrument = correctInstrument + 1
                End If
            Next
            Dim single8248AU As device8248AU = gDeviceCollection(correctInstrument)
            ' Grid row channelNumber - 1 maps to channel channelNumber - 1, matching how
            ' CreateUserInterface filled the rows.
            For channelNumber = 1 To single8248AU.ChannelCollection.Count
                Dim index As Integer
                index = channelNumber - 1
                single8248AU.ChannelCollection(channelNumber - 1).Name = grid.Item("Name", index).Value
                single8248AU.ChannelCollection(channelNumber - 1).Gain = grid.Item("Gain", index).Value
                single8248AU.ChannelCollection(channelNumber - 1).InputMux = grid.Item("Mux", index).Value
                single8248AU.ChannelCollection(channelNumber - 1).Filter = grid.Item("Filter", index).Value
                single8248AU.ChannelCollection(channelNumber - 1).ExcitationType = grid.Item("ExcType", index).Value
                single8248AU.ChannelCollection(channelNumber - 1).ExcitationSetting = grid.Item("ExcValue", index).Value
                single8248AU.ChannelCollection(channelNumber - 1).ExcitationSense = grid.Item("Sense", index).Value
                single8248AU.ChannelCollection(channelNumber - 1).BridgeCompletion = grid.Item("Completion", index).Value
                single8248AU.ChannelCollection(channelNumber - 1).BridgeBalanceSetting = grid.Item("Balance", index).Value
                single8248AU.ChannelCollection(channelNumber - 1).ShuntCalibration = grid.Item("Shunt", index).Value
                single8248AU.ChannelCollection(channelNumber - 1).BufferedOutSelect = grid.Item("Buffer", index).Value
            Next
            'Read and record the calibrator settings
            Dim calibratorCombo As ComboBox
            Dim calibratorSourceCombo As ComboBox
            Dim nameBox As TextBox
            ' The instrument-level controls are found by the names given in CreateUserInterface.
            calibratorCombo = singleTab.Controls.Find("CalibratorComboBox", True)(0)
            single8248AU.CalibratorSetting = calibratorCombo.Text
            calibratorSourceCombo = singleTab.Controls.Find("CalibratorSourceComboBox", True)(0)
            single8248AU.CalibratorSourceSetting = calibratorSourceCombo.Text
            nameBox = singleTab.Controls.Find("InstrumentNameTextbox", True)(0)
            single8248AU.Name = nameBox.Text
            correctInstrument = correctInstrument + 1
        Next
    End Sub

    ''' <summary>
    ''' Appends one device to gDeviceCollection for each instrument reported by
    ''' pr8248_autoConnectToAll. It does not clear the collection first. Each device gets a
    ''' generated name, its list position as slot, chassis "0" and the driver session from
    ''' DeviceList.
    ''' </summary>
    Private Sub ConnectToHardware()
        'Autoconnects to hardware and creates the deviceCollection containers appropriately
        'Currently this code is assumed but not used in the operation of this widget.
        'This widget has been extended to assume that no hardware exists and therefore
        'the first operation is to open the user interface and then look to see what
        'is found in the box.

        Dim found_8248 As Integer
        found_8248 = 8
        Dim miscWidth As Integer
        miscWidth = 25
        Dim panelLayoutY_size As Integer
        panelLayoutY_size = 80

        'Autoconnect to all available 8248AU device
        Dim DeviceList(32) As Integer
        Dim DeviceListSize As Int16
        Dim half_bridge As device8248AU
        Dim errorStatus As Integer
        Dim row_number As Integer
        DeviceListSize = 32
        Dim numberOfInstruments As Integer
        numberOfInstruments = 0
        Try
            errorStatus = pr8248_autoConnectToAll(DeviceList, DeviceListSize, numberOfInstruments)
        Catch ex As Exception
            MessageBox.Show("Exception: " & ex.Message.ToString & vbCrLf & "Could not communicate with 8248 devices" & vbCrLf & "Entering demo mode", "No Devices", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

        'Check to see if any hardware have been found
        found_8248 = numberOfInstruments
        For row_number = 1 To found_8248
            half_bridge = New device8248AU
            half_bridge.Name = "Instrument " & row_number.ToString
            half_bridge.Slot() = row_number
            half_bridge.ResourceString = "PXI::INSTR::" & row_number.ToString & "::23"
            half_bridge.Model = "8248AU-BCB2"
            half_bridge.Chassis() = "0"
            half_bridge.Session = DeviceList(row_number - 1)
            gDeviceCollection.Add(half_bridge)
        Next
    End Sub

    ''' <summary>
    ''' Save validates and copies the grids into the devices, then writes to the file path
    ''' remembered in settings. The user is asked before an existing file is replaced.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Dim result As Boolean
        result = CheckAllUserInterfaceSettings()
        If (result) Then
            CopyUserInterfaceSettingsToDevices()
            If (System.IO.File.Exists(My.Settings.LastConfigurationFilename) = True) Then
                Dim rtn As DialogResult = MessageBox.Show("Overwrite existing configuration file ?", "Overwrite", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If (rtn = DialogResult.No) Then
                    Exit Sub
                End If
            End If
            gDeviceCollection.SaveConfiguration(My.Settings.LastConfigurationFilename)
        End If
    End Sub
    ''' <summary>
    ''' Save As runs the same validation and copy, lets the user pick a path, and remembers the path
    ''' and directory for later Open and Save calls.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        Dim result As Boolean
        result = CheckAllUserInterfaceSettings()
        If (result) Then
            CopyUserInterfaceSettingsToDevices()
            Dim dlg As System.Windows.Forms.SaveFileDialog
            Dim filename As String
            Dim directory As String
            dlg = New System.Windows.Forms.SaveFileDialog
            dlg.Filter = "Configuration files (*.cfg)|*.cfg|All files (*.*)|*.*"
            dlg.InitialDirectory = My.Settings.LastDefaultSaveDirectory
            dlg.FileName = My.Settings.LastConfigurationFilename
            dlg.DefaultExt = "cfg"
            Dim rtn As DialogResult = dlg.ShowDialog()
            If rtn = DialogResult.OK Then
                filename = dlg.FileName
                directory = System.IO.Path.GetDirectoryName(dlg.FileName)
                My.Settings.LastDefaultSaveDirectory = directory
                My.Settings.LastConfigurationFilename = filename
                My.Settings.Save()
                gDeviceCollection.SaveConfiguration(filename)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the given collection with one device per instrument reported by the driver. For each
    ''' live device it reads the resource string, chassis and slot through the driver session, then
    ''' closes that session. Callers must therefore reopen devices by resource string. When the scan
    ''' throws, any reported devices get only placeholder values.
    ''' </summary>
    Private Sub GetCurrentHardwareConfiguration(ByRef currentHardwareConfiguration As deviceCollection8248AU)
        'Connects to live hardware by the SIC and sets the deviceCollection to 
        'the correct locations.

        'Autoconnect to all available 8248AU device
        Dim DeviceList(32) As Integer
        Dim DeviceListSize As Int16
        Dim hardwareDevice As device8248AU
        Dim errorStatus As Integer
        Dim row_number As Integer
        Dim slot As UInt16
        Dim numberOfInstruments As Integer
        DeviceListSize = 32
        numberOfInstruments = 0
        Dim excep As Exception
        Dim chassis As UInt16
        gDemoMode = False
        Try
            errorStatus = pr8248_autoConnectToAll(DeviceList, _
                                                  DeviceListSize, numberOfInstruments)
        Catch excep
            MessageBox.Show("Exception: " & excep.Message.ToString & vbCrLf & "Could not communicate with 8248 devices" & vbCrLf & "Entering demo mode", "No Devices", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Each call starts out of demo mode, so a later call that reaches the driver reads
            ' the sessions again.
            gDemoMode = True
        End Try

        'Check to see if any hardware found.
        currentHardwareConfiguration.Clear()
        For row_number = 1 To numberOfInstruments
            hardwareDevice = New device8248AU
            hardwareDevice.Slot = row_number
            ' These placeholder values stay when gDemoMode is True; a live device has them
            ' overwritten by the queries below.
            hardwareDevice.ResourceString() = ""
            hardwareDevice.Model() = "8248AU"
            hardwareDevice.Chassis() = "0"
            If (gDemoMode = False) Then
                hardwareDevice.Session = DeviceList(row_number - 1)

                ' A 2048-character buffer for the driver to write the resource string into.
                Dim resourceString As New System.Text.StringBuilder(2048)
                errorStatus = pr8248_getResourceString(hardwareDevice.Session, resourceString)
                hardwareDevice.ResourceString = resourceString.ToString
                errorStatus = pr8248_getChassisNumber(hardwareDevice.Session, chassis)
                hardwareDevice.Chassis = chassis

                errorStatus = pr8248_getSlotNumber(hardwareDevice.Session, slot)
                hardwareDevice.Slot = slot
                hardwareDevice.Name = "Instrument " & slot.ToString
                ' The session is closed once its details are read; the device's Session still
                ' holds the closed handle value.
                errorStatus = pr8248_close(hardwareDevice.Session)
            End If
            hardwareDevice.DemoMode = False
            currentHardwareConfiguration.Add(hardwareDevice)
        Next
    End Sub
    ''' <summary>
    ''' Enables the form Apply button, each tab's Apply button and both global combo boxes. It must
    ''' run after CreateUserInterface, because it looks up LocalApplyButton inside the current tabs.
    ''' </summary>
    Private Sub EnableApplyButtons()
        buttonApply.Enabled = True
        For Each tabPage1 As TabPage In gTabControl.TabPages
            Dim buttonApply2 As Button
            buttonApply2 = tabPage1.Controls.Find("LocalApplyButton", True)(0)
            buttonApply2.Enabled = True
        Next
        comboGlobalCal.Enabled = True
        comboGlobalShunt.Enabled = True
    End Sub
    ''' <summary>
    ''' The reverse of EnableApplyButtons. OpenShownDevicesAgain reads buttonApply's disabled state
    ''' as meaning the shown devices were never opened.
    ''' </summary>
    Private Sub DisableApplyButtons()
        buttonApply.Enabled = False
        For Each tabPage1 As TabPage In gTabControl.TabPages
            Dim buttonApply2 As Button
            buttonApply2 = tabPage1.Controls.Find("LocalApplyButton", True)(0)
            buttonApply2.Enabled = False
        Next
        comboGlobalCal.Enabled = False
        comboGlobalShunt.Enabled = False
    End Sub
    ''' <summary>
    ''' Validates, copies every tab into the devices and sends each device's settings to hardware in
    ''' collection order. If validation fails, nothing is copied or sent.
    ''' </summary>
    Private Sub ApplyAllSettings()
        'Applies all settings on the user interface to hardware
        Dim result As Boolean
        Dim success As Boolean
        result = CheckAllUserInterfaceSettings()
        If (result) Then
            'Copy all user selections from the UI to the Device Objects
            CopyUserInterfaceSettingsToDevices()
            'Apply the Device Object settings to the hardware
            For Each singleDevice As device8248AU In gDeviceCollection
                success = singleDevice.SetSettingsToHardware
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when the user answers Yes; closing the box counts as No.
    ''' </summary>
    Private Function AskToGetNewConfiguration() As Boolean
        'When the system currently has a control active, ask to close all of the active 
        'controls
        Dim result As Boolean = False

        Dim rtn As DialogResult = MessageBox.Show("Do you want to leave the current configuration ?", "Leave ?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If (rtn = DialogResult.Yes) Then
            result = True
        End If
        Return (result)
    End Function

    ''' <summary>
    ''' Sets the chosen shunt polarity into rows 0 through 3 of every tab's grid, then applies all
    ''' settings to hardware. Rows beyond the fourth are not changed.
    ''' </summary>
    Private Sub comboGlobalShunt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboGlobalShunt.SelectedIndexChanged
        Dim sIn As String
        sIn = comboGlobalShunt.Text
        Dim r As Integer
        For Each singleTab As TabPage In gTabControl.TabPages
            'Find the shunt settings to be modified
            Dim dataGrid As DataGridView
            dataGrid = singleTab.Controls.Find("channelGrid", True)(0)
            For r = 0 To 3
                dataGrid.Item("Shunt", r).Value = sIn
            Next
        Next
        ApplyAllSettings()
    End Sub

    ''' <summary>
    ''' Sets every tab's calibrator combo box to the global choice, then applies all settings to
    ''' hardware.
    ''' </summary>
    Private Sub comboGlobalCal_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboGlobalCal.SelectedIndexChanged
        'Find all instances of the combobox called .. and change those values
        Dim cbox As ComboBox
        Dim sIn As String
        sIn = comboGlobalCal.Text
        For Each t As TabPage In gTabControl.TabPages
            cbox = t.Controls.Find("CalibratorComboBox", True)(0)
            cbox.Text = sIn
        Next
        ApplyAllSettings()
    End Sub
    ''' <summary>
    ''' The button's own text is the monitor state: "On" means monitoring is running, so a click
    ''' turns it off.
    ''' </summary>
    Private Sub buttonExcitationMonitor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonExcitationMonitor.Click
        If (buttonExcitationMonitor.Text = "On") Then
            TurnExcitationMonitorOff()
            ToolTip.SetToolTip(buttonExcitationMonitor, "Enable Excitation Supply Monitoring")
        Else
            TurnExcitationMonitorOn()
            ToolTip.SetToolTip(buttonExcitationMonitor, "Disable Excitation Supply Monitoring")
        End If
    End Sub
    ''' <summary>
    ''' Shows OK before the first poll, enables excitation events on every shown device's session,
    ''' then starts the one-second poll timer.
    ''' </summary>
    Private Sub TurnExcitationMonitorOn()
        'Starts the timer
        Dim response As Integer
        buttonExcitationMonitor.Text = "On"
        buttonExcitationMonitor.BackColor = Color.Lime
        buttonExcitationStatus.Text = "OK"
        buttonExcitationStatus.BackColor = Color.Lime
        buttonExcitationStatus.Enabled = True

        'enable the interrupt
        For Each singleDevice As device8248AU In gDeviceCollection
            response = pr8248_setEventEnable(singleDevice.Session, True)
        Next

        StartExcitationMonitor()
    End Sub

    ''' <summary>
    ''' Stops polling before changing the display, so a pending tick cannot set Fail after the
    ''' indicator reads Off.
    ''' </summary>
    Private Sub TurnExcitationMonitorOff()
        'Stops the timer
        'Turn off the event monitor
        'Add the settings to the status bar
        StopExcitationMonitor()

        buttonExcitationMonitor.Text = "Off"
        buttonExcitationMonitor.BackColor = Color.Red
        buttonExcitationStatus.Text = "Off"
        buttonExcitationStatus.BackColor = Color.Lime
        buttonExcitationStatus.Enabled = False
    End Sub

    ''' <summary>
    ''' Polls each device for channels in excitation alarm. The first device reporting any failed
    ''' channel sets Fail and ends the tick. Otherwise the indicator is set to OK after each device.
    ''' With no devices, the indicator keeps its current state.
    ''' </summary>
    Private Sub timerExcitation_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerExcitation.Tick
        Dim failed_channels As UInt32
        Dim set_chans As UInt32
        Dim response As Integer
        set_chans = 15
        For Each singleDevice As device8248AU In gDeviceCollection
            ' failed_channels is filled by the driver; any nonzero value counts as a failure for
            ' that device.
            response = pr8248_getAnalogChannelExcAlmChannels(singleDevice.Session, failed_channels, set_chans)

            'Get the failed channels.. if it comes back greater than 0
            'then it failed. Set the status to FAIL.. else set the status to OK
            If (failed_channels <> 0) Then
                SetExcitationStatusFail()
                Exit Sub
            End If
            SetExcitationStatusGood()
        Next
    End Sub

    ''' <summary>
    ''' The timer ticks every 1000 ms, so alarm state is refreshed about once a second.
    ''' </summary>
    Private Sub StartExcitationMonitor()
        'Enables the startup of the monitoring system and timers etc
        timerExcitation.Interval = 1000
        timerExcitation.Enabled = True
    End Sub
    Private Sub StopExcitationMonitor()
        timerExcitation.Enabled = False
    End Sub
    ''' <summary>
    ''' The Fail state stays until a later tick finds every device clear.
    ''' </summary>
    Private Sub SetExcitationStatusFail()
        'Sets the status label to RED and FAILURE within the monitor alarm
        buttonExcitationStatus.BackColor = Color.Red
        buttonExcitationStatus.Text = "Fail"
    End Sub
    Private Sub SetExcitationStatusGood()
        buttonExcitationStatus.BackColor = Color.Lime
        buttonExcitationStatus.Text = "OK"
    End Sub

    ''' <summary>
    ''' rName is never assigned, so it keeps its default of 0, and the click colours the Name cell
    ''' of row 0 salmon on every tab.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim rName As Integer
        Dim ChannelGrid As DataGridView
        For Each tab As TabPage In gTabControl.TabPages
            ChannelGrid = tab.Controls.Find("channelGrid", True)(0)
            ChannelGrid.Item("Name", rName).Style.BackColor = Color.Salmon
        Next

    End Sub

    ''' <summary>
    ''' Sets the starting tooltips for the two monitor buttons; buttonExcitationMonitor_Click swaps
    ''' its tooltip on each toggle.
    ''' </summary>
    Public Sub SetupTooltips()
        ToolTip.SetToolTip(buttonExcitationMonitor, "Enable Excitation Supply Monitoring")
        ToolTip.SetToolTip(buttonExcitationStatus, "Excitation Status Indicator")
    End Sub

End Class
