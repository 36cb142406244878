''' <summary>
''' Plots the oil and gas price histories as two lines, oldest first, and redraws them every
''' 250 ms tick.
''' </summary>
Public Class OilGasChartForm

    Private Sub OilGasChartForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Timer1.Interval = 250
        Timer1.Enabled = True

        plotPrices()

    End Sub

    Private Sub OilGasChartForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Dispose()

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        plotPrices()

    End Sub

    Private Sub plotPrices()

        Dim j As Integer = 0

        OilGasChart.Series("OilPrices").Points.Clear()
        OilGasChart.Series("GasPrices").Points.Clear()

        ' Index 1 holds the newest price, so the loop runs backwards to plot the newest last.
        For k = Math.Min(100, Simulation.simulation_QuartersExpired) To 1 Step -1

            OilGasChart.Series("OilPrices").Points.AddXY(j, Simulation.oilPriceHistory(k))
            OilGasChart.Series("GasPrices").Points.AddXY(j, Simulation.gaspriceHistory(k))
            j = j + 1

        Next

    End Sub

End Class
