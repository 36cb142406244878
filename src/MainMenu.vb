''' <summary>
''' Starting a new simulation hides this menu and shows the NewSimulation form; the exit button
''' closes the menu.
''' </summary>
Public Class MainMenu

    Private Sub NewSimulationButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewSimulationButton.Click
        Hide()
        NewSimulation.Show()
    End Sub

    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        Close()
    End Sub

End Class
