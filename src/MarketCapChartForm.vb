''' <summary>
''' Plots each firm's market capitalisation history, in millions of dollars, as one line series per
''' firm read from the shared Simulation arrays. Load draws the chart once and enables a 250 ms
''' timer. Each Tick clears and redraws all series the same way, so the chart tracks the running
''' simulation. Closing the form disposes it.
''' </summary>
Public Class MarketCapChartForm

    Private Sub MarketCapChartForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub MarketCapChartForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim iq As Integer               'used to loop through the quarters
        Dim iy As Integer               'used to add one so we can plot x as year number
        Dim i As Integer                'used to loop through the firms

        iy = 0
        Timer1.Enabled = True
        Timer1.Interval = 250
        MarketCapChart.Series.Clear()
        MarketCapChart.ChartAreas("ChartArea1").AxisY.Title = "In Millions of Dollars"

        For i = 1 To Simulation.no_Firms
            iy = 0
            MarketCapChart.Series.Add(Simulation.firm_Name(i))
            MarketCapChart.Series(Simulation.firm_Name(i)).Enabled = True
            MarketCapChart.Series(Simulation.firm_Name(i)).ChartArea = "ChartArea1"
            MarketCapChart.Series(Simulation.firm_Name(i)).ChartType = DataVisualization.Charting.SeriesChartType.Line

            ' Takes up to 100 quarters from the highest index down while x counts from 0. With 2
            ' quarters expired, quarter 2 plots at x = 0 and quarter 1 at x = 1.
            For iq = Math.Min(100, Simulation.simulation_QuartersExpired) To 1 Step -1
                ' Dividing by 1000000 matches the axis title, so a stored 2,500,000,000 plots as
                ' 2500.
                MarketCapChart.Series(Simulation.firm_Name(i)).Points.AddXY(iy, Simulation.firm_Marketcap_History(i, iq) / 1000000)
                iy += 1
            Next iq
        Next i

        Exit Sub

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim iq As Integer               'used to loop through the quarters
        Dim iy As Integer               'used to add one so we can plot x as year number
        Dim i As Integer

        iy = 0
        Timer1.Enabled = True
        Timer1.Interval = 250
        ' Clearing before re-adding by name drops the previous tick's series, so each firm keeps
        ' one series with only the latest history.
        MarketCapChart.Series.Clear()
        MarketCapChart.ChartAreas("ChartArea1").AxisY.Title = "In millions of dollars"

        For i = 1 To Simulation.no_Firms
            iy = 0
            MarketCapChart.Series.Add(Simulation.firm_Name(i))
            MarketCapChart.Series(Simulation.firm_Name(i)).Enabled = True
            MarketCapChart.Series(Simulation.firm_Name(i)).ChartArea = "ChartArea1"
            MarketCapChart.Series(Simulation.firm_Name(i)).ChartType = DataVisualization.Charting.SeriesChartType.Line

            For iq = Math.Min(100, Simulation.simulation_QuartersExpired) To 1 Step -1
                MarketCapChart.Series(Simulation.firm_Name(i)).Points.AddXY(iy, Simulation.firm_Marketcap_History(i, iq) / 1000000)
                iy += 1
            Next iq
        Next i

        Exit Sub

    End Sub

End Class
