''' <summary>
''' Plots each firm's cash history as one line series per firm, named after the firm and read from
''' the shared Simulation arrays. Load draws the chart once and starts a 250 ms timer. Each Tick
''' clears and rebuilds every series the same way, so the chart follows the simulation while the
''' form is open. Closing the form disposes it.
''' </summary>
Public Class CashHoldingsChartForm

    Private Sub CashHoldingsChartForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub Form13_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim iq As Integer                      'used to loop through all quarters existing so far
        Dim iy As Integer                      'used to loop through the years
        Dim i As Integer

        Timer1.Interval = 250
        Timer1.Enabled = True

        iy = 0
        CashHoldingsChart.Series.Clear()
        CashHoldingsChart.ChartAreas("ChartArea1").AxisY.Title = "Value in Dollars"

        ' Firms are indexed from 1 to no_Firms. Each series is added and then looked up by the
        ' firm's name, so the names need to be distinct.
        For i = 1 To Simulation.no_Firms
            CashHoldingsChart.Series.Add(Simulation.firm_Name(i))

            CashHoldingsChart.Series(Simulation.firm_Name(i)).Enabled = True
            CashHoldingsChart.Series(Simulation.firm_Name(i)).ChartArea = "ChartArea1"
            CashHoldingsChart.Series(Simulation.firm_Name(i)).ChartType = DataVisualization.Charting.SeriesChartType.Line

            iy = 0
            ' Walks stored quarters from the highest index down, capped at 100, while x counts up
            ' from 0. With 3 quarters expired, quarters 3, 2 and 1 land at x = 0, 1 and 2. With
            ' none expired, the loop adds no points.
            For iq = Math.Min(100, Simulation.simulation_QuartersExpired) To 1 Step -1
                CashHoldingsChart.Series(Simulation.firm_Name(i)).Points.AddXY(iy, Simulation.firm_CashHistory(i, iq))
                iy += 1
            Next iq
        Next i

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim iq As Integer                      'used to loop through all quarters existing so far
        Dim iy As Integer                      'used to loop through the years
        Dim i As Integer

        iy = 0
        ' Clearing first means the series re-added below by firm name start empty, rather than
        ' keeping the points from the previous tick.
        CashHoldingsChart.Series.Clear()
        CashHoldingsChart.ChartAreas("ChartArea1").AxisY.Title = "Value in Dollars"

        For i = 1 To Simulation.no_Firms
            CashHoldingsChart.Series.Add(Simulation.firm_Name(i))

            CashHoldingsChart.Series(Simulation.firm_Name(i)).Enabled = True
            CashHoldingsChart.Series(Simulation.firm_Name(i)).ChartArea = "ChartArea1"
            CashHoldingsChart.Series(Simulation.firm_Name(i)).ChartType = DataVisualization.Charting.SeriesChartType.Line

            iy = 0
            For iq = Math.Min(100, Simulation.simulation_QuartersExpired) To 1 Step -1
                CashHoldingsChart.Series(Simulation.firm_Name(i)).Points.AddXY(iy, Simulation.firm_CashHistory(i, iq))
                iy += 1
            Next iq
        Next i

    End Sub

End Class
