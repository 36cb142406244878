Imports System.Windows.Forms.DataVisualization.Charting
Imports WindowsApplication1

Public Class ChartTests

    Private Shared Function Ys(ByVal series As Series) As Double()
        Return series.Points.Select(Function(p) p.YValue).ToArray()
    End Function

    ''' <summary>Three quarters of a firm's history, oldest first, as the charts plot it.</summary>
    Private Shared Function Oldest3(ByVal history As Array, ByVal firm As Integer, Optional ByVal scale As Double = 1) As Double()
        ' Column k of the history is read for k = 3, 2, 1, so the last element is column 1;
        ' dividing by scale lets the market-cap chart, which plots millions, be compared directly,
        ' e.g. 2,500,000 with scale 1000000 gives 2.5.
        Return {3, 2, 1}.Select(Function(k) CDbl(history.GetValue(firm, k)) / scale).ToArray()
    End Function

    ''' <summary>Opens a chart from the map menu after three quarters, checks each firm's line, then
    ''' checks that its timer adds the next quarter.</summary>
    Private Shared Sub FirmLines(ByVal menuItem As String, ByVal getChart As Func(Of Chart), ByVal getHistory As Func(Of Array), Optional ByVal scale As Double = 1)
        Dim s = NewGame()
        ' Three ended quarters give three filled history columns, matching the three points each
        ' line must hold.
        EndTurn() : EndTurn() : EndTurn()
        Run(menuItem, s, EventArgs.Empty)
        Dim chart = getChart()
        For f = 1 To s.no_Firms
            ' Assert.Equal on the arrays also checks their length, so a line with an extra or a
            ' missing point fails here.
            Assert.Equal(Oldest3(getHistory(), f, scale), Ys(chart.Series(s.firm_Name(f))))
        Next
        EndTurn()
        RunOn(chart.FindForm(), "Timer1_Tick", chart, EventArgs.Empty)
        ' After a fourth quarter one tick must append a point rather than rebuild three, taking
        ' the line from three points to four.
        Assert.Equal(4, chart.Series(s.firm_Name(1)).Points.Count)
        chart.FindForm().Close()
        ' Closing may either dispose the form or detach the chart from it, and either passes.
        Assert.True(chart.FindForm() Is Nothing OrElse chart.IsDisposed)
    End Sub

    <Fact>
    Sub EquityChartPlotsEachFirmsEquityHistory()
        Play(Sub() FirmLines("EquityByFirmToolStripMenuItem_Click", Function() Forms.EquityChartForm.EquityChart, Function() Sim().Firm_EquityHistory))
    End Sub

    <Fact>
    Sub NetIncomeChartPlotsEachFirmsNetIncomeHistory()
        Play(Sub() FirmLines("NetIncomeToolStripMenuItem_Click", Function() Forms.NetIncomeChartForm.NetIncomeChart, Function() Sim().firm_NetIncomeHistory))
    End Sub

    <Fact>
    Sub CashHoldingsChartPlotsEachFirmsCashHistory()
        Play(Sub() FirmLines("CashHoldingsToolStripMenuItem_Click", Function() Forms.CashHoldingsChartForm.CashHoldingsChart, Function() Sim().firm_CashHistory))
    End Sub

    <Fact>
    Sub MarketCapChartPlotsEachFirmsMarketCapInMillions()
        Play(Sub() FirmLines("MarketCapitalizationToolStripMenuItem_Click", Function() Forms.MarketCapChartForm.MarketCapChart, Function() Sim().firm_Marketcap_History, 1000000))
    End Sub

    <Fact>
    Sub OilGasChartPlotsBothPriceHistoriesNewestLast()
        Play(Sub()
                 Dim s = NewGame()
                 EndTurn() : EndTurn() : EndTurn()
                 Run("OilGasPricesToolStripMenuItem_Click", s, EventArgs.Empty)
                 Dim chart = Forms.OilGasChartForm.OilGasChart
                 Assert.Equal({s.oilPriceHistory(3), s.oilPriceHistory(2), s.oilPriceHistory(1)}, Ys(chart.Series("OilPrices")))
                 Assert.Equal({s.gaspriceHistory(3), s.gaspriceHistory(2), s.gaspriceHistory(1)}, Ys(chart.Series("GasPrices")))
                 EndTurn()
                 RunOn(Forms.OilGasChartForm, "Timer1_Tick", chart, EventArgs.Empty)
                 ' After the tick the newest price, history column 1, must be the last point of
                 ' the oil line.
                 Assert.Equal(s.oilPriceHistory(1), Ys(chart.Series("OilPrices")).Last())
             End Sub)
    End Sub

    <Fact>
    Sub MarketShareChartIsAPieOfEachFirmsRevenue()
        Play(Sub()
                 Dim s = NewGame()
                 EndTurn() : EndTurn()
                 Run("MarketShareToolStripMenuItem_Click", s, EventArgs.Empty)
                 Dim share = Forms.MarketShareChartForm.MarketShareChart.Series("MarketShare")
                 Assert.Equal(SeriesChartType.Pie, share.ChartType)
                 ' Skip(1) drops element 0 of the firm arrays, so labels and values are compared
                 ' for firms 1 upward in order.
                 Assert.Equal(s.firm_Name.Skip(1).ToArray(), share.Points.Select(Function(p) p.Label).ToArray())
                 Assert.Equal(s.firm_Revenues.Skip(1).ToArray(), Ys(share))
             End Sub)
    End Sub

    <Fact>
    Sub TheChartsItemOpensFiveChartsAndRaiseCapitalShowsItsDebtEquityPie()
        Play(Sub()
                 Dim s = NewGame()
                 Run("EndTurnToolStripMenuItem_Click", s, EventArgs.Empty)
                 Assert.True(Forms.OilGasChartForm.Visible And Forms.EquityChartForm.Visible And Forms.NetIncomeChartForm.Visible And Forms.MarketShareChartForm.Visible And Forms.CashHoldingsChartForm.Visible)
                 ' Ending a turn from the menu opens five charts; the market-cap chart stays
                 ' closed.
                 Assert.False(Forms.MarketCapChartForm.Visible)
                 EndTurn()
                 Run("DevelopmentToolStripMenuItem_Click", s, EventArgs.Empty)
                 Dim pie = Forms.RaiseCapitalForm.CapitalStructureChart.Series("Capital Structure")
                 Assert.Equal({"Debt", "Equity"}, pie.Points.Select(Function(p) p.Label).ToArray())
                 Assert.True(pie.Points(1).YValue > 0)
             End Sub)
    End Sub

    <Fact>
    Sub TheStandInPaintsLinesPiesAndTheLegend()
        Play(Sub()
                 ' The Fire palette gives Gold to index 0 and Red to index 1, so the line and the
                 ' first slice are gold and the second slice red.
                 Dim chart As New Chart With {.Size = New Drawing.Size(400, 300), .Palette = ChartColorPalette.Fire}
                 chart.ChartAreas.Add("ChartArea1").BackColor = Drawing.Color.White
                 Dim line = chart.Series.Add("Oil")
                 line.Points.AddXY(0, 1.0)
                 line.Points.AddXY(1, 5.0)
                 Dim bmp As New Drawing.Bitmap(400, 300)
                 chart.DrawToBitmap(bmp, New Drawing.Rectangle(0, 0, 400, 300))
                 Dim red = Drawing.Color.Red.ToArgb()
                 Dim gold = Drawing.Color.Gold.ToArgb()
                 Dim count = Function(c As Integer) Enumerable.Range(0, 400 * 300).Count(Function(i) bmp.GetPixel(i Mod 400, i \ 400).ToArgb() = c)
                 ' Gold pixels come from the two-pixel line, which runs corner to corner of the
                 ' 170 by 272 plot because 0 and 1 are the extreme x and 1 and 5 the extreme y,
                 ' and from the 12 by 12 legend swatch.
                 Assert.True(count(gold) > 100)
                 line.ChartType = SeriesChartType.Pie
                 chart.DrawToBitmap(bmp, New Drawing.Rectangle(0, 0, 400, 300))
                 Dim goldSlice = count(gold), redSlice = count(red)
                 ' As a pie the points become slices of 1/6 and 5/6 of a circle of side 170 - 8 =
                 ' 162, about 3,435 gold and 17,177 red pixels, plus a 144-pixel swatch each for
                 ' the labels 0 and 1, so the ratio is near 4.8.
                 Assert.InRange(redSlice / goldSlice, 4.0, 6.5)
             End Sub)
    End Sub

End Class
