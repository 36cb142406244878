' Advances the simulated economy one quarter at a time and values each firm from it. simulate_GDP
' picks a market state that lasts several quarters and grows global GDP. simulate_Index moves the
' weighted firm index according to that state and sets the oil and gas demand effects, which
' simulate_OilGasDemand then uses to set prices and supply. valuateFirms reads the index's
' quarterly changes to estimate each firm's beta, then chains cost of equity, cost of debt, market
' value of debt, WACC and growth into a market cap and share price. All state lives in shared form
' fields, and the history arrays shifted here keep the newest value in slot 1.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic
Imports System.Windows.Forms

Partial Public Class Simulation
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' Values every firm in a fixed chain: beta, cost of equity, cost of debt, market value of
    ''' debt, WACC, growth, then market cap and share price. Each step reads what the step before
    ''' wrote into the shared firm arrays, so reordering the blocks changes results. Local arrays
    ''' are rebuilt on each call, so market-cap averages start from zero.
    ''' </summary>
    Private Sub valuateFirms()


        'calculate COE
        Dim StockRt(no_Firms) As Double
        ' Holds each firm's quarter-on-quarter equity change; at most 99 quarters per firm are
        ' filled.
        Dim stockRtChange(no_Firms, 300) As Double
        Dim dummy, dummy2 As Double

        Dim f, graphDummy, lastGraphDummy As String
        dummy = 0
        f = ""
        Dim Firm_EquityHistory_Sum(no_Firms), oneFirmsEquityMVChangeSum(no_Firms), oneFirmsEquityMVChangeAvg(no_Firms), marketCapAverage(no_Firms) As Double


        lastGraphDummy = ""
        graphDummy = ""

        Dim c As Integer
        Dim k As Integer

        ' With fewer than three quarters of history every firm gets beta 1.5. Later, firms in
        ' Chapter 7 are skipped and keep whatever beta they last had.
        Select Case simulation_QuartersExpired ' default beta for the first three quarters
            Case 0, 1, 2
                For firm = 1 To no_Firms
                    firm_Beta(firm) = 1.5
                Next
            Case Else
                For firm = 1 To no_Firms 'loop for each firm's beta and Cost of Equity
                    If firm_Chapter7(firm) = True Then
                    Else
                        'find average change in stock value, firm by firm
                        dummy2 = 0
                        dummy = 0
                        StockRt(firm) = 0
                        firm_Covariance(firm) = 0
                        firm_Variance(firm) = 0

                        Try
                            For k = 1 To Math.Min(simulation_QuartersExpired, 99)
                                ' The change is relative to the prior quarter in slot k+1, so the
                                ' history is read newest first. When that prior value is zero, the
                                ' next line replaces the ratio with the raw current equity.
                                stockRtChange(firm, k) = (Firm_EquityHistory(firm, k) - Firm_EquityHistory(firm, k + 1)) / Abs(Firm_EquityHistory(firm, k + 1))
                                If Firm_EquityHistory(firm, k + 1) = 0 Then
                                    stockRtChange(firm, k) = Firm_EquityHistory(firm, k)
                                End If
                            Next
                            For k = 1 To Math.Min(simulation_QuartersExpired, 99)
                                StockRt(firm) += stockRtChange(firm, k)
                            Next
                            StockRt(firm) = StockRt(firm) / Math.Min(simulation_QuartersExpired, 100)
                            'compute beta
                            For k = 1 To Math.Min(simulation_QuartersExpired, 99)
                                ' Beta is the covariance of the firm's changes with the index
                                ' changes from simulate_Index, divided by the variance of the
                                ' firm's own changes.
                                firm_Covariance(firm) = firm_Covariance(firm) + (stockRtChange(firm, k) - StockRt(firm)) * (weightedFIDif(k) - weightedFIAvg)
                            Next
                            firm_Covariance(firm) = firm_Covariance(firm) / Math.Min(simulation_QuartersExpired, 100)

                            For k = 1 To Math.Min(simulation_QuartersExpired, 99)
                                firm_Variance(firm) = firm_Variance(firm) + (stockRtChange(firm, k) - StockRt(firm)) ^ 2
                            Next
                            firm_Variance(firm) = firm_Variance(firm) / Math.Min(simulation_QuartersExpired, 99)
                            firm_Beta(firm) = firm_Covariance(firm) / firm_Variance(firm)

                            ' A zero variance leaves no usable ratio, so beta falls back to the
                            ' 1.5 default.
                            If firm_Variance(firm) = 0 Then
                                firm_Beta(firm) = 1.5
                            End If
                            ' Before 100 quarters, the measured beta is blended toward 1.5 by the
                            ' share of history available. At 20 quarters a measured 2.5 becomes
                            ' 2.5 × 0.2 + 1.5 × 0.8 = 1.7.
                            If simulation_QuartersExpired < 100 Then
                                dummy2 = (((100 - Math.Min(simulation_QuartersExpired, 100)) / 100) * 1.5)
                                firm_Beta(firm) = firm_Beta(firm) * (Math.Min(simulation_QuartersExpired, 100) / 100) + dummy2

                            ElseIf simulation_QuartersExpired >= 100 Then
                            End If

                            ' The result is held to the range -3 to 3, and an exact zero is
                            ' replaced by 1.5.
                            If firm_Beta(firm) < -3 Then
                                firm_Beta(firm) = -3
                            End If
                            If firm_Beta(firm) = 0 Then ' this did happen
                                firm_Beta(firm) = 1.5
                            End If
                            If firm_Beta(firm) > 3 Then
                                firm_Beta(firm) = 3
                            End If
                        Catch ex As Exception
                            ' Any error in the estimate shows a message box and resets that firm's
                            ' beta to 1.5.
                            MsgBox("Catch beta")
                            firm_Beta(firm) = 1.5
                        End Try

                    End If
                Next
        End Select



        For thisYear = 1 To (Math.Min(simulation_QuartersExpired, 20))
            f = f & "S Delta " & Convert.ToString(stockRtChange(firm_User, thisYear)) & " I Delta " & Convert.ToString(weightedFIDif(thisYear)) & "NetInc: " & String.Format("${0:#,#.0#}", Firm_EquityHistory(firm_User, thisYear)) & vbCrLf
        Next
        f = f & "Security Mean Delta " & Convert.ToString(StockRt(firm_User)) & " Index Mean Delta " & Convert.ToString(weightedFIAvg) & vbCrLf
        f = f & "Quarters Expired: " & Convert.ToString(simulation_QuartersExpired)

        For c = 1 To no_Firms
            Try
                ' This is CAPM. For example, riskFreeRt 0.03, beta 1.7 and expected return 0.10
                ' give 0.03 + 1.7 × 0.07 = 0.149. A non-positive result or an error gives 0.15.
                firm_COE(c) = riskFreeRt + firm_Beta(c) * (firm_ExpectedReturn(c) - riskFreeRt)
                If firm_COE(c) <= 0 Then
                    firm_COE(c) = 0.15
                End If
            Catch ex As Exception
                firm_COE(c) = 0.15
            End Try
        Next

        'set preliminary WACC assumptions for WACC on Firm Profile screen in program
        For c = 1 To no_Firms
            ' Cost of debt falls as the Z-score rises, and a small random amount is taken off in
            ' good markets or added in bad ones. A Z-score of 3.0 gives about (3.7 - 3.0) / 10 =
            ' 0.07 before that noise. In any other economy state the previous cost of debt is
            ' kept. Either way it is floored at one point above riskFreeRt.
            If economyState = "Boomtime" Or economyState = "Bull Market" Then
                firm_COD(c) = (3.7 - firm_ZScore(c) - (Rand(1, 100) / 1000)) / 10
            End If
            If economyState = "Depression" Or economyState = "Bear Market" Then
                firm_COD(c) = (3.7 - firm_ZScore(c) + (Rand(1, 100) / 1000)) / 10
            End If
            If firm_COD(c) < 0.01 + riskFreeRt Then
                firm_COD(c) = 0.01 + riskFreeRt
            End If
        Next

        dummy = 0
        dummy2 = 0


        For c = 1 To no_Firms
            firm_MVDebt(c) = 0
            For d = 1 To firm_No_Debts(c)
                ' Only debts with a nonzero type count. Each is valued as its coupon stream plus
                ' its face value at the end of the remaining term, both discounted at the firm's
                ' cost of debt.
                If firm_Debt_Type(c, d) <> 0 Then
                    'Calculate present value of installment, or coupon payment
                    dummy = PV(firm_COD(c), firm_Debt_TermRemaining(c, d), firm_Debt_Facevalue(c, d) * firm_Debt_Rate(c, d))
                    'calculate present value of lump sum, or par value payment
                    dummy2 = PV(firm_COD(c), firm_Debt_TermRemaining(c, d), 0, firm_Debt_Facevalue(c, d))
                    'add up sum of debt for ending market value; PV gives a payment received as a
                    'negative value, so both are subtracted
                    firm_MVDebt(c) = firm_MVDebt(c) - dummy - dummy2
                End If
            Next
        Next

        dummy = 0
        dummy2 = 0

        For c = 1 To no_Firms
            ' A public firm's market cap here is the one left by the previous valuation, since it
            ' is recomputed further down. Debt cost enters after tax at incTaxRt. Only slot 1 of
            ' the WACC history is overwritten; nothing is shifted.
            If firm_Public(c) = False Then                    ' private firm uses equity from financial statement to calc wacc

                firm_WACC(c) = (firm_Equity(c) / (firm_Equity(c) + firm_MVDebt(c))) * firm_COE(c) + (firm_MVDebt(c) / (firm_Equity(c) + firm_MVDebt(c))) * firm_COD(c) * (1 - incTaxRt)
                firm_WACC_History(c, 1) = firm_WACC(c)

            Else                                                'public firm use market cap rather than equity from financial statement to calc wacc
                firm_WACC(c) = (firm_MarketCap(c) / (firm_MarketCap(c) + firm_MVDebt(c))) * firm_COE(c) + (firm_MVDebt(c) / (firm_MarketCap(c) + firm_MVDebt(c))) * firm_COD(c) * (1 - incTaxRt)
                firm_WACC_History(c, 1) = firm_WACC(c)
            End If
        Next
        dummy = 0
        dummy2 = 0
        For c = 1 To no_Firms
            'get g from average of ROE
            If simulation_QuartersExpired < 2 Then
                firm_g(c) = 0.01
            Else
                dummy = 0
                For y = 1 To Math.Min(simulation_QuartersExpired, 40)
                    Try
                        dummy += firm_ROE(c, y)
                    Catch ex As Exception
                        If firm_ROE(c, y + 1) = 0 Then
                            dummy += 0
                        End If
                    End Try
                Next y
                firm_g(c) = dummy / Math.Min(simulation_QuartersExpired, 40)
                firm_g_History(c, 1) = firm_g(c)
            End If
        Next c

        For c = 1 To no_Firms

            ' These checks keep WACC at least 0.02 above g. A positive WACC under 0.03 is raised
            ' to 0.03, a g above WACC is cut to WACC - 0.01, and any remaining spread under 0.02
            ' resets both to 0.03 and 0.01. For example, WACC 0.08 with g 0.09 gives g 0.07, a
            ' spread of 0.01, and so the reset.
            If firm_WACC(c) < 0.03 And firm_WACC(c) > 0 Then firm_WACC(c) = 0.03
            If firm_g(c) > firm_WACC(c) Then
                firm_g(c) = firm_WACC(c) - 0.01
            End If
            If firm_WACC(c) - firm_g(c) < 0.02 Then
                firm_WACC(c) = 0.03
                firm_g(c) = 0.01
            End If

            'simplify values for firm_marketcap and keep positive
            If firm_WACC(c) - firm_g(c) > 0 Then
                ' This is the Gordon growth value of earnings. Earnings of 1,000,000 at WACC 0.10
                ' and g 0.04 give 1,000,000 / 0.06 ≈ 16,666,667, about 16.67 a share on 1,000,000
                ' shares. dummy keeps the spread for the debug line.
                firm_MarketCap(c) = firm_Earnings(c) / (firm_WACC(c) - firm_g(c))
                firm_Share_Price(c) = firm_Earnings(c) / (firm_WACC(c) - firm_g(c)) / firm_Shares_Out(c)
                dummy = (firm_WACC(c) - firm_g(c))
            Else
                ' Without a positive spread, a fixed 0.25 is used as the divisor.
                firm_MarketCap(c) = firm_Earnings(c) / 0.25
                firm_Share_Price(c) = firm_Earnings(c) / 0.25 / firm_Shares_Out(c)
                dummy = 0.25
            End If


            ' A non-positive value falls back to half of the previous quarter's recorded market
            ' cap.
            If firm_MarketCap(c) <= 0 Then
                firm_MarketCap(c) = firm_Marketcap_History(c, 2) / 2
            End If

            ' With no shares outstanding the price is set to the whole market cap, which avoids
            ' dividing by zero. Negative values are floored at zero just below.
            If firm_Shares_Out(c) = 0 Then
                firm_Share_Price(c) = firm_MarketCap(c)
            End If

            If firm_Share_Price(c) <= 0 And firm_Shares_Out(c) <> 0 Then
                firm_Share_Price(c) = firm_MarketCap(c) / firm_Shares_Out(c)
            End If
            If firm_MarketCap(c) <= 0 Then firm_MarketCap(c) = 0
            If firm_Share_Price(c) <= 0 And firm_Shares_Out(c) <> 0 Then firm_Share_Price(c) = 0
            ' The raw value is stored in slot 1 so the moving average below includes it.
            firm_Marketcap_History(c, 1) = firm_MarketCap(c)

            'market cap, as a moving 20 period average
            For bigAveragesPeriods = 1 To Math.Min(simulation_QuartersExpired, 20)
                ' Market cap is replaced by the mean of up to the last 20 recorded values, slot 1
                ' included, and the share price follows it. At 3 quarters, values 12, 10 and 8
                ' average to 10.
                marketCapAverage(c) += firm_Marketcap_History(c, bigAveragesPeriods)
            Next
            marketCapAverage(c) = marketCapAverage(c) / Math.Min(simulation_QuartersExpired, 20)
            firm_MarketCap(c) = marketCapAverage(c)
            firm_Marketcap_History(c, 1) = firm_MarketCap(c)
            If firm_Shares_Out(c) <> 0 Then firm_Share_Price(c) = firm_MarketCap(c) / firm_Shares_Out(c)

            If debugMode = True Then
                If firm_Public(c) = False Then
                    ' For each private firm, a line of ticker, earnings, WACC, g, spread and
                    ' market cap in round-trip format is put ahead of the existing debug text.
                    graphDummy = "'" & firm_Ticker(c) & "'," & String.Format("{0:R}", firm_Earnings(c)) _
                                & String.Format(",{0:R}", firm_WACC(c)) & String.Format(",{0:R}", firm_g(c)) & String.Format(",{0:R}", dummy) _
                                & String.Format(",{0:R}", firm_MarketCap(c)) & vbCrLf
                    lastGraphDummy = DebugForm.DebugTextBox.Text
                    graphDummy = graphDummy & lastGraphDummy
                    DebugForm.DebugTextBox.Text = graphDummy
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' In debug mode, writes msg for each firm from firstFirm to lastFirm by stepFirm, except
    ''' exceptFirm, to the debug output, newest first as valuateFirms writes it.
    ''' </summary>
    Public Sub AppliedToFirms(ByVal firstFirm As Integer, ByVal lastFirm As Integer, ByVal stepFirm As Integer, Optional ByVal exceptFirm As Integer = 0, Optional ByVal msg As String = "")
        If debugMode = False Then Exit Sub
        For f = firstFirm To lastFirm Step stepFirm
            ' The default exceptFirm of 0 skips no firm when the range starts at 1.
            If f <> exceptFirm Then DebugForm.DebugTextBox.Text = "'" & firm_Ticker(f) & "'," & msg & vbCrLf & DebugForm.DebugTextBox.Text
        Next
    End Sub

    ''' <summary>
    ''' Clears last quarter's weather and places a few events for the new quarter. An event's value
    ''' is its row in weather.png.
    ''' </summary>
    Public Sub generate_Weather()
        ' Clearing the whole grid first keeps last quarter's events from carrying over.
        Array.Clear(land_WeatherEvent, 0, land_WeatherEvent.Length)
        ' The count is drawn once as the loop bound. Cells are picked at random, so a repeated
        ' pick overwrites an earlier one and fewer distinct events may result.
        For i = 1 To Rand(1, 10)
            land_WeatherEvent(Rand(1, lx), Rand(1, ly)) = Rand(1, 3)
        Next
    End Sub

    ''' <summary>
    ''' Moves the weighted firm index up or down by r2 percent, with the chance of a rise set by the
    ''' economy state. Both demand effects are set to twice that percentage with the same sign. The
    ''' index is then recorded, and its quarterly changes and their mean are recomputed for
    ''' valuateFirms' beta.
    ''' </summary>
    Private Sub simulate_Index()
        Dim yd, i2 As Integer
        Dim indexChangeMagnitude As Double

        Dim indexperiodmean As Double

        Dim r As Integer = 0 'economy state
        Dim r2 As Integer = 0 'econ shift
        indexperiodmean = 0
        indexChangeMagnitude = 2

        r = CInt(Rand(1, 100)) 'randomly generated a value between 1 and 100
        r2 = CInt(Rand(1, 5))

        Select Case economyState
            Case "Recession" ' if recession...
                ' A rise needs r of at least 91 in a recession, 11 in boomtime, 20 in a bull
                ' market and 80 in a bear market. A bull market with r 50 and r2 3 lifts the index
                ' 3% and sets both effects to +0.06. In any other state, Depression included, the
                ' index and both effects keep their previous values.
                Select Case r
                    Case Is >= 91
                        weightedFirmIndex += weightedFirmIndex * (r2 / 100)
                        oilPriceEconDemEffect = indexChangeMagnitude * (r2 / 100) * 1
                        gasPriceEconDemEffect = indexChangeMagnitude * (r2 / 100) * 1
                    Case Else
                        weightedFirmIndex -= weightedFirmIndex * (r2 / 100)
                        oilPriceEconDemEffect = indexChangeMagnitude * (r2 / 100) * -1
                        gasPriceEconDemEffect = indexChangeMagnitude * (r2 / 100) * -1
                End Select
            Case "Boomtime"
                Select Case r
                    Case Is >= 11
                        weightedFirmIndex += weightedFirmIndex * (r2 / 100)
                        oilPriceEconDemEffect = indexChangeMagnitude * (r2 / 100) * 1
                        gasPriceEconDemEffect = indexChangeMagnitude * (r2 / 100) * 1
                    Case Else
                        weightedFirmIndex -= weightedFirmIndex * (r2 / 100)
                        oilPriceEconDemEffect = indexChangeMagnitude * (r2 / 100) * -1
                        gasPriceEconDemEffect = indexChangeMagnitude * (r2 / 100) * -1
                End Select
            Case "Bull Market"
                Select Case r
                    Case Is >= 20
                        weightedFirmIndex += weightedFirmIndex * (r2 / 100)
                        oilPriceEconDemEffect = indexChangeMagnitude * (r2 / 100) * 1
                        gasPriceEconDemEffect = indexChangeMagnitude * (r2 / 100) * 1
                    Case Else
                        weightedFirmIndex -= weightedFirmIndex * (r2 / 100)
                        oilPriceEconDemEffect = indexChangeMagnitude * (r2 / 100) * -1
                        gasPriceEconDemEffect = indexChangeMagnitude * (r2 / 100) * -1
                End Select
            Case "Bear Market"
                Select Case r
                    Case Is >= 80
                        weightedFirmIndex += weightedFirmIndex * (r2 / 100)
                        oilPriceEconDemEffect = indexChangeMagnitude * (r2 / 100) * 1
                        gasPriceEconDemEffect = indexChangeMagnitude * (r2 / 100) * 1
                    Case Else
                        weightedFirmIndex -= weightedFirmIndex * (r2 / 100)
                        oilPriceEconDemEffect = indexChangeMagnitude * (r2 / 100) * -1
                        gasPriceEconDemEffect = indexChangeMagnitude * (r2 / 100) * -1
                End Select

        End Select


        ' The history is shifted before the new value goes into slot 1, so slot 2 holds last
        ' quarter's index.
        shiftIndex()

        weightedFirmIndexHistory(1) = weightedFirmIndex

        'weightedFirmIndexDif for 100 elements of history
        For yd = 1 To Math.Min(simulation_QuartersExpired - 1, 99)
            ' Each change is relative to the quarter before it, newest first, the same layout
            ' valuateFirms uses for equity changes.
            weightedFIDif(yd) = (weightedFirmIndexHistory(yd) - weightedFirmIndexHistory(yd + 1)) / Math.Abs(weightedFirmIndexHistory(yd + 1))
        Next

        indexperiodmean = 0
        For i2 = 1 To Math.Min(simulation_QuartersExpired, 99)
            indexperiodmean += weightedFIDif(i2)
        Next
        ' valuateFirms subtracts this mean from each index change when it sums the covariance.
        weightedFIAvg = indexperiodmean / Math.Min(simulation_QuartersExpired, 100)

    End Sub

    Private Sub shiftIndex()
        ' Copying from the top down moves each value before its slot is overwritten. The value in
        ' slot 100 is dropped, and slot 1 is left for the caller to fill.
        For i6 = 100 To 2 Step -1
            weightedFirmIndexHistory(i6) = weightedFirmIndexHistory(i6 - 1)
        Next i6
    End Sub

   ''' <summary>
   ''' Sets this quarter's oil and gas prices from demand and supply and records them, then grows
   ''' demand and supply for the next quarter.
   ''' </summary>
   Private Sub simulate_OilGasDemand()
        Dim oilConsumption, gasConsumption As Double
        Dim r As Integer

        ' Quarterly consumption is each fuel's share of GDP applied to a quarter of annual
        ' globalGDP. It is then scaled by the demand effect from simulate_Index, so an effect of
        ' 0.06 raises it by 6%.
        oilConsumption = oilConsumptionasPcntGDP * (globalGDP / 4)
        gasConsumption = gasConsumptionasPcntGDP * (globalGDP / 4)

        currentOilSupplyBase = oilSupplyBase
        currentGassupplyBase = gasSupplybase

        r = CInt(Rand(1, 20))

        'Adjust demand based on economy state
        oilConsumption = oilConsumption + (oilConsumption * oilPriceEconDemEffect)
        gasConsumption = gasConsumption + (gasConsumption * gasPriceEconDemEffect)


        'decrease shocks, but don't go negative
        oilShock -= 2
        ' Shocks are the percentage of supply removed. They wear off by 2 points a quarter until a
        ' new one is drawn.
        gasShock -= 2
        If oilShock < 0 Then oilShock = 0
        If gasShock < 0 Then gasShock = 0

        'generate supply shocks based on random number
        Select Case r
            ' Of r from 1 to 20, three values trigger an oil shock and three others a gas shock. A
            ' new shock replaces the decayed one, and the message only appears outside autorun.
            Case 18, 19, 20
                If autorun = False Then MsgBox("Conflict in oil producing regions has caused a significant supply shortage!")
                oilShock = Rand(50, 90) 'eliminate between 50% and 90% of oil supply
            Case 15, 16, 17
                If autorun = False Then MsgBox("Conflict in gas producing regions has caused a significant supply shortage!")
                gasShock = Rand(50, 90)

        End Select

        'reduce oil and gas supplies based on shock values
        currentOilSupplyBase = oilSupplyBase - (oilSupplyBase * (oilShock / 100))
        ' A shock of 60 leaves 40% of the base supply available.
        currentGassupplyBase = gasSupplybase - (gasSupplybase * (gasShock / 100))

        'Modulate prices in relation to consumption and existing supply, including supply shocks
        oilPrice = (oilConsumption * 1000000000 / (oilSupply + currentOilSupplyBase / 4)) + oilPriceFloor
        ' Price rises with consumption and falls with stock plus a quarter of the reduced annual
        ' base, on top of a fixed floor.
        gasPrice = (gasConsumption * 1000000000 / (gasSupply + currentGassupplyBase / 4)) + gaspriceFloor
        For k = 100 To 2 Step -1
            oilPriceHistory(k) = oilPriceHistory(k - 1)
            gaspriceHistory(k) = gaspriceHistory(k - 1)
        Next k
        oilPriceHistory(1) = oilPrice
        gaspriceHistory(1) = gasPrice
        'increase demand by its quarterly growth rate
        oilConsumptionasPcntGDP = oilConsumptionasPcntGDP + (oilConsumptionasPcntGDPGrowthrate / 4) * oilConsumptionasPcntGDP
        gasConsumptionasPcntGDP = gasConsumptionasPcntGDP + (gasConsumptionasPcntGDPGrowthrate / 4) * gasConsumptionasPcntGDP

        'Adjust supply
        If oilPrice > 100 + CLng(Rand(-5, 10)) Then
            oilSupplyBase = oilSupplyBase + (oilSupplyBase * 0.05) + ((oilPrice - 100) / 100)
        Else
            oilSupplyBase = oilSupplyBase + (oilSupplyBase * (globalGDP_Growthrate / 4 / 100))
        End If

        If gasPrice > 10 Then
            gasSupplybase = gasSupplybase + (gasSupplybase * 0.05) + ((gasPrice - 10) / 100)
        Else
            gasSupplybase = gasSupplybase + (gasSupplybase * (globalGDP_Growthrate / 4 / 100))
        End If


    End Sub
    Private Sub simulate_GDP()
        Dim r As Integer
        ' A new state is drawn only when the previous one has run out: r of 1–10 gives Depression,
        ' 11–50 Bear Market, 51–90 Bull Market and 91–100 Boomtime. The state then lasts Rand(4,
        ' 20) quarters.
        If economyStateRemain = 0 Then
            r = CInt(Rand(1, 100))
            Select Case r
                Case 1 To 10
                    economyState = "Depression"
                Case 11 To 50
                    economyState = "Bear Market"
                Case 51 To 90
                    economyState = "Bull Market"
                Case 91 To 100
                    economyState = "Boomtime"
            End Select

            economyStateLength = CInt(Rand(4, 20))
            economyStateRemain = economyStateLength
        End If

        Select Case economyState
            Case "Depression"
                r = CInt(Rand(1, 100))
                globalGDP_Growthrate = -r / 100       'sets new annual global economy growth in percent for depression: -0.01% to -1%
            Case "Bear Market"
                r = CInt(Rand(1, 100))
                globalGDP_Growthrate = +r / 100       'sets new annual global economy growth in percent for bear market: +0.01% to +1%
            Case "Bull Market"
                r = CInt(Rand(1, 100))
                globalGDP_Growthrate = 1 + (r / 100)       'sets new annual global economy growth in percent for bull market: +1.01% to +2%
            Case "Boomtime"
                r = CInt(Rand(1, 100))
                globalGDP_Growthrate = 2 + r / 100       'sets new annual global economy growth in percent for boomtime: +2.01% to +3%
        End Select



        ' The annual percentage is applied a quarter at a time, so a rate of 1.5 raises GDP by
        ' 0.375%. The countdown drops after use, so a state covers exactly economyStateLength
        ' calls.
        globalGDP = globalGDP + (globalGDP * (globalGDP_Growthrate / 4 / 100))
        economyStateRemain -= 1
    End Sub

    ''' <summary>
    ''' With r of 20 or less, a rate of 18%, 34% or 49% moves to one of the other two, chosen by a
    ''' second draw, and a message announces it outside autorun. The match is exact, so a rate
    ''' holding any other value is never changed.
    ''' </summary>
    Private Sub tax_HikeorHoliday()
        Dim r As Integer = 0 'random value
        Dim taxChange As Boolean = False
        Dim taxvariable As Double
        r = CInt(Rand(1, 100)) 'randomly generated a value between 1 and 100
        If r <= 20 Then
            taxChange = True
            taxvariable = incTaxRt
            Select Case taxvariable
                Case 0.34
                    r = CInt(Rand(1, 2))
                    Select Case r
                        Case 1
                            incTaxRt = 0.18
                        Case 2
                            incTaxRt = 0.49
                    End Select
                Case 0.18
                    r = CInt(Rand(1, 2))
                    Select Case r
                        Case 1
                            incTaxRt = 0.34
                        Case 2
                            incTaxRt = 0.49
                    End Select
                Case 0.49
                    r = CInt(Rand(1, 2))
                    Select Case r
                        Case 1
                            incTaxRt = 0.18
                        Case 2
                            incTaxRt = 0.34
                    End Select
            End Select

            If taxChange = True Then
                Select Case incTaxRt
                    Case 0.18
                        If autorun = False Then MsgBox("Tax Holiday!  Income tax rates drop to 18%!")
                    Case 0.34
                        If autorun = False Then MsgBox("Tax rates have returned to 34%.")
                    Case 0.49
                        If autorun = False Then MsgBox("Tax hike!  Income tax rates rise to 49%!")
                End Select
            End If
            taxChange = False
        End If
    End Sub
End Class
