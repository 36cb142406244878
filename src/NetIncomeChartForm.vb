''' <summary>
''' Draws one line per firm from its net income history and rebuilds the chart every 250 ms, so it
''' tracks the running simulation. Load and the timer tick do the same rebuild from the shared
''' Simulation firm count, names, elapsed quarters and net income history. Closing the form disposes
''' it.
''' </summary>
Public Class NetIncomeChartForm

    Private Sub NetIncomeChartForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim j As Integer

        j = 0

        Timer1.Enabled = True

        Timer1.Interval = 250

        NetIncomeChart.Series.Clear()

        NetIncomeChart.ChartAreas("ChartArea1").AxisY.Title = "In Dollars"

        ' Each firm's series is added and then found by its name, so firm names must be unique. A
        ' firm count of zero leaves the chart empty.
        For i = 1 To Simulation.no_Firms    ' add a series for each company

            j = 0

            NetIncomeChart.Series.Add(Simulation.firm_Name(i))
            NetIncomeChart.Series(Simulation.firm_Name(i)).Enabled = True
            NetIncomeChart.Series(Simulation.firm_Name(i)).ChartArea = "ChartArea1"
            NetIncomeChart.Series(Simulation.firm_Name(i)).ChartType = DataVisualization.Charting.SeriesChartType.Line

            ' Up to 100 quarters are plotted, walking k downward while x counts up from 0. With 2
            ' quarters, k = 2 goes to x = 0 and k = 1 to x = 1.
            For k = Math.Min(100, Simulation.simulation_QuartersExpired) To 1 Step -1

                NetIncomeChart.Series(Simulation.firm_Name(i)).Points.AddXY(j, Simulation.firm_NetIncomeHistory(i, k))
                j = j + 1

            Next

        Next

    End Sub

    Private Sub NetIncomeChartForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Dispose()

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Dim j As Integer

        j = 0
        ' Removing every series before re-adding them avoids adding a series name that already
        ' exists and shows each firm's newest values.
        NetIncomeChart.Series.Clear()

        NetIncomeChart.ChartAreas("ChartArea1").AxisY.Title = "In Dollars"

        For i = 1 To Simulation.no_Firms    ' add a series for each company

            NetIncomeChart.Series.Add(Simulation.firm_Name(i))
            NetIncomeChart.Series(Simulation.firm_Name(i)).Enabled = True
            NetIncomeChart.Series(Simulation.firm_Name(i)).ChartArea = "ChartArea1"
            NetIncomeChart.Series(Simulation.firm_Name(i)).ChartType = DataVisualization.Charting.SeriesChartType.Line

            j = 0

            For k = Math.Min(100, Simulation.simulation_QuartersExpired) To 1 Step -1

                NetIncomeChart.Series(Simulation.firm_Name(i)).Points.AddXY(j, Simulation.firm_NetIncomeHistory(i, k))
                j = j + 1

            Next

        Next

    End Sub

End Class
