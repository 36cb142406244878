<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OilGasChartForm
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
        Me.OilGasChart = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.OilGasChart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OilGasChart
        '
        ChartArea1.AxisX.LabelStyle.Enabled = False
        ChartArea1.AxisY.Title = "Dollars per barrel or mcf"
        ChartArea1.BackColor = System.Drawing.Color.PowderBlue
        ChartArea1.BorderColor = System.Drawing.Color.White
        ChartArea1.Name = "ChartArea1"
        Me.OilGasChart.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.OilGasChart.Legends.Add(Legend1)
        Me.OilGasChart.Location = New System.Drawing.Point(12, 10)
        Me.OilGasChart.Name = "OilGasChart"
        Me.OilGasChart.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.Fire
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series1.Legend = "Legend1"
        Series1.Name = "GasPrices"
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series2.Legend = "Legend1"
        Series2.Name = "OilPrices"
        Me.OilGasChart.Series.Add(Series1)
        Me.OilGasChart.Series.Add(Series2)
        Me.OilGasChart.Size = New System.Drawing.Size(757, 437)
        Me.OilGasChart.TabIndex = 2
        Me.OilGasChart.Text = "Chart1"
        '
        'OilGasChartForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(781, 457)
        Me.Controls.Add(Me.OilGasChart)
        Me.Name = "OilGasChartForm"
        Me.Text = "Oil and Gas Prices (last 25 yrs)"
        CType(Me.OilGasChart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OilGasChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
