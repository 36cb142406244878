Imports System.Math

Partial Public Class Simulation
    Inherits Form

    '==============Constants======================

    'market commodity pricing

    '============Land variables==================================
    '===================Real-world derived variables====================

    '==============THESE VARIABLES ARE THE "REAL WORLD" VARIABLES===========================
    '=============CORPORATE VARIABLES=================================

    '=============================================================
    'INPUT VARIABLE, ASSIGNED AT PROJECT INITIATION
    '=============================================================

    '=============================================================
    ' PARAMETERS, determined UPFRONT AND ASSIGNED AT PROJECT INITIATION
    '=============================================================
    '=============================================================
    'DYNAMIC VARIABLES (VARIABLES DEPENDENT ON VALUE OF ANOTHER VARIABLE)
    '=============================================================
    '=============================================================
    'T1 Variables
    '=============================================================

    '=============================================================
    'TARGET & ACTUAL PRODUCTION for Oil and Gas Companies
    '=============================================================
    '=============================================================
    'INCOME STATEMENT VALUES
    '=============================================================

    '=============================================================
    'CASH FLOW VARIABLES
    '=============================================================

    Sub expenseProjectCosts()

        '=============================================================
        'This is a sub-routine of Iterate()
        'This subroutine records all project QUARTERLY costings to the firm level and recognizes expenses and revenue
        'Also decrement any depreciation costs here
        'also incorporates weather events
        '=============================================================
        Dim eventModifier As Integer = 0

        ' Projects are indexed 1 to 5000, so every project array must reach index 5000. Slot 0 is
        ' never visited.
        For i = 1 To 5000
            If firm_Project_Active(i) = False Then
                'project is inactive and needs to be expensed

                firm_Cash(firm_Project_Owner(i)) += firm_Project_Quarterly_InctvCost(i) 'pay the bills

                'add expenses to expense accounts
                Select Case firm_Project_Type(i)

                    Case 1, 4
                        ' Cash moves by the cost as stored, while the expense account always grows
                        ' by its magnitude through Math.Abs. A cost stored as a negative number
                        ' therefore lowers cash and raises the expense.
                        incomeStatement_ExpExpense(firm_Project_Owner(i)) += Math.Abs(firm_Project_Quarterly_InctvCost(i))

                    Case 2, 5
                        incomeStatement_DevExpense(firm_Project_Owner(i)) += Math.Abs(firm_Project_Quarterly_InctvCost(i))

                    Case 3, 6
                        incomeStatement_ProExpense(firm_Project_Owner(i)) += Math.Abs(firm_Project_Quarterly_InctvCost(i))

                    Case 7
                        incomeStatement_RandDExpense(firm_Project_Owner(i)) += Math.Abs(firm_Project_Quarterly_InctvCost(i))

                End Select

            Else
                'project is active and needs to have all metrics updated/costs fixed
                Select Case firm_Project_Type(i)
                    Case 1, 4
                        ' Book value equals cost only until the depreciation step further down
                        ' this loop first lowers it. So for an owned asset with nonzero quarterly
                        ' depreciation, the T1 amounts are booked on one pass at existence 1 and
                        ' not again. A leased asset has no book value and is booked at existence 1.
                        If firm_Project_Existence(i) = 1 And (firm_Project_Asset_Bookvalue(i) = firm_Project_Asset_Cost(i) Or firm_Project_Asset_Lease(i)) Then
                            'closing period of T1
                            projectT1runs(i) += 1
                            ' T1Costs is added to cash with the same sign convention as the
                            ' quarterly costs.
                            firm_Cash(firm_Project_Owner(i)) += firm_Project_T1Costs(i) 'increase debt levels here
                            incomeStatement_ExpExpense(firm_Project_Owner(i)) += Math.Abs(firm_Project_T1Expenses(i))
                            'dont record asset purchase if this is an asset lease project
                            If firm_Project_Asset_Lease(i) = False Then cashFlows_IA_AssetPurchases(firm_Project_Owner(i)) += firm_Project_T1Flows(i) 'record new fully capitalized asset purchases here
                        ElseIf firm_Project_Existence(i) > 1 Then
                            firm_Cash(firm_Project_Owner(i)) += firm_Project_Quarterly_Cost(i) 'pay the bills
                            incomeStatement_ExpExpense(firm_Project_Owner(i)) += Math.Abs(firm_Project_Quarterly_Cost(i))
                        End If

                    Case 2, 5 'Dev expenses
                        ' Unlike the other project types, there is no book value check here, so
                        ' the T1 amounts are booked whenever existence is 1.
                        If firm_Project_Existence(i) = 1 Then 'assets purchased BUT NONE EXIST YET
                            projectT1runs(i) += 1
                            firm_Cash(firm_Project_Owner(i)) += firm_Project_T1Costs(i) 'increase debt levels here
                            If firm_Project_Asset_Lease(i) = False Then cashFlows_IA_AssetPurchases(firm_Project_Owner(i)) += firm_Project_T1Flows(i) 'record new fully capitalized asset purchases here
                        End If
                        'ongoing operating expenditures
                        firm_Cash(firm_Project_Owner(i)) += firm_Project_ActQuarterly_Cost(i) 'pay the bills
                        incomeStatement_DevExpense(firm_Project_Owner(i)) += Math.Abs(firm_Project_ActQuarterly_Cost(i))

                    Case 3, 6 'Production OPEX
                        If firm_Project_Existence(i) = 1 And firm_Project_Asset_Bookvalue(i) = firm_Project_Asset_Cost(i) Then
                            projectT1runs(i) += 1
                            firm_Cash(firm_Project_Owner(i)) += firm_Project_T1Costs(i) 'increase debt levels here
                            If firm_Project_Asset_Lease(i) = False Then cashFlows_IA_AssetPurchases(firm_Project_Owner(i)) += firm_Project_T1Flows(i) 'record new fully capitalized asset purchases here
                        End If
                        'ongoing operating expenditures
                        firm_Cash(firm_Project_Owner(i)) += firm_Project_ActQuarterly_Cost(i) 'pay the bills
                        incomeStatement_ProExpense(firm_Project_Owner(i)) += Math.Abs(firm_Project_ActQuarterly_Cost(i))

                    Case 7 'r&d project 'Costs and expenses go to same income statement accounts
                        If firm_Project_Existence(i) = 1 And (firm_Project_Asset_Bookvalue(i) = firm_Project_Asset_Cost(i) Or firm_Project_Asset_Lease(i)) Then
                            projectT1runs(i) += 1
                            firm_Cash(firm_Project_Owner(i)) += firm_Project_T1Costs(i) 'increase debt levels here
                            incomeStatement_RandDExpense(firm_Project_Owner(i)) += firm_Project_T1Expenses(i) 'pay the bills
                            If firm_Project_Asset_Lease(i) = False Then cashFlows_IA_AssetPurchases(firm_Project_Owner(i)) += firm_Project_T1Flows(i) 'record new fully capitalized asset purchases here
                        ElseIf firm_Project_Existence(i) > 1 Then
                            firm_Cash(firm_Project_Owner(i)) += firm_Project_Quarterly_Cost(i)
                            incomeStatement_RandDExpense(firm_Project_Owner(i)) += Math.Abs(firm_Project_Quarterly_Cost(i))
                        End If

                End Select


            End If

            'Calculate Depreciation expense on cost basis for appropriate active assets (PP&E level data)
            If firm_Project_Active(i) = True And firm_Project_Asset_Lease(i) = False And firm_Project_Strike(i) = False And firm_Project_Type(i) <> 3 And firm_Project_Type(i) <> 6 Then
                'adjust the old asset's book value and create income statement item
                firm_Project_Asset_Bookvalue(i) -= firm_Project_Quarterly_Depreciation(i)
                incomeStatement_DeprExpense(firm_Project_Owner(i)) += firm_Project_Quarterly_Depreciation(i)
            ElseIf firm_Project_Active(i) = True And firm_Project_Asset_Lease(i) = False And firm_Project_Strike(i) = False And firm_Project_Type(i) = 3 Then
                'production project, so want to use direct cost method on oil/gas barrels produced
                'adjust the old asset's book value and create income statement item
                If land_Deposit_type(firm_Project_Xlocation(i), firm_Project_Ylocation(i)) = 1 Then
                    'OIL well, need to subtract quarterly depreciation X # of barrels produced in this event year
                    firm_Project_Asset_Bookvalue(i) -= firm_Project_Quarterly_Depreciation(i) * firm_Project_OilProduced(i)
                    ' For production types, Quarterly_Depreciation is a rate per unit produced,
                    ' not a per-quarter amount. For example, 2.0 per barrel on 50,000 barrels
                    ' takes 100,000 off book value.
                    incomeStatement_ProDDnA(firm_Project_Owner(i)) += firm_Project_Quarterly_Depreciation(i) * firm_Project_OilProduced(i)
                    'receive cash amount and also run through as revenue
                    firm_Cash(firm_Project_Owner(i)) += firm_Project_OilProduced(i) * oilPrice + firm_Project_GasProduced(i) * gasPrice
                    ' Revenue and units-of-production depletion are booked only inside these
                    ' branches. A production project that is leased, striking or inactive this
                    ' quarter gets no cash for its output here, although executePro has already
                    ' added that output to inventory and supply.
                    incomeStatement_Revenue(firm_Project_Owner(i)) += firm_Project_OilProduced(i) * oilPrice + firm_Project_GasProduced(i) * gasPrice
                ElseIf land_Deposit_type(firm_Project_Xlocation(i), firm_Project_Ylocation(i)) = 2 Then
                    'GAS well, need to subtract quarterly depreciation X # of mcf gas produced in this event year
                    firm_Project_Asset_Bookvalue(i) -= firm_Project_Quarterly_Depreciation(i) * firm_Project_GasProduced(i)
                    incomeStatement_ProDDnA(firm_Project_Owner(i)) += firm_Project_Quarterly_Depreciation(i) * firm_Project_GasProduced(i)
                    'receive cash amount and also run through as revenue
                    firm_Cash(firm_Project_Owner(i)) += firm_Project_GasProduced(i) * gasPrice
                    incomeStatement_Revenue(firm_Project_Owner(i)) += firm_Project_GasProduced(i) * gasPrice
                End If
            ElseIf firm_Project_Active(i) = True And firm_Project_Asset_Lease(i) = False And firm_Project_Strike(i) = False And firm_Project_Type(i) = 6 Then
                'production project, so want to use direct cost method on oil/gas barrels produced
                If land_Deposit_type(firm_Project_Xlocation(i), firm_Project_Ylocation(i)) = 1 Then
                    'OIL well, need to subtract quarterly depreciation X # of barrels produced in this event year
                    firm_Project_Asset_Bookvalue(i) -= firm_Project_Quarterly_Depreciation(i) * firm_Project_OilProduced(i)
                    incomeStatement_ProDDnA(firm_Project_Owner(i)) += firm_Project_Quarterly_Depreciation(i) * firm_Project_OilProduced(i)
                    'receive cash amount and also run through as revenue
                    firm_Cash(firm_Project_Owner(i)) += firm_Project_OilProduced(i) * oilPrice + firm_Project_GasProduced(i) * gasPrice
                    incomeStatement_Revenue(firm_Project_Owner(i)) += firm_Project_OilProduced(i) * oilPrice + firm_Project_GasProduced(i) * gasPrice
                ElseIf land_Deposit_type(firm_Project_Xlocation(i), firm_Project_Ylocation(i)) = 2 Then
                    'GAS well, need to subtract quarterly depreciation X # of mcf gas produced in this event year
                    firm_Project_Asset_Bookvalue(i) -= firm_Project_Quarterly_Depreciation(i) * firm_Project_GasProduced(i)
                    incomeStatement_ProDDnA(firm_Project_Owner(i)) += firm_Project_Quarterly_Depreciation(i) * firm_Project_GasProduced(i)
                    'receive cash amount and also run through as revenue
                    firm_Cash(firm_Project_Owner(i)) += firm_Project_GasProduced(i) * gasPrice
                    incomeStatement_Revenue(firm_Project_Owner(i)) += firm_Project_GasProduced(i) * gasPrice
                End If

            ElseIf firm_Project_Active(i) = True And firm_Project_Asset_Lease(i) = False And firm_Project_Strike(i) = False And firm_Project_Type(i) = 3 Then
                ' this is a production project, so want to use direct cost method on oil/gas barrels produced
                If land_Deposit_type(firm_Project_Xlocation(i), firm_Project_Ylocation(i)) = 1 Then
                    'OIL well, need to subtract quarterly depreciation X # of barrels produced in this event year
                    firm_Project_Asset_Bookvalue(i) -= firm_Project_Quarterly_Depreciation(i) * firm_Project_OilProduced(i)
                    incomeStatement_ProDDnA(firm_Project_Owner(i)) += firm_Project_Quarterly_Depreciation(i) * firm_Project_OilProduced(i)
                    'receive cash amount and also run through as revenue
                    firm_Cash(firm_Project_Owner(i)) += firm_Project_OilProduced(i) * oilPrice + firm_Project_GasProduced(i) * gasPrice
                    incomeStatement_Revenue(firm_Project_Owner(i)) += firm_Project_OilProduced(i) * oilPrice + firm_Project_GasProduced(i) * gasPrice
                ElseIf land_Deposit_type(firm_Project_Xlocation(i), firm_Project_Ylocation(i)) = 2 Then
                    'GAS well, need to subtract quarterly depreciation X # of mcf gas produced in this event year
                    firm_Project_Asset_Bookvalue(i) -= firm_Project_Quarterly_Depreciation(i) * firm_Project_GasProduced(i)
                    incomeStatement_ProDDnA(firm_Project_Owner(i)) += firm_Project_Quarterly_Depreciation(i) * firm_Project_GasProduced(i)
                    'receive cash amount and also run through as revenue
                    firm_Cash(firm_Project_Owner(i)) += firm_Project_GasProduced(i) * gasPrice
                    incomeStatement_Revenue(firm_Project_Owner(i)) += firm_Project_GasProduced(i) * gasPrice
                End If
            End If

            ' A production project that has produced the last of its reserves is switched off once
            ' its final output is booked.
            If (firm_Project_Type(i) = 3 Or firm_Project_Type(i) = 6) And firm_Project_Active(i) And land_Deposit_reserves(firm_Project_Xlocation(i), firm_Project_Ylocation(i)) = 0 Then firm_Project_Active(i) = False

            'determine if weather event occurred to pay to fix it
            If land_WeatherEvent(firm_Project_Xlocation(i), firm_Project_Ylocation(i)) <> 0 Then
                'weather event damaged equipment, pay out cashes
                eventModifier = CInt(Rand(1, 50))
                ' This runs for every visited project at a location with any nonzero weather
                ' value, active or not. The charge is a share of the original cost, not the book
                ' value. VB "/" divides as floating point, so a modifier of 25 gives 0.25 and a
                ' cost of 2,000,000 gives a 500,000 charge.
                firm_Cash(firm_Project_Owner(i)) -= firm_Project_Asset_Cost(i) * (eventModifier / 100)
                incomeStatement_ExtraordExp(firm_Project_Owner(i)) += firm_Project_Asset_Cost(i) * (eventModifier / 100)
            End If

        Next

    End Sub

    Sub deductTaxes()
        'calculates firm-level taxes
        Dim tempNetIncome As Double = 0.0
        Dim tempTaxes As Double = 0.0

        ' The income statement accounts must already hold this quarter's amounts from
        ' expenseProjectCosts before this runs.
        For i = 1 To no_Firms

            ' ProDDnA and DeprExpense are separate accounts, and both are subtracted.
            tempNetIncome = incomeStatement_Revenue(i) - incomeStatement_ExpExpense(i) - incomeStatement_DevExpense(i) - _
                            incomeStatement_ProExpense(i) - incomeStatement_RandDExpense(i) - incomeStatement_ProDDnA(i) - _
                            incomeStatement_DeprExpense(i) - incomeStatement_ExtraordExp(i) - incomeStatement_InterestExp(i)

            ' Only positive income is taxed. A loss produces no credit and moves no cash.
            If tempNetIncome > 0 Then

                ' For example, revenue 1,000,000 less expenses of 600,000 with incTaxRt 0.35 gives
                ' 140,000 in tax.
                tempTaxes = tempNetIncome * incTaxRt
                firm_Cash(i) -= tempTaxes
                incomeStatement_TaxExp(i) = tempTaxes

            End If

        Next

    End Sub

    Sub executeProjects()
        '=============================================================
        'This is a sub-routine of Iterate()
        'preps the system for execution
        '=============================================================

        oilSupply = 0
        gasSupply = 0
        ' The supply totals are reset just above, so this loop must visit all projects before the
        ' totals are used.
        For i = 1 To 5000
            If firm_Project_Active(i) = True Then
                Select Case firm_Project_Type(i)
                    Case 1, 4       'execute exploration projects
                        executeExp(i)
                    Case 2, 5       'executeDev
                        executeDev(i)
                    Case 3, 6       'execute pro projects
                        executePro(i)
                    Case 7
                        executeRes(i)
                End Select


            End If
        Next

    End Sub

    Sub executePro(ByVal pjct As Integer)
        'executes PRODUCTION PROJECTS
        'by this point, deposit & firm level variables have been assigned
        Dim tempTotalProd As Long = 0           'actual quarterly cost of the project
        Dim tempProdOil As Long = 0
        Dim tempProdGas As Long = 0
        Dim tempGDType As Integer = 0           'temp variable to hold gas or deposit type (aka "1" = OIL, "2" = GAS)
        Dim tempDayRand As Integer = 0
        Dim tempAccident As Integer = 0
        Dim tempNPT As Integer = 0 'number of days NPT for a firm
        Dim rate As Integer
        Dim peakRate As Integer
        Dim plateau As Integer
        Dim decay As Double
        Dim counter As Integer = 0
        Dim stopProduction As Boolean = False

        plateau = CInt(land_Deposit_plateau(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)))
        decay = land_Deposit_decay(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) / 100
        ' rate starts at peak and is lowered below once existence exceeds plateau + 8 quarters.
        ' The exponent counts from the end of the plateau. For example, with plateau 4, decay 5
        ' and existence 13, the rate is peak × e^(-0.05), about 0.95 × peak.
        rate = CInt(land_Deposit_rate(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)))

        'peak rate of the deposit, used for the projected costs
        peakRate = CInt(land_Deposit_rate(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)))
        tempGDType = land_Deposit_type(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct))

        'adjust target production rates based on decay curve 
        If firm_Project_Existence(pjct) > plateau + 8 Then rate = CInt(peakRate * Math.Exp(-decay * (firm_Project_Existence(pjct) - plateau - 8)))

        ' A quarter is simulated as 91 days.
        Do While counter < 91 And Not stopProduction

            counter += 1
            ' accidentRate is compared at a resolution of 1 in 100000. For example, 0.001 triggers
            ' on draws up to 100.
            tempAccident = CInt(Rand(1, 100000))
            ' An accident adds 10 to the day counter, so ten days are skipped and the quarter ends
            ' sooner. The day of the accident can still produce.
            If tempAccident <= accidentRate * 100000 Then
                'safety or environmental accident has occured
                counter += 10
                generateMsg("A safety incident has occurred, no one was seriously hurt.  Production platform was shut down for 10 days by local authorities.", pjct)
            End If

            tempDayRand = CInt(Rand(1, 100))
            ' The daily NPT chance in percent is baseNPT × 100 minus equipment quality and HR
            ' skill. For example, 0.10 with quality 3 and skill 2 gives about 5%. When quality
            ' plus skill reach baseNPT × 100, only weather causes NPT. A weather event makes every
            ' day NPT, so nothing is produced that quarter.
            If tempDayRand <= baseNPT * 100 - firm_Project_Equipment_Quality(pjct) - firm_Project_HR_Skillevel(pjct) _
                Or land_WeatherEvent(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) <> 0 Then
                tempNPT += 1
                'tempNPT encapsualtes both weather NPT and LO NPT time - these are relatvely minor systemic events.  Major accidents defined above

            Else

                'doesn't fail to produce, based upon NPT time.  Will produce today
                If tempGDType = 1 Then 'is an OIL deposit
                    ' During the first 8 quarters, output ramps up linearly. For example, rate
                    ' 800, existence 2 and target 0.9 give 800 / 8 × 2 × 0.9 = 180 per day.
                    If firm_Project_Existence(pjct) <= 8 Then
                        ' The Double daily amount is converted to a whole number each time it is
                        ' added to the Long total.
                        tempProdOil += rate / 8 * firm_Project_Existence(pjct) * firm_Project_TargetProd(pjct)
                        tempProdGas += rate / 8 * firm_Project_Existence(pjct) * natGasbyprodRatio * firm_Project_TargetProd(pjct)
                    Else
                        tempProdOil += rate * firm_Project_TargetProd(pjct)
                        tempProdGas += rate * natGasbyprodRatio * firm_Project_TargetProd(pjct)
                    End If

                ElseIf tempGDType = 2 Then
                    If firm_Project_Existence(pjct) <= 8 Then
                        tempProdOil = 0
                        tempProdGas += rate / 8 * firm_Project_Existence(pjct) * firm_Project_TargetProd(pjct)
                    Else
                        tempProdOil = 0
                        tempProdGas += rate * firm_Project_TargetProd(pjct)
                    End If
                End If
            End If


        Loop

        If tempGDType = 1 Then
            'determine if we will run out of oil
            If tempProdOil > land_Deposit_reserves(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) Then
                ' Output is capped at what remains. The project stays active this quarter, so
                ' expenseProjectCosts books the revenue of that output, and then switches it off.
                tempProdOil = land_Deposit_reserves(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct))
                ' Zeroing the reserves here makes the guarded subtraction further down skip.
                ' Without it, the capped amount would be taken a second time.
                land_Deposit_reserves(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 0 'set to zero for (1) display and (2)math
                generateMsg("We have produced the last of the reserves at this location, project deactivated.", pjct)
            End If

        ElseIf tempGDType = 2 Then
            'determine if we will run out of gas
            If tempProdGas > land_Deposit_reserves(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) Then
                tempProdGas = land_Deposit_reserves(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct))
                land_Deposit_reserves(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 0
                generateMsg("We have produced the last of the reserves at this location, project deactivated.", pjct)
            End If

        End If

        'assign the actual cost of the project here and adjust for lift costs as appropriate
        Select Case firm_Project_Type(pjct)
            Case 3
                Select Case land_Deposit_type(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct))
                    Case 1
                        'On Shore Oil, adjust partial production amount
                        tempTotalProd = CLng(firm_Project_Quarterly_Cost(pjct) + liftCostOnshore * peakRate * 91 * firm_Project_TargetProd(pjct))
                        ' The cost is the quarterly base plus lift cost for a full 91 days at peak
                        ' rate and target, then adjusted by lift cost on the actual output. For
                        ' example, lift 2, peak 1,000 and target 1 add 182,000 to the base, less 2
                        ' per barrel produced.
                        tempTotalProd -= liftCostOnshore * tempProdOil
                    Case 2
                        'ON SHORE GAS!, adjust partial production amount
                        tempTotalProd = CLng(firm_Project_Quarterly_Cost(pjct) + liftCostOnshoreGas * peakRate * 91 * firm_Project_TargetProd(pjct))
                        tempTotalProd -= liftCostOnshoreGas * tempProdGas
                End Select

            Case 6
                Select Case land_Deposit_type(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct))
                    Case 1
                        'OFFSHORE OIL
                        tempTotalProd = CLng(firm_Project_Quarterly_Cost(pjct) + liftCostOffshore * peakRate * 91 * firm_Project_TargetProd(pjct))
                        tempTotalProd -= liftCostOffshore * tempProdOil
                    Case 2
                        'OFFSHORE GAS, adjust partial production amount
                        tempTotalProd = CLng(firm_Project_Quarterly_Cost(pjct) + liftCostOffShoreGas * peakRate * 91 * firm_Project_TargetProd(pjct))
                        tempTotalProd -= liftCostOffShoreGas * tempProdGas
                End Select
        End Select

        ' expenseProjectCosts charges this figure for production projects rather than
        ' Quarterly_Cost.
        firm_Project_ActQuarterly_Cost(pjct) = tempTotalProd
        'compare the projetec quarterly costs to the actual quarterly costs!
        If land_WeatherEvent(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) <> 0 Then generateMsg("Weather has damaged our equipment and prevented us from conducting operations this quarter.", pjct)
        generateMsg("Projected outflows (based on peak production) were " & String.Format("{0:#,#}", firm_Project_Quarterly_Cost(pjct)) & ", actual outflows were " & String.Format("{0:#,#}", tempTotalProd) & ".", pjct)
        'display the oil barrels here
        If land_Deposit_type(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 1 Then _
        generateMsg("We had " & Convert.ToString(tempNPT) & " NPT (Non-production Time) days, and produced " & String.Format("{0:#,#}", tempProdOil) & " barrels of oil and " & String.Format("{0:#,#}", tempProdGas) & " mcf of gas.", pjct)
        If land_Deposit_type(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 2 Then _
        generateMsg("We had " & Convert.ToString(tempNPT) & " NPT (Non-production Time) days, and produced " & String.Format("{0:#,#}", tempProdGas) & " mcf of gas.", pjct)

        'only adjust land deposits if you have not yet run out of oil or gas
        If land_Deposit_type(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 1 And Not (land_Deposit_reserves(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 0) Then _
            land_Deposit_reserves(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) -= tempProdOil
        ' Reserves are reduced only after the cap check, so they never go below zero through this
        ' path.
        If land_Deposit_type(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 2 And Not (land_Deposit_reserves(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 0) Then _
            land_Deposit_reserves(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) -= tempProdGas

        'place into the production variables for aggregation
        firm_Project_OilProduced(pjct) = tempProdOil
        ' expenseProjectCosts reads these volumes for revenue and depletion, so it expects
        ' executeProjects to have run first in the quarter.
        firm_Project_GasProduced(pjct) = tempProdGas
        '========save the output numbers here=============
        firm_Inventory_Oil(firm_Project_Owner(pjct)) += tempProdOil
        firm_Inventory_Gas(firm_Project_Owner(pjct)) += tempProdGas
        'update market supply figures
        oilSupply += tempProdOil
        ' These totals are only meaningful after executeProjects has zeroed them and visited every
        ' active project.
        gasSupply += tempProdGas

    End Sub

End Class
