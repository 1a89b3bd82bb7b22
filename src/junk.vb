''' <summary>
''' A form whose constructor builds its controls, and whose Load and DataGridView1 event handlers
''' are bound through Handles clauses but have empty bodies, so raising those events changes
''' nothing.
''' </summary>
Public Class junk

    Private Sub junk_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
    ''' <summary>
    ''' InitializeComponent must run before any added code uses DataGridView1, because the Handles
    ''' clauses only take effect once that control is assigned there.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


    End Sub

    Private Sub DataGridView1_AutoSizeColumnModeChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewAutoSizeColumnModeEventArgs) Handles DataGridView1.AutoSizeColumnModeChanged

    End Sub

    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick

    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit

    End Sub


    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged

    End Sub

    Private Sub DataGridView1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellChanged

    End Sub

    ''' <summary>
    ''' Raised each time an editing control appears for a cell, so code added here runs once per
    ''' edit rather than once per form.
    ''' </summary>
    Private Sub DataGridView1_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing

    End Sub
End Class
