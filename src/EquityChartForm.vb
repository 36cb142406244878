''' <summary>
''' Plots each firm's equity history as its own line and rebuilds the whole chart every 250 ms, so
''' it follows the running simulation. Load and the timer tick do the same rebuild, reading the firm
''' count, names, elapsed quarters and equity history from the shared Simulation state.
''' </summary>
Public Class EquityChartForm

    Private Sub EquityChartForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dispose()
    End Sub

    Private Sub EquityChartForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Timer1.Interval = 250

        Timer1.Enabled = True

        Dim j As Integer

        j = 0

        EquityChart.Series.Clear()

        EquityChart.ChartAreas("ChartArea1").AxisY.Title = "Value in Dollars"

        ' Each series is added and then looked up by firm name, so firm names must be distinct. A
        ' no_Firms of zero leaves the chart empty.
        For i = 1 To Simulation.no_Firms    ' add a series for each company

            EquityChart.Series.Add(Simulation.firm_Name(i))
            EquityChart.Series(Simulation.firm_Name(i)).Enabled = True
            EquityChart.Series(Simulation.firm_Name(i)).ChartArea = "ChartArea1"
            EquityChart.Series(Simulation.firm_Name(i)).ChartType = DataVisualization.Charting.SeriesChartType.Line
            j = 0

            ' At most 100 quarters are drawn, and history index k is plotted at x = count - k.
            ' With 3 quarters, k = 3, 2, 1 land at x = 0, 1, 2. Zero quarters adds no points.
            For k = Math.Min(100, Simulation.simulation_QuartersExpired) To 1 Step -1

                EquityChart.Series(Simulation.firm_Name(i)).Points.AddXY(j, Simulation.Firm_EquityHistory(i, k))
                j = j + 1

            Next

        Next

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Dim j As Integer

        j = 0

        ' Clearing every series first means each tick rebuilds from scratch, picking up new
        ' quarters without re-adding an existing series name.
        EquityChart.Series.Clear()

        EquityChart.ChartAreas("ChartArea1").AxisY.Title = "Value in Dollars"

        For i = 1 To Simulation.no_Firms    ' add a series for each company

            EquityChart.Series.Add(Simulation.firm_Name(i))
            EquityChart.Series(Simulation.firm_Name(i)).Enabled = True
            EquityChart.Series(Simulation.firm_Name(i)).ChartArea = "ChartArea1"
            EquityChart.Series(Simulation.firm_Name(i)).ChartType = DataVisualization.Charting.SeriesChartType.Line

            j = 0

            For k = Math.Min(100, Simulation.simulation_QuartersExpired) To 1 Step -1

                EquityChart.Series(Simulation.firm_Name(i)).Points.AddXY(j, Simulation.Firm_EquityHistory(i, k))
                j = j + 1

            Next

        Next

    End Sub
End Class
