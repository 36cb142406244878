<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NetIncomeChartForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.NetIncomeChart = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.NetIncomeChart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NetIncomeChart
        '
        ChartArea1.AxisX.LabelStyle.Enabled = False
        ChartArea1.AxisY.Title = "In Dollars"
        ChartArea1.BackColor = System.Drawing.Color.PowderBlue
        ChartArea1.BorderColor = System.Drawing.Color.White
        ChartArea1.Name = "ChartArea1"
        Me.NetIncomeChart.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.NetIncomeChart.Legends.Add(Legend1)
        Me.NetIncomeChart.Location = New System.Drawing.Point(12, 10)
        Me.NetIncomeChart.Name = "NetIncomeChart"
        Me.NetIncomeChart.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.Fire
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series1.Legend = "Legend1"
        Series1.Name = "GasPrices"
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series2.Legend = "Legend1"
        Series2.Name = "OilPrices"
        Me.NetIncomeChart.Series.Add(Series1)
        Me.NetIncomeChart.Series.Add(Series2)
        Me.NetIncomeChart.Size = New System.Drawing.Size(757, 437)
        Me.NetIncomeChart.TabIndex = 2
        Me.NetIncomeChart.Text = "Chart1"
        '
        'NetIncomeChartForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(781, 457)
        Me.Controls.Add(Me.NetIncomeChart)
        Me.Name = "NetIncomeChartForm"
        Me.Text = "Net Income (last 25 yrs)"
        CType(Me.NetIncomeChart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NetIncomeChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
