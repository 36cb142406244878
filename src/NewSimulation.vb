''' <summary>
''' Names the player's firm and picks its paint scheme; Initiate_Simulation and
''' initialize_User_Firm read these controls when the map starts.
''' </summary>
Public Class NewSimulation

    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click
        Hide()
        Simulation.Show()
    End Sub

End Class
