''' <summary>
''' File > Exit ends the whole program, so it is shown in a child process: this test assembly
''' started on its own opens formMain and clicks Exit.
''' </summary>
Module ExitChild
    Sub Main()
        Dim form As New formMain
        form.Show()
        form.ExitToolStripMenuItem.PerformClick()
        Console.WriteLine("still running")
    End Sub
End Module

<TestFixture>
Public Class ExitTests

    <Test>
    Public Sub ExitEndsTheProgram()
        Dim start As New ProcessStartInfo("mono", """" & GetType(ExitTests).Assembly.Location & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using child = Process.Start(start)
            Assert.IsTrue(child.WaitForExit(60000))
            Assert.AreEqual("", child.StandardOutput.ReadToEnd())
            Assert.AreEqual(0, child.ExitCode)
        End Using
    End Sub
End Class
