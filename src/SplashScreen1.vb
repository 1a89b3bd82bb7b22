' Empty load handler for the splash form; it does nothing on load.
Imports System

Public NotInheritable Class SplashScreen1
    Private Sub SplashScreen1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
