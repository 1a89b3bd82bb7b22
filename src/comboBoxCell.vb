' Supplies a DataGridView column type whose cells are comboBoxCell drop-down cells.
Imports System.Windows.Forms

Public Class comboBoxCell
  Inherits DataGridViewComboBoxCell

End Class

Public Class comboBoxColumn
  Inherits DataGridViewColumn

  Public Sub New()

    CellTemplate = New comboBoxCell

  End Sub

End Class
