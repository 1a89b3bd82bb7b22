''' <summary>
''' Each button stores its choice as a string in Tag, then closes the dialog, which hides it and
''' ends ShowDialog with the owner enabled again (Hide alone leaves the owner disabled under Mono).
''' </summary>
Public Class formMismatches

    Private Sub buttonMatches_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonMatches.Click
        Me.Tag = "MATCHES"
        Me.Close()
    End Sub

    Private Sub buttonMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonMerge.Click
        Me.Tag = "MERGE"
        Me.Close()
    End Sub

    Private Sub buttonAllConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonAllConfig.Click
        Me.Tag = "ALLCONFIG"
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing by the title bar sets no Tag, so Tag keeps any earlier value or Nothing.
    ''' </summary>
    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        Me.Tag = "CANCEL"
        Me.Close()
    End Sub
End Class
