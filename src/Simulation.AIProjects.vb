' Lets AI-run firms screen deposits and open projects, and records each firm's performance
' history. Two screening functions compare risk-scaled revenue with fees, staffing and lifting
' cost: one over a single 91-day quarter, one over 20 quarters of ramp-up, plateau and decline.
' The two activation subs take a slot from newProjectSlot and fill the parallel firm_Project_*
' arrays at that index, choosing offshore or onshore values by whether land_Type is 4. Both subs
' add the rounded equipment cost to the shared ai_CashExpThisturn total. calculatePerfMeasures
' shifts 300-entry histories each turn and derives balance-sheet totals and a Z-score per firm.
Partial Public Class Simulation
    Inherits Form

    'Projects


    'Balance Sheet Variables

    'Income Statement Variables

    'AI variables

    Public Function ai_Pro_PosCBA(firm As Integer, x As Integer, y As Integer)
        ' Distance lowers the land-use fee: base fee minus dist times the per-unit fee, before the
        ' consignment multiple is applied.
        Dim dist As Integer = cityDistanceFrom(x, y)
        Dim hr As Integer
        Dim r As Double
        Dim time As Integer
        ' Staffing is priced at skill level 3, the same level ai_ActivatePro assigns.
        time = 3
        hr = 3
        ' Risk appetite discounts expected output: appetite 5 gives r = 1 - 0.2 = 0.8, so only 80%
        ' of the flow rate counts as revenue.
        r = 1 - (ai_RiskAppetite(firm) * 0.04)
        Dim costs, flows As Double
        ' Land type 4 takes the offshore HR and lifting rates; every other type takes the onshore
        ' rates.
        If land_Type(x, y) = 4 Then
            If land_Deposit_type(x, y) = 1 Then
                ' Quarter cost is consignment fee plus HR plus lifting cost per unit times 91 days
                ' times the daily deposit rate.
                costs = (((lndUseFeeBcost - (dist * lndUseFeeIcost)) * productionConsignmentFeeMultiple) + (proHRBcostOffsh + (time * proHRIcostOffsh))) + (liftCostOffshore * 91 * land_Deposit_rate(x, y))
            ElseIf land_Deposit_type(x, y) = 2 Then
                costs = (((lndUseFeeBcost - (dist * lndUseFeeIcost)) * productionConsignmentFeeMultiple) + (proHRBcostOffsh + (time * proHRIcostOffsh))) + (liftCostOffShoreGas * 91 * land_Deposit_rate(x, y))
            End If
        Else
            If land_Deposit_type(x, y) = 1 Then
                costs = (((lndUseFeeBcost - (dist * lndUseFeeIcost)) * productionConsignmentFeeMultiple) + (proHRBcostOnsh + (time * proHRIcostOnsh))) + (liftCostOnshore * 91 * land_Deposit_rate(x, y))
            ElseIf land_Deposit_type(x, y) = 2 Then
                costs = (((lndUseFeeBcost - (dist * lndUseFeeIcost)) * productionConsignmentFeeMultiple) + (proHRBcostOnsh + (time * proHRIcostOnsh))) + (liftCostOnshoreGas * 91 * land_Deposit_rate(x, y))
            End If
        End If

        If land_Deposit_type(x, y) = 1 Then
            ' Oil deposits also earn gas at natGasbyprodRatio units per unit of oil, with the same
            ' risk discount.
            flows = (land_Deposit_rate(x, y) * r * oilPrice * 91) + (land_Deposit_rate(x, y) * natGasbyprodRatio * r * gasPrice * 91)
        ElseIf land_Deposit_type(x, y) = 2 Then
            flows = (land_Deposit_rate(x, y) * r * gasPrice * 91)
        End If

        ' When the deposit type is neither 1 nor 2, costs and flows both stay 0, so the result is
        ' False.
        If flows > costs Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The five-year form of ai_Pro_PosCBA: over 20 quarters, the risk-scaled revenue must exceed
    ''' the fees, HR cost and lifting cost, with the output ramping up over the first 8 quarters,
    ''' holding until the plateau ends and then decaying, as executePro computes it.
    ''' </summary>
    Public Function ai_Pro_PosCBA5Y(firm As Integer, x As Integer, y As Integer) As Boolean
        Dim dist As Integer = cityDistanceFrom(x, y)
        Dim r As Double = 1 - (ai_RiskAppetite(firm) * 0.04)
        Dim fees, lift, price, rate, costs, flows As Double
        ' Deposit types other than 1 (oil) and 2 (gas) never pass the test.
        If land_Deposit_type(x, y) <> 1 And land_Deposit_type(x, y) <> 2 Then Return False
        ' The fee and HR sum is fixed per quarter and charged in full in all 20 quarters,
        ' including the ramp-up quarters.
        fees = (lndUseFeeBcost - (dist * lndUseFeeIcost)) * productionConsignmentFeeMultiple
        If land_Type(x, y) = 4 Then
            fees += proHRBcostOffsh + (3 * proHRIcostOffsh)
            lift = If(land_Deposit_type(x, y) = 1, liftCostOffshore, liftCostOffShoreGas)
        Else
            fees += proHRBcostOnsh + (3 * proHRIcostOnsh)
            lift = If(land_Deposit_type(x, y) = 1, liftCostOnshore, liftCostOnshoreGas)
        End If
        ' Oil deposits also earn the gas by-product, as in ai_Pro_PosCBA.
        price = If(land_Deposit_type(x, y) = 1, oilPrice + natGasbyprodRatio * gasPrice, gasPrice)
        For q = 1 To 20
            rate = land_Deposit_rate(x, y)
            ' Linear ramp-up: quarter 1 produces 1/8 of the rate and quarter 8 produces the full
            ' rate.
            If q <= 8 Then
                rate = rate / 8 * q
            ElseIf q > land_Deposit_plateau(x, y) + 8 Then
                rate = rate * Math.Exp(-land_Deposit_decay(x, y) / 100 * (q - 8))
            End If
            flows += rate * r * price * 91
            ' Lifting cost follows the ramped or decayed rate, while fees stay flat.
            costs += fees + (lift * 91 * rate)
        Next
        Return flows > costs
    End Function
    Private Sub ai_ActivatePro(firm As Integer, x As Integer, y As Integer)
        Dim dist As Integer = cityDistanceFrom(x, y)
        ' Every firm_Project_* array is written at this slot index, so all of them must be sized
        ' to cover the indices newProjectSlot returns.
        Dim p As Integer = newProjectSlot()
        firm_Project_Owner(p) = firm
        If land_Type(x, y) = 4 Then
            firm_Project_Name(p) = firm_Ticker(firm) & " Pro_" & Convert.ToString(p)
            ' Offshore production projects are type 6 and onshore ones are type 3 (see the Else
            ' branch). Development projects use types 5 and 2.
            firm_Project_Type(p) = 6
            firm_Project_HR_Skillevel(p) = 3
            firm_Project_Equipment_Quality(p) = 3
            firm_Project_Asset_Lease(p) = False
            firm_Project_Active(p) = True
            firm_Project_Asset_Cost(p) = proEQBcostOffsh + firm_Project_Equipment_Quality(p) * proEQIcostOffsh
            firm_Project_Asset_Bookvalue(p) = firm_Project_Asset_Cost(p)
            firm_Project_Xlocation(p) = x
            firm_Project_Ylocation(p) = y
            firm_Project_Asset_Life(p) = 99
            firm_Project_Existence(p) = 1

            If land_Deposit_type(x, y) = 1 Then
                ' Costs are stored as negative numbers. The formula matches ai_Pro_PosCBA with the
                ' HR multiplier taken from the stored skill level.
                firm_Project_Quarterly_Cost(p) = (((lndUseFeeBcost - (dist * lndUseFeeIcost)) * productionConsignmentFeeMultiple) + (proHRBcostOffsh + (firm_Project_HR_Skillevel(p) * proHRIcostOffsh)) + (liftCostOffshore * 91 * land_Deposit_rate(x, y))) * -1
            ElseIf land_Deposit_type(x, y) = 2 Then
                firm_Project_Quarterly_Cost(p) = (((lndUseFeeBcost - (dist * lndUseFeeIcost)) * productionConsignmentFeeMultiple) + (proHRBcostOffsh + (firm_Project_HR_Skillevel(p) * proHRIcostOffsh)) + (liftCostOffShoreGas * 91 * land_Deposit_rate(x, y))) * -1
            End If

            ' Equipment is depreciated per unit of reserves rather than over time, so a deposit
            ' with zero reserves divides by zero here.
            firm_Project_Quarterly_Depreciation(p) = (proEQBcostOffsh + (proEQIcostOffsh * firm_Project_Equipment_Quality(p))) / land_Deposit_reserves(x, y)
            firm_Project_TargetProd(p) = 1
            ' The incentive cost is the distance-adjusted land-use fee without the consignment
            ' multiple.
            firm_Project_Quarterly_InctvCost(p) = (lndUseFeeBcost - (dist * lndUseFeeIcost)) * -1
            ' The first-turn flow is the equipment purchase rounded to Integer and made negative.
            ' T1Costs mirrors it.
            firm_Project_T1Flows(p) = CInt(-1 * firm_Project_Asset_Cost(p))
            firm_Project_T1Costs(p) = firm_Project_T1Flows(p)
            firm_Project_GFXOvlp(p) = False
            generateMsg("Project begun.", p)
            progressiveDeactivation(p, 1)
        Else
            firm_Project_Name(p) = firm_Ticker(firm) & " Pro_" & Convert.ToString(p)
            firm_Project_Type(p) = 3
            firm_Project_HR_Skillevel(p) = 3
            firm_Project_Equipment_Quality(p) = 3
            firm_Project_Asset_Lease(p) = False
            firm_Project_Active(p) = True
            firm_Project_Asset_Cost(p) = proEQBcostOnsh + firm_Project_Equipment_Quality(p) * proEQIcostOnsh
            firm_Project_Asset_Bookvalue(p) = firm_Project_Asset_Cost(p)
            firm_Project_Xlocation(p) = x
            firm_Project_Ylocation(p) = y
            firm_Project_Asset_Life(p) = 99
            firm_Project_Existence(p) = 1

            If land_Deposit_type(x, y) = 1 Then
                firm_Project_Quarterly_Cost(p) = (((lndUseFeeBcost - (dist * lndUseFeeIcost)) * productionConsignmentFeeMultiple) + (proHRBcostOnsh + (firm_Project_HR_Skillevel(p) * proHRIcostOnsh)) + (liftCostOnshore * 91 * land_Deposit_rate(x, y))) * -1
            ElseIf land_Deposit_type(x, y) = 2 Then
                firm_Project_Quarterly_Cost(p) = (((lndUseFeeBcost - (dist * lndUseFeeIcost)) * productionConsignmentFeeMultiple) + (proHRBcostOnsh + (firm_Project_HR_Skillevel(p) * proHRIcostOnsh)) + (liftCostOnshoreGas * 91 * land_Deposit_rate(x, y))) * -1
            End If
            firm_Project_Quarterly_InctvCost(p) = (lndUseFeeBcost - (dist * lndUseFeeIcost)) * -1
            firm_Project_Quarterly_Depreciation(p) = (proEQBcostOnsh + proEQIcostOnsh * firm_Project_Equipment_Quality(p)) / land_Deposit_reserves(x, y)
            firm_Project_TargetProd(p) = 1
            firm_Project_T1Flows(p) = CInt(-1 * firm_Project_Asset_Cost(p))
            firm_Project_T1Costs(p) = firm_Project_T1Flows(p)
            firm_Project_GFXOvlp(p) = False
            generateMsg("Project begun.", p)
            progressiveDeactivation(p, 1)
        End If
        ' Abs turns the negative first-turn cost back into the cash the AI spent this turn.
        ai_CashExpThisturn += Math.Abs(firm_Project_T1Costs(p))
    End Sub
    ''' <summary>
    ''' Maps the firm's tech level 0 to 3 onto its drilling-depth limit. Any other level gets 20000.
    ''' </summary>
    Public Function ai_MaxTargetDepth(firm)
        Select Case firm_Techlevel(firm)
            Case 0
                Return maxDrillDepthTL0
            Case 1
                Return maxDrillDepthTL1
            Case 2
                Return maxDrillDepthTL2
            Case 3
                Return maxDrillDepthTL3
            Case Else
                Return 20000
        End Select
    End Function
    Public Sub ai_ActivateDev(firm As Integer, x As Integer, y As Integer)
        Dim dist As Integer = cityDistanceFrom(x, y)
        Dim d As Integer = newProjectSlot()
        firm_Project_Owner(d) = firm
        If land_Type(x, y) = 4 Then
            firm_Project_Name(d) = firm_Ticker(firm) & " Dev_" & Convert.ToString(d)
            firm_Project_Type(d) = 5
            firm_Project_HR_Skillevel(d) = 3
            firm_Project_Equipment_Quality(d) = 3
            firm_Project_Asset_Lease(d) = False
            firm_Project_Active(d) = True
            firm_Project_Asset_Cost(d) = devEQBcostOffsh + firm_Project_Equipment_Quality(d) * devEQIcostOffsh
            firm_Project_Asset_Bookvalue(d) = firm_Project_Asset_Cost(d)
            firm_Project_Xlocation(d) = x
            firm_Project_Ylocation(d) = y
            ' Development rigs have an 8-quarter life, unlike the 99 given to production projects.
            firm_Project_Asset_Life(d) = 8
            firm_Project_Existence(d) = 1
            ' Offshore drilling is charged for the full bore: target depth plus the ocean depth at
            ' the cell.
            firm_Project_Quarterly_Cost(d) = (((lndUseFeeBcost - (dist * lndUseFeeIcost)) * developmentConsignmentFeeMultiple) + (devHRBcostOffsh + (firm_Project_HR_Skillevel(d) * devHRIcostOffsh)) + drillCostOffshore * (ai_MaxTargetDepth(firm) + land_OcnDepth(x, y))) * -1
            ' Equipment depreciates over a fixed 32 periods, whatever the 8-quarter asset life.
            firm_Project_Quarterly_Depreciation(d) = (devEQBcostOffsh + devEQIcostOffsh * firm_Project_Equipment_Quality(d)) / 32
            ' The AI always drills to its deepest reachable depth. The strike flag starts False.
            firm_Project_TargetDepth(d) = ai_MaxTargetDepth(firm)
            firm_Project_Strike(d) = False
            firm_Project_Quarterly_InctvCost(d) = (lndUseFeeBcost - (dist * lndUseFeeIcost)) * -1
            firm_Project_T1Flows(d) = CInt(-1 * firm_Project_Asset_Cost(d))
            firm_Project_T1Costs(d) = firm_Project_T1Flows(d)
            firm_Project_GFXOvlp(d) = False
            generateMsg("Project begun.", d)
            progressiveDeactivation(d, 1)
        Else
            firm_Project_Name(d) = firm_Ticker(firm) & " Dev_" & Convert.ToString(d)
            firm_Project_Type(d) = 2
            firm_Project_HR_Skillevel(d) = 3
            firm_Project_Equipment_Quality(d) = 3
            firm_Project_Asset_Lease(d) = False
            firm_Project_Active(d) = True
            firm_Project_Asset_Cost(d) = devEQBcostOnsh + firm_Project_Equipment_Quality(d) * devEQIcostOnsh
            firm_Project_Asset_Bookvalue(d) = firm_Project_Asset_Cost(d)
            firm_Project_Xlocation(d) = x
            firm_Project_Ylocation(d) = y
            firm_Project_Asset_Life(d) = 8
            firm_Project_Existence(d) = 1
            ' Onshore drilling cost covers only the target depth, with no water column.
            firm_Project_Quarterly_Cost(d) = (((lndUseFeeBcost - (dist * lndUseFeeIcost)) * developmentConsignmentFeeMultiple) + (devHRBcostOnsh + (firm_Project_HR_Skillevel(d) * devHRIcostOnsh)) + (drillCostOnshore * ai_MaxTargetDepth(firm))) * -1
            firm_Project_Quarterly_Depreciation(d) = (devEQBcostOnsh + devEQIcostOnsh * firm_Project_Equipment_Quality(d)) / 32
            firm_Project_TargetDepth(d) = ai_MaxTargetDepth(firm)
            firm_Project_Strike(d) = False
            firm_Project_Quarterly_InctvCost(d) = (lndUseFeeBcost - (dist * lndUseFeeIcost)) * -1
            firm_Project_T1Flows(d) = CInt(-1 * firm_Project_Asset_Cost(d))
            firm_Project_T1Costs(d) = firm_Project_T1Flows(d)
            firm_Project_GFXOvlp(d) = False
            generateMsg("Project begun.", d)
            progressiveDeactivation(d, 1)
        End If
        ai_CashExpThisturn += Math.Abs(firm_Project_T1Costs(d))
    End Sub

    Private Sub calculatePerfMeasures()
        Dim x, i As Integer
        For x = 1 To no_Firms
            ' Runs downward so each entry moves once. Entry i takes i-1, leaving entry 1
            ' duplicated from 0 until it is overwritten below, and entry 0 is never changed here.
            For i = 300 To 1 Step -1
                firm_CashHistory(x, i) = firm_CashHistory(x, i - 1)
                Firm_EquityHistory(x, i) = Firm_EquityHistory(x, i - 1)
                firm_ROE(x, i) = firm_ROE(x, i - 1)
                firm_NetIncomeHistory(x, i) = firm_NetIncomeHistory(x, i - 1)
                firm_Marketcap_History(x, i) = firm_Marketcap_History(x, i - 1)
                firm_WACC_History(x, i) = firm_WACC_History(x, i - 1)
                firm_g_History(x, i) = firm_g_History(x, i - 1)
            Next

            ' Only cash, net income, equity and ROE get a fresh entry 1. Market cap, WACC and g
            ' keep the value copied down from entry 0. If any line in the block throws, equity
            ' history entry 1 is zeroed and the later lines are skipped.
            Try
                firm_CashHistory(x, 1) = firm_Cash(x)
                firm_NetIncomeHistory(x, 1) = incomeStatement_NetIncome(x)
                Firm_EquityHistory(x, 1) = balanceSheet_RetainedEarnings(x) + balanceSheet_ShareholdersEquity(x)
                firm_ROE(x, 1) = incomeStatement_NetIncome(x) / (balanceSheet_RetainedEarnings(x) + balanceSheet_ShareholdersEquity(x))
            Catch ex As Exception
                Firm_EquityHistory(x, 1) = 0
            End Try
            Try
                ' Expected return is fixed at 9.9% for every firm.
                firm_ExpectedReturn(x) = 0.099
            Catch ex As Exception
                firm_ExpectedReturn(x) = riskFreeRt + 1
            End Try

            ' Working capital counts only cash and current bonds payable.
            firm_WorkingCap(x) = firm_Cash(x) - balanceSheet_CurLiabilities_BondPbl(x)
            firm_TotalAssets(x) = balanceSheet_FixedAssets_Total(x) + firm_Cash(x)
            ' Debt and total liabilities both come from bonds payable alone, so the two always
            ' match.
            firm_Debt(x) = balanceSheet_CurLiabilities_BondPbl(x) + balanceSheet_LongTerm_BondPbl(x)
            firm_Equity(x) = balanceSheet_RetainedEarnings(x) + balanceSheet_ShareholdersEquity(x)
            firm_TotalLiabilities(x) = balanceSheet_CurLiabilities_BondPbl(x) + balanceSheet_LongTerm_BondPbl(x)

            firm_Revenues(x) = incomeStatement_Revenue(x)

            'EBIT
            firm_EBIT(x) = incomeStatement_NetProfit(x)

            'Net income
            firm_Earnings(x) = incomeStatement_NetIncome(x)

            'Zscore
            firm_ZScore(x) = 1.2 * (firm_WorkingCap(x) / firm_TotalAssets(x)) + 1.4 * (firm_RetainedEarnings(x) / firm_TotalAssets(x)) + 3.3 * (firm_EBIT(x) / firm_TotalAssets(x)) + 1 * (firm_Revenues(x) / firm_TotalAssets(x))
            ' This is an Altman-style Z-score with weights 1.2, 1.4, 3.3, 1.0 and 0.6. For
            ' example, working capital 10, retained earnings 20, EBIT 5 and revenue 50 on assets
            ' 100 give 0.12 + 0.28 + 0.165 + 0.5 = 1.065. The market-cap term is added only when
            ' liabilities are positive, which avoids dividing by zero.
            If firm_TotalLiabilities(x) > 0 Then
                firm_ZScore(x) = firm_ZScore(x) + 0.6 * (firm_MarketCap(x) / firm_TotalLiabilities(x))
            End If
        Next
    End Sub
End Class
