Imports System.IO
Imports System.Reflection

''' <summary>
''' Opens formMain as the program does, with the driver stand-in, and answers every message box
''' and dialog it shows from a queue of answers, so nothing waits for a person.
''' </summary>
Public Class FormDriver
    Implements IDisposable

    Public ReadOnly Form As formMain
    Public ReadOnly LogFile As String = Path.GetTempFileName()
    ''' <summary>The text of each message box, and of formMismatches, in the order shown.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>A button's text or name, or the file name for a file dialog; none means the first button.</summary>
    Public ReadOnly Answers As New Queue(Of String)
    Private ReadOnly answered As New List(Of Form)
    Private WithEvents answerTimer As New Timer With {.Interval = 50}

    Public Sub New(ByVal cards As String, Optional ByVal alarms As String = "")
        Environment.SetEnvironmentVariable("PR8248_CARDS", cards)
        Environment.SetEnvironmentVariable("PR8248_EXC_ALARM", alarms)
        Environment.SetEnvironmentVariable("PR8248_LOG", LogFile)
        Form = New formMain
        Form.Show()
        answerTimer.Start()
        Application.DoEvents()
    End Sub

    ''' <summary>What reached the cards through one driver function: "chassis slot [channel] value" lines.</summary>
    Public Function Sent(ByVal functionName As String) As String()
        Return File.ReadAllLines(LogFile).Where(Function(line) line.StartsWith(functionName & " ")) _
            .Select(Function(line) line.Substring(functionName.Length + 1)).ToArray()
    End Function

    Public Function Tabs() As TabControl
        Return Form.panelMain.Controls.Find("MainTabControl", True).FirstOrDefault()
    End Function

    Public Function TabNames() As String()
        Return Tabs().TabPages.Cast(Of TabPage)().Select(Function(page) page.Text).ToArray()
    End Function

    ''' <summary>A control of one tab, by the name CreateUserInterface gives it.</summary>
    Public Function TabControl(ByVal tabIndex As Integer, ByVal name As String) As Control
        Return Tabs().TabPages(tabIndex).Controls.Find(name, True)(0)
    End Function

    Public Function Grid(ByVal tabIndex As Integer) As DataGridView
        Return TabControl(tabIndex, "channelGrid")
    End Function

    ''' <summary>The values of one column of a grid, row by row.</summary>
    Public Shared Function Column(ByVal grid As DataGridView, ByVal name As String) As Object()
        Return Enumerable.Range(0, grid.RowCount).Select(Function(row) grid.Item(name, row).Value).ToArray()
    End Function

    ''' <summary>Lets the form's timers run for the given time.</summary>
    Public Shared Sub Pump(ByVal milliseconds As Integer)
        Dim watch = Diagnostics.Stopwatch.StartNew()
        While watch.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Clicks an item of a column menu, as a mouse click on the open menu does: Mono's PerformClick
    ''' raises no ItemClicked, and its grid opens no column menu.
    ''' </summary>
    Public Shared Sub ClickMenuItem(ByVal menu As ContextMenuStrip, ByVal text As String)
        Dim item = menu.Items.Cast(Of ToolStripItem)().First(Function(candidate) candidate.Text = text)
        GetType(ToolStrip).GetMethod("OnItemClicked", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(menu, {New ToolStripItemClickedEventArgs(item)})
    End Sub

    ''' <summary>Reads a private field of a Mono Windows Forms dialog.</summary>
    Private Shared Function Field(ByVal owner As Object, ByVal name As String) As Object
        Dim type = owner.GetType()
        While type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance) Is Nothing
            type = type.BaseType
        End While
        Return type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner)
    End Function

    Private Shared Function FindButton(ByVal parent As Control, ByVal answer As String) As Button
        For Each child As Control In parent.Controls
            If TypeOf child Is Button AndAlso (answer = "" OrElse child.Text = answer OrElse child.Name = answer) Then Return child
            Dim found = FindButton(child, answer)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Private Sub answerTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles answerTimer.Tick
        For Each shown As Form In New ArrayList(Application.OpenForms)
            If Not shown.Modal OrElse answered.Contains(shown) Then Continue For
            answered.Add(shown)
            Dim answer As String = If(Answers.Count > 0, Answers.Dequeue(), "")
            If TypeOf shown Is formMismatches Then
                Messages.Add(CType(shown, formMismatches).textComparison.Text)
            ElseIf shown.GetType().Name = "MessageBoxForm" Then
                Messages.Add(Field(shown, "msgbox_text"))
            Else
                Dim dialog = Field(shown, "owner")
                CType(Field(dialog, "fileNameComboBox"), ComboBox).Text = answer
                CType(Field(dialog, "openSaveButton"), Button).PerformClick()
                Continue For
            End If
            FindButton(shown, answer).PerformClick()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        answerTimer.Dispose()
        Form.Dispose()
        File.Delete(LogFile)
    End Sub
End Class
