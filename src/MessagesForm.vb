''' <summary>
''' Shows the simulation's message text, copied once when the form loads.
''' </summary>
Public Class MessagesForm

    Private Sub MessagesForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        MessagesTextBox.Text = Simulation.msgstring

        Exit Sub

    End Sub
End Class
