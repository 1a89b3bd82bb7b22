''' <summary>
''' Opening formMain with no cards must fill the global shunt and calibrator lists and show both
''' excitation monitor buttons as "Off".
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class StartTests

    <Test>
    Public Sub LoadFillsTheGlobalListsAndShowsTheMonitorOff()
        Using driver As New FormDriver("")
            Dim form = driver.Form
            CollectionAssert.AreEqual({"Positive", "Negative", "None"}, form.comboGlobalShunt.Items)
            CollectionAssert.AreEqual(New device8248AU().CalibratorSelections, form.comboGlobalCal.Items)
            ' The calibrator list holds the device's 27 labels, which map to codes 0 to 26.
            Assert.AreEqual(27, form.comboGlobalCal.Items.Count)
            Assert.AreEqual("Off", form.buttonExcitationMonitor.Text)
            Assert.AreEqual("Off", form.buttonExcitationStatus.Text)
        End Using
    End Sub
End Class
