' Runs one quarter of each project kind for the simulation's main form and handles the map menu
' that starts new projects. executeDev, executeExp and executeRes each take a project index into
' the shared firm_Project_* arrays, read the land_* map arrays at that project's cell, and write
' results back. Results go to the owner's ai_ReservesMap, its tech progress and messages sent
' through generateMsg. The menu handlers first call checkOpenWindows. They then reserve a slot
' with newProjectSlot, store the cursor cell (mapx + mouseX, mapy + mouseY) in it and open the
' matching form. progressiveDeactivation shuts down the owner's other projects on the same cell,
' and the null* routines zero one index of the financial statement arrays.
Partial Public Class Simulation
    Inherits System.Windows.Forms.Form

    'initialize variables

    'Base costs

    'Building costs

    'Map parameters

    'initialize map arrays

    'initialize firm array

    'Project Arrays

    'Financial Statement Arrays



    Public Sub executeDev(pjct As Integer)
        ' Stays 0 for any project type other than 2 or 5, because neither Select Case below
        ' assigns it.
        Dim development_cash As Integer     'The amount of cash this project will realistically cost during this quarter
        Dim NPTdays As Integer              'Number of days of operations missed due to NPT
        Dim daysrun As Integer              'Days devleopment drilling occurred
        Dim no_of_ft_drilled As Integer     'Amount drilled during this quarter
        ' Holds two draws on each day: first the accident draw, then it is reused for the NPT
        ' draw.
        Dim rndnum As Integer               'Used to randomly determine if an accident occurs
        Dim drill_finished As Boolean       'Reflects if the project has succeeded in drilling to reservoir depth this turn or not
        Dim oilgasText As String            'Determines if gas is shale gas
        Dim week As Integer                 'Used to determine if costs apply during a week-by-week calculation

        ' The quarter is treated as 91 days, which is the loop limit below and the divisor in the
        ' cost calculation.
        daysrun = 0
        no_of_ft_drilled = 0
        drill_finished = False
        oilgasText = ""

        'if accident occured, shut down project for 10 days
        While daysrun < 91 And drill_finished = False

            ' The limit is checked before the increment, so without accidents daysrun ends at 91
            ' at most. A 10-day accident penalty can push it past 91, up to 101, and that raises
            ' the cost below.
            daysrun = daysrun + 1
            rndnum = Rand(1, 100000)
            ' Each day has a chance of accidentRate. For example, an accidentRate of 0.001 gives a
            ' threshold of 100 out of 100000 draws. An accident only uses up days; it does not
            ' stop that day's NPT check or drilling.
            If rndnum <= (accidentRate * 100000) Then       'procedure to shut down project due to accident
                daysrun = daysrun + 10
                generateMsg("A safety incident has occurred, no one was seriously hurt.  Rig was shut down for 10 days by local authorities.", pjct)
            End If

            rndnum = Rand(1, 100)                               'procedure to check for NPT
            ' The daily NPT threshold is baseNPT*100 less equipment quality and HR skill. For
            ' example, baseNPT 0.3 with quality 5 and skill 5 gives 30 - 5 - 5 = 20, about a 20%
            ' chance. Any nonzero weather value at the cell makes every day NPT, so no drilling
            ' happens this quarter.
            If rndnum <= ((baseNPT * 100) - firm_Project_Equipment_Quality(pjct) - firm_Project_HR_Skillevel(pjct)) Or land_WeatherEvent(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) <> 0 Then
                NPTdays = NPTdays + 1
            Else 'if NPT didn't occur

                'if we meter thru here, we know that we're off NPT and we need to drill

                For week = 1 To 13      'a week-by-week process
                    'Drill (simple algorithm using the well depth)
                    If land_WellDepth(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) < firm_Project_TargetDepth(pjct) Then
                        ' Each clear day runs this 13-step loop, so the well can gain up to 13
                        ' feet per day. It stops short at the target depth, because the deeper
                        ' steps are skipped once it is reached.
                        land_WellDepth(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = land_WellDepth(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) + 1
                        no_of_ft_drilled = no_of_ft_drilled + 1
                    End If
                    ' A nonzero deposit depth that has been reached counts as a strike and is
                    ' checked first. Land with a deposit depth of 0 can only end the drilling by
                    ' reaching the target depth.
                    If land_WellDepth(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) >= land_Deposit_lndDepth(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) And land_Deposit_lndDepth(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) <> 0 Then      'reached the depth that the deposit is known to be 
                        firm_Project_Strike(pjct) = True                    'At the depth where we know there is a chance for it.
                        drill_finished = True                               'This triggers the end of the development process
                    ElseIf land_WellDepth(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) >= firm_Project_TargetDepth(pjct) Then
                        drill_finished = True                               'We reached the depth we set the project to go to.
                    End If
                Next week
            End If
        End While

        'NPT situation generates this message
        If land_WeatherEvent(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) <> 0 Then
            generateMsg("Weather damaged our equipment and prevented us from drilling this quarter.", pjct)
        End If

        'drillbit message
        generateMsg("We had " &
                    Convert.ToString(NPTdays) &
                    " NPT (Non-production Time) days, and drilled " &
                    Convert.ToString(no_of_ft_drilled) &
                    " feet.  The well currently sits at " &
                    Convert.ToString(land_WellDepth(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct))) &
                    " feet deep.", pjct)
        'target depth reached
        If land_WellDepth(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) >= firm_Project_TargetDepth(pjct) Then
            generateMsg("Target depth reached.  Set new target depth in the manage projects window.", pjct)
        End If

        ' The cost is charged as if the well were drilled all the way to the target depth. The
        ' feet actually drilled are subtracted further down. Offshore adds the ocean depth at the
        ' cell directly, without multiplying it.
        Select Case firm_Project_Type(pjct)

            Case 2  'onshore
                development_cash = firm_Project_Quarterly_Cost(pjct) + (drillCostOnshore * firm_Project_TargetDepth(pjct))
            Case 5  'offshore
                development_cash = firm_Project_Quarterly_Cost(pjct) + ((drillCostOffshore * firm_Project_TargetDepth(pjct)) + land_OcnDepth(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)))
        End Select

        'establish actual costs weekly
        development_cash = development_cash / 91  'weighted average; costs in NPT still incur costs
        development_cash = development_cash * daysrun
        ' This subtracts the per-foot drilling charge for the feet drilled this quarter from the
        ' prorated total.
        Select Case firm_Project_Type(pjct)
            Case 2
                development_cash = development_cash - (drillCostOnshore * no_of_ft_drilled)
            Case 5
                development_cash = development_cash - (drillCostOffshore * no_of_ft_drilled)
        End Select

        'post deposit information to the firm's knowledge
        Select Case firm_Techlevel(firm_Project_Owner(pjct))
            Case 0  'NOTE: ai_ReservesMap coding: 0: unknown; 1: known none; 2: known; not in pdn; 3: in pdn; 4: exhausted (none of this mineral type left)
                If land_WellDepth(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) >= maxDrillDepthTL0 And firm_Project_Strike(pjct) = False Then
                    ai_ReservesMap(firm_Project_Owner(pjct), firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 2
                End If
            Case 1
                If land_WellDepth(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) >= maxDrillDepthTL1 And firm_Project_Strike(pjct) = False Then
                    ai_ReservesMap(firm_Project_Owner(pjct), firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 2
                End If
            Case 2
                If land_WellDepth(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) >= maxDrillDepthTL2 And firm_Project_Strike(pjct) = False Then
                    ai_ReservesMap(firm_Project_Owner(pjct), firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 2
                End If
            Case 3
                If land_WellDepth(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) >= maxDrillDepthTL3 And firm_Project_Strike(pjct) = False Then
                    ai_ReservesMap(firm_Project_Owner(pjct), firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 2
                End If
            Case Else
                If land_WellDepth(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) >= maxDrillDepthTL3 And firm_Project_Strike(pjct) = False Then
                    ai_ReservesMap(firm_Project_Owner(pjct), firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 2
                End If
        End Select

        'post actual cost
        firm_Project_ActQuarterly_Cost(pjct) = development_cash

        'Generate MSG2000
        generateMsg("Actual outflows were " & String.Format("{0:#,#}", development_cash) & " dollars.", pjct)
        ' Deposit type 1 is worded as oil and type 2 as natural gas. Any other type leaves the
        ' text empty.
        If land_Deposit_type(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 1 Then
            oilgasText = "oil"
        ElseIf land_Deposit_type(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 2 Then
            oilgasText = "natural gas"
        End If
        ' Feasibility 2 marks the deposit as shale. Owners below tech level 6 get their map cell
        ' set to 2 whether or not the well struck.
        If land_Deposit_feasibility(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 2 Then
            oilgasText = "shale " & oilgasText
            If firm_Techlevel(firm_Project_Owner(pjct)) < 6 Then
                ai_ReservesMap(firm_Project_Owner(pjct), firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 2
            End If
        End If
        If firm_Project_Strike(pjct) = True Then
            generateMsg("We have struck " & oilgasText & " at " & Convert.ToString(land_WellDepth(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct))) & " feet!", pjct)
        End If
        ' Shown together with the strike message when the strike is shale and the owner is below
        ' tech level 6.
        If firm_Project_Strike(pjct) = True And land_Deposit_feasibility(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 2 And firm_Techlevel(firm_Project_Owner(pjct)) < 6 Then
            generateMsg("Unfortunately, we do not yet have the technology to access shale deposits. ", pjct)
        End If
    End Sub

    Public Sub executeExp(pjct As Integer)
        ' oil and gas both read the deposit type at the cell. The branches below tell them apart
        ' by testing for 1 and 2.
        Dim oil As Integer = land_Deposit_type(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct))
        Dim gas As Integer = land_Deposit_type(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct))
        Dim rndnum As Integer
        Dim efficiencyfactor As Double

        ' The find chance is a base of 0.1 plus 0.05 per tech level, plus 0.01 for each point of
        ' HR skill and of equipment quality. For example, level 2 with skill 5 and quality 5 gives
        ' 0.2 + 0.05 + 0.05 = 0.30.
        Select Case firm_Techlevel(firm_Project_Owner(pjct))
            Case 0
                efficiencyfactor = 0.1 + (0.01 * firm_Project_HR_Skillevel(pjct)) + (0.01 * firm_Project_Equipment_Quality(pjct))
            Case 1
                efficiencyfactor = 0.15 + (0.01 * firm_Project_HR_Skillevel(pjct)) + (0.01 * firm_Project_Equipment_Quality(pjct))
            Case 2
                efficiencyfactor = 0.2 + (0.01 * firm_Project_HR_Skillevel(pjct)) + (0.01 * firm_Project_Equipment_Quality(pjct))
            Case 3
                efficiencyfactor = 0.25 + (0.01 * firm_Project_HR_Skillevel(pjct)) + (0.01 * firm_Project_Equipment_Quality(pjct))
            Case 4
                efficiencyfactor = 0.3 + (0.01 * firm_Project_HR_Skillevel(pjct)) + (0.01 * firm_Project_Equipment_Quality(pjct))
            Case 5
                efficiencyfactor = 0.35 + (0.01 * firm_Project_HR_Skillevel(pjct)) + (0.01 * firm_Project_Equipment_Quality(pjct))
            Case 6
                efficiencyfactor = 0.4 + (0.01 * firm_Project_HR_Skillevel(pjct)) + (0.01 * firm_Project_Equipment_Quality(pjct))
            Case Else
                ' An unlisted tech level leaves efficiencyfactor at 0, so the draw below can never
                ' produce a find.
                MsgBox("Tech level error in executeOnshoreExp sub!")
        End Select

        ' Any nonzero weather value at the cell skips exploration for the quarter entirely.
        If land_WeatherEvent(firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 0 Then
            rndnum = Rand(1, 1000)

            ' A draw below efficiencyfactor * 1000 is a find. With 0.30 that means any draw under
            ' 300.
            If rndnum < (efficiencyfactor * 1000) And oil = 1 Then
                generateMsg("We have found evidence of oil deposits in the area.", pjct)
                ' The feasibility result is stored on the project and then checked again. Feasible
                ' deposits are marked 3 on the owner's map and infeasible ones are marked 2.
                firm_Project_Find(pjct) = feasibleReserveCheck(pjct, 0, 0)

                If feasibleReserveCheck(pjct, 0, 0) = False Then
                    ai_ReservesMap(firm_Project_Owner(pjct), firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 2
                ElseIf feasibleReserveCheck(pjct, 0, 0) = True Then
                    ai_ReservesMap(firm_Project_Owner(pjct), firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 3
                End If

            ElseIf rndnum < (efficiencyfactor * 1000) And gas = 2 Then
                generateMsg("We have found evidence of natural gas deposits in the area.", pjct)
                firm_Project_Find(pjct) = feasibleReserveCheck(pjct, 0, 0)

                If feasibleReserveCheck(pjct, 0, 0) = False Then
                    ai_ReservesMap(firm_Project_Owner(pjct), firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 2
                ElseIf feasibleReserveCheck(pjct, 0, 0) = True Then
                    ai_ReservesMap(firm_Project_Owner(pjct), firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 3
                End If

            Else
                generateMsg("We did not find evidence of any deposits recently.", pjct)
                ' A miss only changes cells marked 0 or 4, setting them to 1. A cell already
                ' marked 2 or 3 keeps its earlier find.
                If ai_ReservesMap(firm_Project_Owner(pjct), firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 0 Or ai_ReservesMap(firm_Project_Owner(pjct), firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 4 Then        'once we know there's none in a spot.
                    ai_ReservesMap(firm_Project_Owner(pjct), firm_Project_Xlocation(pjct), firm_Project_Ylocation(pjct)) = 1

                End If

            End If

        Else
            generateMsg("Weather events prevented us from properly conducting exploration.", pjct)
        End If

    End Sub

    Public Sub executeRes(pjct As Integer)
        Dim effective_research As Integer = 0

        ' A leased research asset adds resBuildingCost / 160 to the quarterly cost. Math.Abs keeps
        ' the research amount positive even when the stored cost is negative.
        If firm_Project_Asset_Lease(pjct) = True Then
            effective_research = Math.Abs(firm_Project_Quarterly_Cost(pjct) + (resBuildingCost / 160))
        ElseIf firm_Project_Asset_Lease(pjct) = False Then
            effective_research = Math.Abs(firm_Project_Quarterly_Cost(pjct))
        End If

        ' Progress is effective research scaled by resTechMultiplier and summed on the owner, so
        ' several research projects by one firm add to the same total.
        firm_TechProgress(firm_Project_Owner(pjct)) = firm_TechProgress(firm_Project_Owner(pjct)) + (effective_research * resTechMultiplier)

        ' Reaching exactly 100 does not trigger a breakthrough; progress must go above 100. Any
        ' progress beyond 100 is lost when it resets to 0.
        If firm_TechProgress(firm_Project_Owner(pjct)) > 100 Then
            firm_TechProgress(firm_Project_Owner(pjct)) = 0

            ' Each breakthrough raises the owner's tech level by one, up to 6. It also resets that
            ' firm's reserves map, which lets cells be judged again under the new depth and shale
            ' limits.
            Select Case firm_Techlevel(firm_Project_Owner(pjct))
                Case 0
                    generateMsg("We had a technological breakthrough!  We may begin exploring, developing, and producing resources from waterbeds in shallow lakes and protected coves, thanks to the new Submersible Modu.  We also have drilling technology allowing is to drill 10,000 feet into the earth's surface.", pjct)
                    generateMsg("Historical note:  This breakthrough occurred in the 1930s with setups such as the 'Breton Rig'.  Were you faster in unlocking this technology?", pjct)
                    firm_Techlevel(firm_Project_Owner(pjct)) = 1
                    reset_AI_ReservesMap(firm_Project_Owner(pjct))

                Case 1
                    generateMsg("We had a technological breakthrough!  We may begin exploring, developing, and producing resources from 'near shore' locations in depths up to 1000 feet with a jackup style rig.  We also have drilling technology allowing is to drill 17,000 feet into the earth's surface.", pjct)
                    generateMsg("Historical note:  This breakthrough occurred in 1954 with the jackups such as the 'Gus I'.  Were you faster in unlocking this technology?", pjct)
                    firm_Techlevel(firm_Project_Owner(pjct)) = 2
                    reset_AI_ReservesMap(firm_Project_Owner(pjct))

                Case 2
                    generateMsg("We had a technological breakthrough!  We may begin exploring, developing, and producing resources from 'off shore' locations in depths up to 3000 feet with a semisubmersible style rig.  We also have drilling technology allowing is to drill 40,200 feet into the earth's surface.", pjct)
                    generateMsg("Historical note:  The first semisubmersible was used in 1970. Were you faster in unlocking this technology?", pjct)
                    firm_Techlevel(firm_Project_Owner(pjct)) = 3
                    reset_AI_ReservesMap(firm_Project_Owner(pjct))

                Case 3
                    generateMsg("We had a technological breakthrough!  We may begin exploring, developing, and producing resources deeper waters--depths up to 7000 feet with newer generations of semisubmersible style rigs.", pjct)
                    generateMsg("Historical note:  The fourth and fifth generation semisubmersibles were used in the early 1990s. Were you faster in unlocking this technology?", pjct)
                    firm_Techlevel(firm_Project_Owner(pjct)) = 4
                    reset_AI_ReservesMap(firm_Project_Owner(pjct))

                Case 4
                    generateMsg("We had a technological breakthrough!  We may begin exploring, developing, and producing resources from 'off shore' locations in depths up to 10,000 feet with the new drillship rig design.", pjct)
                    generateMsg("Historical note:  The advent of drillships came in the year 2000. Were you faster in unlocking this technology?", pjct)
                    firm_Techlevel(firm_Project_Owner(pjct)) = 5
                    reset_AI_ReservesMap(firm_Project_Owner(pjct))

                Case 5
                    generateMsg("This is truly an exciting time to be in the oil and gas business!  With the new technology we have discovered, we will be able to begin arctic drilling, extract shale oil and shale gas, as well as conduct ultra-deepwater drilling in depths of up to 18,000 feet!.", pjct)
                    generateMsg("Historical note:  The advent of drillships came in the year 2000. Were you faster in unlocking this technology?", pjct)
                    firm_Techlevel(firm_Project_Owner(pjct)) = 6
                    reset_AI_ReservesMap(firm_Project_Owner(pjct))
                ' A level outside 0 to 5 is set to 6 with no breakthrough message.
                Case Else
                    firm_Techlevel(firm_Project_Owner(pjct)) = 6
            End Select
        Else
            ' The raw progress total is shown as a percentage, matching the threshold of 100
            ' above.
            generateMsg("We are now " & Convert.ToString(firm_TechProgress(firm_Project_Owner(pjct))) & "% closer to the next breakthrough.", pjct)
        End If
    End Sub

    ''' <summary>
    ''' Statements open only when no other project window is open, and not during the first quarter
    ''' (1859, quarter 1).
    ''' </summary>
    Private Sub ViewFinancialsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewFinancialsToolStripMenuItem.Click
        'Doesn't create project; simply allows the user to view the financial statements of his firm and the AI firms
        'Determine if other project window is open
        If checkOpenWindows() = True Then
            MsgBox("Close any other simulation windows before beginning a new project.")
        ElseIf simulation_Year = 1859 And simulation_Quarter = 1 Then
            MsgBox("No statements have been generated yet, as this is your first quarter of operations.")
        Else
            FinancialStatementsForm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Zeroes the balance sheet entries at one index. The parameter is named sheet, whereas the
    ''' other two routines take a firm index.
    ''' </summary>
    Public Sub nullBalanceSheet(sheet As Integer)
        balanceSheet_FixedAssets_Exp(sheet) = 0
        balanceSheet_FixedAssets_Dev(sheet) = 0
        balanceSheet_FixedAssets_Pro(sheet) = 0
        balanceSheet_FixedAssets_RnD(sheet) = 0
        balanceSheet_FixedAssets_Total(sheet) = 0

        balanceSheet_CurLiabilities_BondIntPbl(sheet) = 0
        balanceSheet_CurLiabilities_BondPbl(sheet) = 0

        balanceSheet_LongTerm_BondIntPbl(sheet) = 0
        balanceSheet_LongTerm_BondPbl(sheet) = 0
        balanceSheet_DisctoBondsPbl(sheet) = 0

        balanceSheet_ShareholdersEquity(sheet) = 0
        balanceSheet_RetainedEarnings(sheet) = 0
    End Sub

    ''' <summary>
    ''' Zeroes every income statement line at one firm's index.
    ''' </summary>
    Public Sub nullIncomeStatement(firm As Integer)
        incomeStatement_Revenue(firm) = 0
        incomeStatement_ExpExpense(firm) = 0
        incomeStatement_DevExpense(firm) = 0
        incomeStatement_ProExpense(firm) = 0
        incomeStatement_ProDDnA(firm) = 0
        incomeStatement_RandDExpense(firm) = 0
        incomeStatement_EBITDA(firm) = 0
        incomeStatement_DeprExpense(firm) = 0
        incomeStatement_OperExpense(firm) = 0
        incomeStatement_OperatingProfit(firm) = 0
        incomeStatement_ExtraordExp(firm) = 0
        incomeStatement_InterestExp(firm) = 0
        incomeStatement_AmortizationExp(firm) = 0
        incomeStatement_NetProfit(firm) = 0
        incomeStatement_TaxExp(firm) = 0
        incomeStatement_NetIncome(firm) = 0
    End Sub

    ''' <summary>
    ''' Zeroes every cash flow line at one firm's index.
    ''' </summary>
    Public Sub nullCashFlows(firm As Integer)
        cashFlows_OA(firm) = 0
        cashFlows_IA(firm) = 0
        cashFlows_IA_AssetSales(firm) = 0
        cashFlows_IA_AssetPurchases(firm) = 0
        cashFlows_FA(firm) = 0
        cashFlows_FA_NewEquity(firm) = 0
        cashFlows_FA_NewDebt(firm) = 0
        cashFlows_FA_DebtRpd(firm) = 0
        cashflows_Change(firm) = 0
    End Sub

    Public Function nameCity()

        ' The city names are separated by "*" and split into an array just below.
        Dim txt As String = "Boston*New York*Philadelphia*Washington D.C.*Atlanta*Miami*Cleveland*St. Louis*Chicago*San Antonio*Houston*Dallas*Tulsa*Los Angeles*Seattle*Denver*Montreal*Vancouver*Mexico City*Buenos Aires*Brasilia*Lima*London*Paris*Berlin*Cologne*Barcelona*Rome*Warsaw*Batum*Ploiesti*St. Petersburg*Moscow*Tokyo*Beijing*Singapore*Manilla*Sydney*New Dehli*Dubai*Kuwait City*Riyadh*Cape Town*Dakar*Freetown*Cairo*Bombay*Hong Kong*Tel Aviv*Damascus*Beirut*Tripoli*Hollidaysburg*Bagdhad*Tikrit"
        Dim Items() As String
        Dim name As String = ""
        Dim X, Y As Integer
        Dim flag As Boolean = False

        Items = Split(txt, "*")

        ' Keeps drawing random names and scanning every map cell from 1 to lx and 1 to ly. It
        ' exits only once the drawn name appears on no cell, so every name it returns is unused on
        ' the map.
        While name = ""
            Randomize()
            Dim rndnum As Integer = Rand(0, Items.Length - 1)
            For Y = 1 To ly
                For X = 1 To lx
                    If land_CityName(X, Y) = Items(rndnum) Then
                        flag = True
                    End If
                Next
            Next

            If flag = False Then name = Items(rndnum)
            ' The flag is cleared so that the next draw's scan starts fresh.
            flag = False

        End While
        Return name

    End Function

    ''' <summary>
    ''' Picks the map scroll offset so that a window of scx by scy cells contains (x, y). mouseX and
    ''' mouseY are then set relative to that window. For example, with scx 20 and lx 100: x 5 gives
    ''' mapx 0 and mouseX 5, x 50 gives mapx 40 and mouseX 10, and x 95 gives mapx 80 and mouseX 15.
    ''' </summary>
    Public Sub centerOn(x As Integer, y As Integer)   'Updates map positions if city occurs on a map end
        If x < Int(scx / 2) Then
            mapx = 0
            mouseX = x
        ElseIf x > lx - scx Then
            mapx = lx - scx
            mouseX = x - mapx
        Else
            mapx = x - Int(scx / 2)
            mouseX = x - mapx
        End If

        If y < Int(scy / 2) Then
            mapy = 0
            mouseY = y
        ElseIf y > ly - scy Then
            mapy = ly - scy
            mouseY = y - mapy
        Else
            mapy = y - Int(scy / 2)
            mouseY = y - mapy
        End If
    End Sub

    ''' <summary>
    ''' If any one of these six forms is visible, the menu actions refuse to open another project
    ''' or statement window.
    ''' </summary>
    Public Function checkOpenWindows()
        If NewExplorationForm.Visible = True Then
            Return True
        ElseIf ManageProjectsForm.Visible = True Then
            Return True
        ElseIf FinancialStatementsForm.Visible = True Then
            Return True
        ElseIf NewResearchForm.Visible = True Then
            Return True
        ElseIf NewDevelopmentForm.Visible = True Then
            Return True
        ElseIf NewProductionForm.Visible = True Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub ResearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResearchToolStripMenuItem.Click

        'Determine if other project window is open
        If checkOpenWindows() = True Then
            MsgBox("Close any other simulation windows before beginning a new project.")
        ElseIf land_Type(mapx + mouseX, mapy + mouseY) <> 5 Then
            MsgBox("Research projects must be located in cities.")
        Else
            ' The slot is reserved, its location set to the cursor cell, and the form opened to
            ' fill in the rest.
            new_Project = newProjectSlot()
            firm_Project_Xlocation(new_Project) = mapx + mouseX
            firm_Project_Ylocation(new_Project) = mapy + mouseY
            NewResearchForm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Scans from index 1 for the first slot whose owner is 0, which marks it as free. If every
    ''' slot up to 5000 is taken, it shows the message and returns 5001.
    ''' </summary>
    Public Function newProjectSlot()
        new_Project = 0
        Dim pj As Integer = 1
        While Not (firm_Project_Owner(pj) = 0 Or pj > 5000)
            pj = pj + 1
        End While
        If pj > 5000 Then MsgBox("Project Array Full")
        Return pj
    End Function

    Private Sub EndTurnToolStripMenuItem1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EndTurnToolStripMenuItem1.Click
        simulation_End_Turn()

    End Sub

    Private Sub DevelopmentToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DevelopmentToolStripMenuItem1.Click

        ' Any project of type 1 or 4 owned by the user on this cell counts as exploration done
        ' there.
        Dim explored As Boolean = False        'Without exploration here, blind drilling must be confirmed
        Dim pj As Integer
        Dim yesno As Integer

        If checkOpenWindows() = True Then
            MsgBox("Close any other simulation windows before beginning a new project.")
        ElseIf projectLocationTechCheck() = False Then
        Else

            For pj = 1 To 5000
                If firm_Project_Owner(pj) = firm_User And firm_Project_Xlocation(pj) = mapx + mouseX And firm_Project_Ylocation(pj) = mapy + mouseY Then
                    Select Case firm_Project_Type(pj)
                        Case 1, 4
                            explored = True
                    End Select
                End If
            Next

            If explored = False Then
                'The below is used to provide the player with a waiver before blind drilling
                yesno = MessageBox.Show("Blind drilling is recommended only as a last resort. Are you sure you wish to continue developing?", "New Development Project", MessageBoxButtons.YesNo)
                If yesno = DialogResult.Yes Then
                Else
                    Exit Sub
                End If
            End If

            ' The city check comes after the confirmation, so the user may confirm blind drilling
            ' and then be refused because the cell is a city.
            If land_Type(mapx + mouseX, mapy + mouseY) = 5 Then
                MsgBox("You cannot perform development in cities!")
            Else
                new_Project = newProjectSlot()
                firm_Project_Xlocation(new_Project) = mapx + mouseX
                firm_Project_Ylocation(new_Project) = mapy + mouseY
                NewDevelopmentForm.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Called for project pj. Every other project with the same owner on the same cell is flagged
    ''' for overlap graphics and set inactive, whatever its current state. Types 1 and 4 are worded
    ''' as exploration, 2 and 5 as development, and 3 and 6 as production.
    ''' </summary>
    Public Sub progressiveDeactivation(pj As Integer, Optional nomessage As Integer = 0)
        Dim msg As String = ""
        For i = 1 To 5000
            If i <> pj Then
                If firm_Project_Xlocation(i) = firm_Project_Xlocation(pj) And firm_Project_Ylocation(i) = firm_Project_Ylocation(pj) And firm_Project_Owner(i) = firm_Project_Owner(pj) Then

                    ' The first part of the message names project pj as the cause.
                    Select Case firm_Project_Type(pj)
                        Case 1, 4
                            msg = "Due to initiation of exploration project " & firm_Project_Name(pj) & ","
                        Case 2, 5
                            msg = "Due to initiation of development project " & firm_Project_Name(pj) & ","
                        Case 3, 6
                            msg = "Due to initiation of production project " & firm_Project_Name(pj) & ","

                    End Select

                    ' Only projects of types 1 to 6 are deactivated. A project of any other type
                    ' gets no second part added to the message.
                    Select Case firm_Project_Type(i)
                        Case 1, 4
                            msg = msg + " exploration project " & firm_Project_Name(i) & " has been deactivated.  Any unused assets owned by firm are now available for other projects."
                            firm_Project_GFXOvlp(i) = True
                            firm_Project_Active(i) = False
                        Case 2, 5
                            firm_Project_GFXOvlp(i) = True
                            firm_Project_Active(i) = False
                            msg = msg + " development project " & firm_Project_Name(i) & " has been deactivated.  Any unused assets owned by firm are now available for other projects."
                        Case 3, 6
                            firm_Project_GFXOvlp(i) = True
                            firm_Project_Active(i) = False
                            msg = msg + " production project " & firm_Project_Name(i) & " has been deactivated.  Any unused assets owned by firm are now available for other projects."
                    End Select

                    ' Passing any nonzero value for nomessage deactivates silently, with one
                    ' message box for each project affected otherwise.
                    If msg <> "" And nomessage = 0 Then
                        MsgBox(msg)
                    End If

                End If

            End If

        Next
    End Sub

End Class
