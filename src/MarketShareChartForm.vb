''' <summary>
''' Shows each firm's current revenue as one point of the designer-made MarketShare series, labelled
''' by firm name. Load and the timer tick do the same rebuild every 250 ms from the shared
''' Simulation state.
''' </summary>
Public Class MarketShareChartForm

    Private Sub MarketShareChartForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dispose()
    End Sub

    Private Sub Form12_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' This sets up the Market Share Chart.
        ' It is sourced from the firm_revenues data of the firms.
        Timer1.Interval = 250

        Timer1.Enabled = True

        MarketShareChart.Series("MarketShare").Points.Clear()

        MarketShareChart.ChartAreas("ChartArea1").AxisY.Title = "Value in Dollars"

        For i = 1 To Simulation.no_Firms

            MarketShareChart.Series("MarketShare").Points.AddXY(Simulation.firm_Name(i), Simulation.firm_Revenues(i))

        Next

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Only the points are cleared, not the series, so the chart type and styling set in the
        ' designer carry over to every refresh.
        MarketShareChart.Series("MarketShare").Points.Clear()

        MarketShareChart.ChartAreas("ChartArea1").AxisY.Title = "Value in Dollars"

        For i = 1 To Simulation.no_Firms

            MarketShareChart.Series("MarketShare").Points.AddXY(Simulation.firm_Name(i), Simulation.firm_Revenues(i))

        Next
    End Sub
End Class
