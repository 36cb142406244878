' Runs the quarterly accounting and the investment choices for the computer-run firms in the
' simulation. generate_AIFinStatements settles bond coupons and maturities, then turns each
' non-user firm's income statement into equity, cash-flow totals and balance-sheet lines, using
' revenue and expense arrays filled elsewhere. executeAI takes each non-user firm not flagged in
' firm_Chapter7 through a fixed order: move struck developments into production, move successful
' explorations into development, draw random map cells for new exploration, maybe add one
' waste-storage site, then abandon spent or failed projects. The ai_Activate routines fill a new
' project slot and add its first-quarter outlay to ai_CashExpThisturn, so later affordability
' tests for the same firm count money already committed. ai_Abandon sells a project back at book
' value into cash and asset sales.
Partial Public Class Simulation
    Inherits System.Windows.Forms.Form

    Sub generate_AIFinStatements()
        'generates specific features of the financial statement based on fixed asset investment projects (_NOT_ reserves).
        Dim i As Integer

        ' Every firm flagged in firm_ResetFinStmts, the user firm included, has its interest
        ' expense zeroed and all 500 debt slots blanked before any coupons are booked below. The
        ' flag is then cleared, so each flagged firm is reset only once.
        For i = 1 To no_Firms 'generates the finstatemt for all firms
            If firm_ResetFinStmts(i) Then
                incomeStatement_InterestExp(i) = 0
                'da debt resets
                For da = 1 To 500
                    firm_Debt_Type(i, da) = Nothing
                    firm_Debt_TermRemaining(i, da) = Nothing
                    firm_Debt_Facevalue(i, da) = Nothing
                    firm_Debt_Rate(i, da) = Nothing
                Next
                firm_ResetFinStmts(i) = False
            End If
        Next

        ' Only non-user firms are settled here. Operating profit subtracts the same six cost lines
        ' that make up incomeStatement_OperExpense, so it always equals revenue minus operating
        ' expense.
        For da = 1 To no_Firms
            If da <> firm_User Then
                incomeStatement_OperExpense(da) = incomeStatement_ExpExpense(da) + incomeStatement_DevExpense(da) + incomeStatement_ProExpense(da) + incomeStatement_ProDDnA(da) + incomeStatement_RandDExpense(da) + incomeStatement_DeprExpense(da)
                incomeStatement_OperatingProfit(da) = incomeStatement_Revenue(da) - incomeStatement_ExpExpense(da) - incomeStatement_DevExpense(da) - incomeStatement_ProExpense(da) - incomeStatement_RandDExpense(da) - incomeStatement_ProDDnA(da) - incomeStatement_DeprExpense(da)
                For i = 1 To 500
                    Dim debtType As Integer = firm_Debt_Type(da, i)
                    ' Empty slots read as type 0 and fall through. Bonds (type 1) pay on
                    ' alternating quarters: a bond flagged firm_Debt_EvenQuarterIssued pays when
                    ' simulation_Quarter is odd, and any other bond pays when it is even. Each
                    ' bond therefore pays every second quarter, and its remaining term counts
                    ' payment dates, because the term drops only when the bond pays. Each payment
                    ' takes face times rate from cash and adds it to interest expense. Loans (type
                    ' 2) book nothing here.
                    Select Case debtType
                        Case 1 'bonds
                            If firm_Debt_TermRemaining(da, i) > 1 And firm_Debt_EvenQuarterIssued(da, i) And (simulation_Quarter Mod 2 <> 0) Then 'interestMat
                                firm_Debt_TermRemaining(da, i) = firm_Debt_TermRemaining(da, i) - 1
                                firm_Cash(da) = firm_Cash(da) - (firm_Debt_Facevalue(da, i) * firm_Debt_Rate(da, i))
                                incomeStatement_InterestExp(da) = incomeStatement_InterestExp(da) + firm_Debt_Facevalue(da, i) * firm_Debt_Rate(da, i)
                            ElseIf firm_Debt_TermRemaining(da, i) = 1 And firm_Debt_EvenQuarterIssued(da, i) And (simulation_Quarter Mod 2 <> 0) Then
                                ' On the last payment date the face value is repaid along with the
                                ' final coupon and booked as a negative repayment. Example: face
                                ' 1000 at rate 0.04 costs 40 on each earlier date and 1040 now,
                                ' with -1000 added to cashFlows_FA_DebtRpd.
                                firm_Cash(da) = firm_Cash(da) - firm_Debt_Facevalue(da, i)
                                firm_Cash(da) = firm_Cash(da) - (firm_Debt_Facevalue(da, i) * firm_Debt_Rate(da, i))
                                incomeStatement_InterestExp(da) = incomeStatement_InterestExp(da) + firm_Debt_Facevalue(da, i) * firm_Debt_Rate(da, i)
                                ' Added to, so bonds maturing in the same quarter are all counted.
                                cashFlows_FA_DebtRpd(da) = cashFlows_FA_DebtRpd(da) + -1 * firm_Debt_Facevalue(da, i)
                                ' Clearing the type frees the slot, because both debt loops in
                                ' this method act only on type 1.
                                firm_Debt_Type(da, i) = Nothing
                            ElseIf firm_Debt_TermRemaining(da, i) > 1 And Not (firm_Debt_EvenQuarterIssued(da, i)) And simulation_Quarter Mod 2 = 0 Then
                                firm_Debt_TermRemaining(da, i) = firm_Debt_TermRemaining(da, i) - 1
                                firm_Cash(da) = firm_Cash(da) - (firm_Debt_Facevalue(da, i) * firm_Debt_Rate(da, i))
                                incomeStatement_InterestExp(da) = incomeStatement_InterestExp(da) + firm_Debt_Facevalue(da, i) * firm_Debt_Rate(da, i)
                            ElseIf firm_Debt_TermRemaining(da, i) = 1 And Not (firm_Debt_EvenQuarterIssued(da, i)) And simulation_Quarter Mod 2 = 0 Then
                                firm_Cash(da) = firm_Cash(da) - firm_Debt_Facevalue(da, i)
                                firm_Cash(da) = firm_Cash(da) - (firm_Debt_Facevalue(da, i) * firm_Debt_Rate(da, i))
                                incomeStatement_InterestExp(da) = incomeStatement_InterestExp(da) + firm_Debt_Facevalue(da, i) * firm_Debt_Rate(da, i)
                                cashFlows_FA_DebtRpd(da) = cashFlows_FA_DebtRpd(da) + -1 * firm_Debt_Facevalue(da, i)
                                firm_Debt_Type(da, i) = Nothing
                            End If
                        Case 2 'loan
                    End Select
                Next i

                ' Net profit takes off the interest booked by the bond loop above, so that loop
                ' has to run first.
                incomeStatement_NetProfit(da) = incomeStatement_OperatingProfit(da) - incomeStatement_ExtraordExp(da) - incomeStatement_InterestExp(da)
                incomeStatement_NetIncome(da) = incomeStatement_NetProfit(da) - incomeStatement_TaxExp(da)

                firm_RetainedEarnings(da) = firm_RetainedEarnings(da) + incomeStatement_NetIncome(da)

                ' Losses larger than retained earnings spill into additional paid-in capital and
                ' then into common stock, which keeps the first two from going negative. Example:
                ' retained earnings 100 and net income -300 give -200. That is moved into APIC, so
                ' APIC 500 becomes 300 and retained earnings become 0.
                If firm_RetainedEarnings(da) < 0 Then
                    firm_AdditionalPIC(da) = firm_AdditionalPIC(da) + firm_RetainedEarnings(da)
                    firm_RetainedEarnings(da) = 0
                End If

                If firm_AdditionalPIC(da) < 0 Then
                    firm_CommonStock(da) = firm_CommonStock(da) + firm_AdditionalPIC(da)
                    firm_AdditionalPIC(da) = 0
                End If

                ' Depreciation and ProDDnA are added back to net income because they lower profit
                ' without using cash. Investing and financing flows are sums of per-category
                ' totals, with repayments already negative.
                cashFlows_OA(da) = incomeStatement_NetIncome(da) + incomeStatement_DeprExpense(da) + incomeStatement_ProDDnA(da)
                cashFlows_IA(da) = cashFlows_IA_AssetPurchases(da) + cashFlows_IA_AssetSales(da)
                cashFlows_FA(da) = cashFlows_FA_NewDebt(da) + cashFlows_FA_DebtRpd(da) + cashFlows_FA_NewEquity(da)
                cashflows_Change(da) = cashFlows_OA(da) + cashFlows_IA(da) + cashFlows_FA(da)

                For i = 1 To 5000
                    ' Each project owned by this firm and not leased adds its book value to the
                    ' fixed-asset line for its kind. Types 1 and 4 go to the exploration line, 2
                    ' and 5 to development, 3 and 6 to production, and 7 to
                    ' balanceSheet_FixedAssets_RnD. This method adds onto those lines rather than
                    ' setting them.
                    If Not firm_Project_Asset_Lease(i) And firm_Project_Owner(i) = da Then 'placed to BS if proj is owned by the firm
                        If da = firm_User Then MsgBox("uhoh")
                        Select Case firm_Project_Type(i)
                            Case 1, 4
                                balanceSheet_FixedAssets_Exp(da) = balanceSheet_FixedAssets_Exp(da) + firm_Project_Asset_Bookvalue(i)
                            Case 2, 5
                                balanceSheet_FixedAssets_Dev(da) = balanceSheet_FixedAssets_Dev(da) + firm_Project_Asset_Bookvalue(i)
                            Case 3, 6
                                balanceSheet_FixedAssets_Pro(da) = balanceSheet_FixedAssets_Pro(da) + firm_Project_Asset_Bookvalue(i)
                            Case 7
                                balanceSheet_FixedAssets_RnD(da) = balanceSheet_FixedAssets_RnD(da) + firm_Project_Asset_Bookvalue(i)
                        End Select
                    End If
                Next

                balanceSheet_FixedAssets_Total(da) = balanceSheet_FixedAssets_Exp(da) + balanceSheet_FixedAssets_Dev(da) + balanceSheet_FixedAssets_Pro(da) + balanceSheet_FixedAssets_RnD(da)

                'da finstmt

                For i = 1 To 500
                    Dim debtType As Integer = firm_Debt_Type(da, i)
                    ' Live bonds with two or fewer payment dates left are shown as current, since
                    ' at one payment every second quarter that is about four quarters; the rest
                    ' are long-term. Bonds repaid above have a cleared type and drop out.
                    Select Case debtType
                        Case 1 'da bonds
                            If firm_Debt_TermRemaining(da, i) <= 2 Then
                                balanceSheet_CurLiabilities_BondPbl(da) = balanceSheet_CurLiabilities_BondPbl(da) + firm_Debt_Facevalue(da, i)
                            End If
                            If firm_Debt_TermRemaining(da, i) > 2 Then
                                balanceSheet_LongTerm_BondPbl(da) = balanceSheet_LongTerm_BondPbl(da) + firm_Debt_Facevalue(da, i)
                            End If
                        Case 2 'loan
                    End Select
                Next
                ' Shareholders' equity here leaves out retained earnings, which are reported on
                ' their own line.
                balanceSheet_ShareholdersEquity(da) = firm_CommonStock(da) + firm_AdditionalPIC(da)
                balanceSheet_RetainedEarnings(da) = firm_RetainedEarnings(da)
            End If
        Next
    End Sub

    Private Sub executeAI()

        ' Holds the ids of projects owned by the firm being processed, filled from index 1. The
        ' list is built before the firm acts, so projects created this turn are not revisited by
        ' the later phases for the same firm.
        Dim listOfMyProjects(5000) As Integer
        Dim numberOfMyProjects As Integer = 0

        Dim ownedProjectCount As Integer = 0
        'looping through firms
        '    figuring out what projects they have (goes up to 5000 projects)
        Dim locationsThere(50), locationsThereY(50) As Integer 'supposed to contain all locations that MIGHT be developed on at the moment
        ' Cells of land type 5 are gathered once per call, in row-major order, into locationsThere
        ' and locationsThereY from index 1. These cells are the only candidate sites for new waste
        ' storage.
        Dim locationThereCnt As Integer = 0
        AppliedToFirms(1, no_Firms, 1, , "AI is investing in projects")
        For y = 1 To ly
            For x = 1 To lx
                If land_Type(x, y) = 5 Then 'intermediate or final storage location
                    locationThereCnt = locationThereCnt + 1
                    locationsThere(locationThereCnt) = x
                    locationsThereY(locationThereCnt) = y
                End If
            Next
        Next

        For i = 1 To no_Firms
            Dim runningCost As Double = 0.0
            Dim maxDepth As Double = 0.0
            Dim maxExistence As Double = 0.0
            Dim origRemainLife As Double = 0.0
            Dim minLife As Double = 0.0
            'go through each firm
            '    make a list of "important" projects' serial numbers: under last known accounts of owned proj of the firm
            '        This means we have to go through all 5k projects in any case...
            ai_CashExpThisturn = 0
            ' ai_CashExpThisturn has just been reset, so each firm's affordability tests count
            ' only the money that firm committed itself this turn.
            ownedProjectCount = 0
            numberOfMyProjects = 0
            For j = 1 To 5000
                If firm_Project_Owner(j) = i Then 'if the firm
                    numberOfMyProjects = numberOfMyProjects + 1 'increment the project counts
                    listOfMyProjects(numberOfMyProjects) = j 'record project number
                End If
            Next

            ' Only non-user firms not flagged in firm_Chapter7 act; the user branch does nothing.
            If i <> firm_User And firm_Chapter7(i) = False Then


                For cnt = 1 To numberOfMyProjects
                    'placing on pro's
                    If firm_Project_Type(listOfMyProjects(cnt)) = 2 Then
                        If firm_Project_Strike(listOfMyProjects(cnt)) = True And land_Deposit_reserves(firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt))) > 0 And shaleProblems(i, firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt))) = False Then 'if has potential
                            If ai_Pro_PosCBA(i, firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt))) = True Then 'if ecconomical
                                ' To proceed, the firm's cash must exceed the sum of its cushion,
                                ' the production budget, what it has committed this turn, and the
                                ' size of its last cash drop. Example: cushion 300, budget 400,
                                ' committed 100 and a recent change of -150 give a threshold of
                                ' 950. A positive recent change lowers the threshold instead.
                                If firm_Cash(i) > ai_CashCshn(i) + ai_BudgetProOnsh + ai_CashExpThisturn + cashflows_ChangeRecent(i) * -1 Then
                                    ' Starting production deactivates the development and sells it
                                    ' back at book value through ai_Abandon. The cell is then
                                    ' marked 3 in this firm's ai_ReservesMap. The offshore branch
                                    ' below does the same but does not set the map mark.
                                    firm_Project_Active(listOfMyProjects(cnt)) = False
                                    ai_ActivatePro(i, firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt)))
                                    ai_Abandon(listOfMyProjects(cnt))
                                    ai_ReservesMap(i, firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt))) = 3
                                End If
                            ElseIf ai_Pro_PosCBA(i, firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt))) = False Then 'no neg change in one year, but later!
                                If firm_Cash(i) > ai_CashCshn(i) + ai_BudgetProOnsh + ai_CashExpThisturn + cashflows_ChangeRecent(i) * -1 Then
                                    If ai_Pro_PosCBA5Y(i, firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt))) Then
                                        generateMsg("5y", listOfMyProjects(cnt))
                                    End If
                                End If
                            End If
                        End If
                        '            active off-shore development
                    ElseIf firm_Project_Type(listOfMyProjects(cnt)) = 5 Then
                        If firm_Project_Strike(listOfMyProjects(cnt)) = True And land_Deposit_reserves(firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt))) > 0 And shaleProblems(i, firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt))) = False Then 'if has potential
                            If ai_Pro_PosCBA(i, firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt))) = True Then 'if ecconomical
                                If firm_Cash(i) > ai_CashCshn(i) + ai_BudgetProOffsh + ai_CashExpThisturn + cashflows_ChangeRecent(i) * -1 Then
                                    firm_Project_Active(listOfMyProjects(cnt)) = False
                                    ai_ActivatePro(i, firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt)))
                                    ai_Abandon(listOfMyProjects(cnt))
                                End If
                            End If
                        End If
                    End If
                Next

                For cnt = 1 To numberOfMyProjects
                    'Developments getting started.
                    If firm_Project_Type(listOfMyProjects(cnt)) = 1 Then
                        ' An exploration that found reserves on a cell that still holds some is
                        ' deactivated, and a development is started at the same cell. The
                        ' exploration itself is abandoned later by the clean-up loop, once it is
                        ' past its first quarter and inactive.
                        If firm_Project_Find(listOfMyProjects(cnt)) And land_Deposit_reserves(firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt))) > 0 Then
                            If firm_Cash(i) > ai_CashCshn(i) + ai_BudgetDevOnsh + ai_CashExpThisturn + cashflows_ChangeRecent(i) * -1 Then
                                firm_Project_Active(listOfMyProjects(cnt)) = False
                                ai_ActivateDev(i, firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt)))
                            End If
                        End If

                    ElseIf firm_Project_Type(listOfMyProjects(cnt)) = 4 Then
                        If firm_Project_Find(listOfMyProjects(cnt)) And land_Deposit_reserves(firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt))) > 0 Then
                            If firm_Cash(i) > ai_CashCshn(i) + ai_BudgetDevOffsh + ai_CashExpThisturn + cashflows_ChangeRecent(i) * -1 Then
                                firm_Project_Active(listOfMyProjects(cnt)) = False
                                ai_ActivateDev(i, firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt)))
                            End If

                        End If
                    End If
                Next
                Dim invests As Boolean = True 'will investigate places to invest into or not
                Dim draws As Integer = 0
                Dim expsNo As Integer = 0
                For cnt = 1 To numberOfMyProjects
                    ' Existing onshore and offshore explorations count toward the cap on new ones.
                    If firm_Project_Type(listOfMyProjects(cnt)) = 1 Or firm_Project_Type(listOfMyProjects(cnt)) = 4 Then expsNo = expsNo + 1
                Next
                ' The cap is the smaller of 10 plus twice the risk appetite and the whole part of
                ' the oil price. Example: appetite 3 with oil at 40 gives 16, while oil at 12
                ' gives 12. The cap is tested only at the top of each pass, so the neighbour
                ' placements within one pass can push the count past it.
                While invests = True And expsNo < Math.Min(10 + ai_RiskAppetite(i) * 2, Int(oilPrice)) 'quick fix so we don't go too far here!
                    Dim chkX As Integer = 0
                    Dim chkY As Integer = 0
                    'Accessing all possible locations in the world to look at
                    'At this stage it'd be practical to forecast both onshore and offshore costs and_
                    ' check the relevant ones at the end. 
                    Dim min_dist As Integer = northPolarCircle
                    Dim max_Dist As Integer = southPolarCircle
                    ' Firms below tech level 6 draw rows only between the polar circles; at level
                    ' 6 they draw from the whole map height.
                    If (firm_Techlevel(i) < 6) Then
                        max_Dist = southPolarCircle
                        min_dist = northPolarCircle
                    Else
                        max_Dist = ly
                        min_dist = 1
                    End If
                    ' Draws random cells until it hits one this firm has marked 4 in
                    ' ai_ReservesMap within the row band. The draws of all passes this turn stop at
                    ' one per map cell, so a map with no such cell left, or none that can be taken,
                    ' ends the search.
                    Do
                        chkX = CInt(Rand(1, lx))
                        chkY = CInt(Rand(min_dist, max_Dist))
                        draws = draws + 1
                    Loop Until ai_ReservesMap(i, chkX, chkY) = 4 Or draws > lx * ly '<- 4's are the places thought OK to work.
                    ' If no cell marked 4 is found within the draw budget, the search ends for
                    ' this firm.
                    If ai_ReservesMap(i, chkX, chkY) <> 4 Then Exit While
                    'Once located, this denotes the strike-location.
                    '        seeing if prior research says it is likely we have strike
                    '            Create a project if it seems to make sense.
                    If land_Type(chkX, chkY) = 4 Then
                        If firm_Cash(i) <= ai_CashCshn(i) + ai_BudgetExpOffsh + ai_BudgetDevOffsh + ai_BudgetProOffsh + ai_CashExpThisturn + cashflows_ChangeRecent(i) * -1 Then 'if can't afford doing anything
                            invests = False
                        End If
                    Else
                        If firm_Cash(i) <= ai_CashCshn(i) + ai_BudgetExpOnsh + ai_BudgetDevOnsh + ai_BudgetProOnsh + ai_CashExpThisturn + cashflows_ChangeRecent(i) * -1 Then 'if can't afford doing anything then get out
                            invests = False
                        End If
                    End If
                    'placing an exploration project
                    If otherFirmsHere(i, chkX, chkY) = False Then
                        If feasibleReserveCheck(i, chkX, chkY) = True Then 'can make the exploration
                            ai_ActivateExp(i, chkX, chkY)
                            expsNo = expsNo + 1
                            'place others in a square grid around places: partially placing some projects into here too; by claiming some other eligible spots are being developed
                            For y1 = Math.Max(chkY - 3, 1) To Math.Min(chkY + 3, ly)
                                For x1 = Math.Max(chkX - 3, 1) To Math.Min(chkX + 3, lx)
                                    If land_Type(x1, y1) = 4 Then
                                        If firm_Cash(i) > ai_CashCshn(i) + ai_BudgetExpOffsh + ai_BudgetDevOffsh + ai_BudgetProOffsh + ai_CashExpThisturn + cashflows_ChangeRecent(i) * -1 _
                                            And otherFirmsHere(i, x1, y1) = False _
                                            And feasibleReserveCheck(i, x1, y1) = True _
                                            And ai_ReservesMap(i, x1, y1) = 4 Then
                                            ai_ActivateExp(i, x1, y1)
                                            expsNo = expsNo + 1
                                        End If
                                    Else
                                        If firm_Cash(i) > ai_CashCshn(i) + ai_BudgetExpOnsh + ai_BudgetDevOnsh + ai_BudgetProOnsh + ai_CashExpThisturn + cashflows_ChangeRecent(i) * -1 _
                                            And otherFirmsHere(i, x1, y1) = False _
                                            And feasibleReserveCheck(i, x1, y1) = True _
                                            And ai_ReservesMap(i, x1, y1) = 4 Then
                                            ai_ActivateExp(i, x1, y1)
                                            expsNo = expsNo + 1
                                        End If
                                    End If
                                Next
                            Next
                        End If
                    End If
                End While


                Dim resCnt As Integer = 0
                ' Waste storage is considered only for firms below tech level 6 that hold at least
                ' start_Cash.
                If firm_Cash(i) >= start_Cash And firm_Techlevel(i) < 6 Then 'arbitrary level of cash reserve
                    For j = 1 To numberOfMyProjects
                        If firm_Project_Type(listOfMyProjects(j)) = 7 And firm_Project_Active(listOfMyProjects(j)) Then
                            resCnt = resCnt + 1
                        End If
                    Next

                    ' The count of active sites must stay below both 1% of cash and 6. Example:
                    ' cash 300 gives a limit of 3, so a firm with 2 active sites builds one more,
                    ' while a firm with 3 does not. At most one site is added per turn.
                    If resCnt < firm_Cash(i) * 0.01 And resCnt < 6 Then 'arbitrary level of cash reserve
                        'go over all locations and the number of waste disposal places
                        Dim cityIndex As Integer = CInt(Rand(1, locationThereCnt))
                        ai_ActivateRes(i, locationsThere(cityIndex), locationsThereY(cityIndex))
                    End If
                End If

                For cnt = 1 To numberOfMyProjects
                    ' Projects in their first period, with existence 1 as set on creation, are
                    ' left alone.
                    If firm_Project_Existence(listOfMyProjects(cnt)) > 1 Then 'stops incorporation year
                        'abandon it if past time!
                        If firm_Project_Type(listOfMyProjects(cnt)) = 1 Or firm_Project_Type(listOfMyProjects(cnt)) = 4 Then
                            'explo
                            If firm_Project_Existence(listOfMyProjects(cnt)) > 4 And firm_Project_Find(listOfMyProjects(cnt)) = False Then
                                ai_Abandon(listOfMyProjects(cnt))
                            ElseIf Not firm_Project_Active(listOfMyProjects(cnt)) Then
                                ai_Abandon(listOfMyProjects(cnt))
                            End If

                        ElseIf firm_Project_Type(listOfMyProjects(cnt)) = 2 Or firm_Project_Type(listOfMyProjects(cnt)) = 5 Then
                            'proj
                            If land_WellDepth(firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt))) = ai_MaxTargetDepth(i) And Not firm_Project_Strike(listOfMyProjects(cnt)) Then
                                'Probe is dry: record it as such
                                firm_Project_Active(listOfMyProjects(cnt)) = False
                                ' A development drilled to the firm's ai_MaxTargetDepth without a
                                ' strike is deactivated but not abandoned. Its cell is marked 2,
                                ' which keeps it out of the exploration draws, since those accept
                                ' only cells marked 4.
                                ai_ReservesMap(i, firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt))) = 2
                            End If
                        ElseIf firm_Project_Type(listOfMyProjects(cnt)) = 3 Or firm_Project_Type(listOfMyProjects(cnt)) = 6 Then
                            'active
                            If land_Deposit_reserves(firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt))) <= 0 Then
                                ' A production project is abandoned when its cell's reserves are
                                ' gone. It is also abandoned when an oil cell (deposit type 1) or
                                ' a gas cell (type 2) shows less than 10 of that product recorded
                                ' on the project.
                                generateMsg("Project emptied", listOfMyProjects(cnt))
                                ai_Abandon(listOfMyProjects(cnt))
                            ElseIf land_Deposit_type(firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt))) = 1 _
                                And firm_Project_OilProduced(listOfMyProjects(cnt)) < 10 Then
                                ai_Abandon(listOfMyProjects(cnt))
                            ElseIf land_Deposit_type(firm_Project_Xlocation(listOfMyProjects(cnt)), firm_Project_Ylocation(listOfMyProjects(cnt))) = 2 _
                                And firm_Project_GasProduced(listOfMyProjects(cnt)) < 10 Then
                                ai_Abandon(listOfMyProjects(cnt))
                            End If
                        ElseIf firm_Project_Type(listOfMyProjects(cnt)) = 7 _
                            And firm_Project_Asset_Bookvalue(listOfMyProjects(cnt)) <= 0 Then

                            ' Storage sites are abandoned once fully written down. Firms at tech
                            ' level 6 drop all of theirs, and those firms never build new ones
                            ' above.
                            ai_Abandon(listOfMyProjects(cnt))
                        ElseIf firm_Project_Type(listOfMyProjects(cnt)) = 7 And firm_Techlevel(i) = 6 Then
                            'Abandon all waste-storage projects of firms with tech lev 6.
                            ai_Abandon(listOfMyProjects(cnt))

                        End If
                    End If


                Next
            Else
                'for the user
            End If
        Next
    End Sub

    Public Sub ai_ActivateRes(ByVal firm As Integer, ByVal x As Integer, ByVal y As Integer)    'user module: generates the project and fills in the parameters.
        Dim dist As Integer = CInt(cityDistanceFrom(x, y))

        Dim proj As Integer = CInt(newProjectSlot())
        firm_Project_Owner(proj) = firm
        firm_Project_Name(proj) = firm_Ticker(firm) & " Res_" & Convert.ToString(proj)
        firm_Project_Type(proj) = 7 '<- waste storage facility 
        firm_Project_HR_Skillevel(proj) = 5
        firm_Project_Equipment_Quality(proj) = 5
        firm_Project_Asset_Lease(proj) = False
        firm_Project_Active(proj) = True
        firm_Project_Asset_Cost(proj) = resBuildingCost
        firm_Project_Asset_Bookvalue(proj) = firm_Project_Asset_Cost(proj)
        firm_Project_Asset_Life(proj) = 40
        firm_Project_Xlocation(proj) = x
        firm_Project_Ylocation(proj) = y
        firm_Project_Existence(proj) = 1
        ' The running cost is stored as a negative number and rises with the firm's risk appetite:
        ' resFLBcost plus resFLIcost per point of appetite.
        firm_Project_Quarterly_Cost(proj) = -1 * (resFLBcost + resFLIcost * ai_RiskAppetite(firm))
        ' Book value is written down by cost / 160 each quarter, over the 40-year life. Example:
        ' cost 16000 gives 100 per quarter.
        firm_Project_Quarterly_Depreciation(proj) = resBuildingCost / (4 * 40)
        firm_Project_T1Flows(proj) = -1 * resBuildingCost
        ' The first-quarter outlay combines the build cost and one quarter's running cost, both
        ' negative. Example: cost 16000 and running cost -500 give -16500, with T1Expenses 500.
        firm_Project_T1Costs(proj) = CInt(firm_Project_T1Flows(proj) + firm_Project_Quarterly_Cost(proj))
        firm_Project_T1Expenses(proj) = CInt(System.Math.Abs(firm_Project_Quarterly_Cost(proj)))
        firm_Project_GFXOvlp(proj) = False

        generateMsg("Project begun.", proj)
        ' Adding the outlay to ai_CashExpThisturn makes the later affordability tests for this
        ' firm in executeAI take it into account.
        ai_CashExpThisturn = ai_CashExpThisturn + System.Math.Abs(firm_Project_T1Costs(proj))
    End Sub
    Public Sub ai_Abandon(ByVal proj As Integer)
        ' Abandoning recovers the project's current book value as the owner's cash and records it
        ' as an asset sale. The owner and book value are read before projectReinitialize takes the
        ' slot.
        cashFlows_IA_AssetSales(firm_Project_Owner(proj)) += firm_Project_Asset_Bookvalue(proj)
        firm_Cash(firm_Project_Owner(proj)) += firm_Project_Asset_Bookvalue(proj)
        projectReinitialize(proj)
    End Sub
    Public Function shaleProblems(ByVal firm As Integer, ByVal x As Integer, ByVal y As Integer)
        Dim level As Integer = firm_Techlevel(firm)
        ' Firms at tech level 6 never face shale problems. For any other firm, the answer depends
        ' only on whether the cell's land_Deposit_feasibility is 2.
        If level = 6 Then
            Return False
        ElseIf land_Deposit_feasibility(x, y) = 2 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function otherFirmsHere(ByVal firm As Integer, ByVal x As Integer, ByVal y As Integer)
        Dim othersHere As Boolean = False
        ' All 5000 slots are checked. The firm's own projects do not count, and neither do
        ' waste-storage projects (type 7) of any firm.
        For i = 1 To 5000
            If firm_Project_Xlocation(i) = x And firm_Project_Ylocation(i) = y And firm_Project_Type(i) <> 7 And firm_Project_Owner(i) <> firm Then
                othersHere = True
            End If
        Next
        If othersHere = True Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub ai_ActivateExp(ByVal firm As Integer, ByVal x As Integer, ByVal y As Integer)    'user module: generates the project and fills in the parameters.
        Dim dist As Integer = CInt(cityDistanceFrom(x, y))
        Dim proj As Integer = CInt(newProjectSlot())
        firm_Project_Owner(proj) = firm
        ' Cells of land type 4 get an offshore exploration (type 4) priced with the offshore
        ' equipment costs; every other cell gets an onshore one (type 1). Both kinds run 14 years,
        ' so depreciation is cost divided by 56 each quarter.
        If Not land_Type(x, y) = 4 Then
            firm_Project_Name(proj) = firm_Ticker(firm) & " Exp_" & Convert.ToString(proj)
            firm_Project_Type(proj) = 1
            firm_Project_HR_Skillevel(proj) = 5
            firm_Project_Equipment_Quality(proj) = 5
            firm_Project_Asset_Lease(proj) = False
            firm_Project_Active(proj) = True
            ' Equipment cost is a base plus quality times an increment, with quality fixed at 5
            ' here.
            firm_Project_Asset_Cost(proj) = onshExpEqptBcost + firm_Project_Equipment_Quality(proj) * onshExpEqptIcost
            firm_Project_Asset_Bookvalue(proj) = firm_Project_Asset_Cost(proj)
            firm_Project_Asset_Life(proj) = 14
            firm_Project_Xlocation(proj) = x
            firm_Project_Ylocation(proj) = y
            firm_Project_Existence(proj) = 1
            ' The quarterly running cost is stored as a negative number. It is a land-use fee that
            ' falls by lndUseFeeIcost per unit of the rounded distance from cityDistanceFrom, plus
            ' staff cost of a base plus skill level times an increment. Example: fee base 100,
            ' increment 2 and distance 10 give a fee of 80.
            firm_Project_Quarterly_Cost(proj) = ((lndUseFeeBcost - dist * lndUseFeeIcost) + (expHRBcost + firm_Project_HR_Skillevel(proj) * expHRIcost)) * -1 'user module: quarterly cost function
            firm_Project_Quarterly_Depreciation(proj) = (onshExpEqptBcost + firm_Project_Equipment_Quality(proj) * onshExpEqptIcost) / (4 * 14)
            ' The incentive cost holds only the staff part of the running cost.
            firm_Project_Quarterly_InctvCost(proj) = (expHRBcost + firm_Project_HR_Skillevel(proj) * expHRIcost) * -1
            firm_Project_T1Flows(proj) = CInt(-1 * firm_Project_Asset_Cost(proj)) 'addition of initial costs onshore or offshore might differ in the future
            ' The first-quarter outlay is the equipment cost plus one quarter's running cost, both
            ' negative. T1Expenses keeps the running part as a positive number.
            firm_Project_T1Costs(proj) = CInt(firm_Project_Quarterly_Cost(proj) + firm_Project_T1Flows(proj))
            firm_Project_T1Expenses(proj) = CInt(System.Math.Abs(firm_Project_Quarterly_Cost(proj)))
            firm_Project_GFXOvlp(proj) = False

            generateMsg("Project begun.", proj)
        Else
            firm_Project_Name(proj) = firm_Ticker(firm) & " Exp_" & Convert.ToString(proj)
            firm_Project_Type(proj) = 4
            firm_Project_HR_Skillevel(proj) = 5
            firm_Project_Equipment_Quality(proj) = 5
            firm_Project_Asset_Lease(proj) = False
            firm_Project_Active(proj) = True
            firm_Project_Asset_Cost(proj) = CInt(offshExpEqptBcost + firm_Project_Equipment_Quality(proj) * offshExpEqptIcost)
            firm_Project_Asset_Bookvalue(proj) = firm_Project_Asset_Cost(proj)
            firm_Project_Asset_Life(proj) = 14
            firm_Project_Xlocation(proj) = x
            firm_Project_Ylocation(proj) = y
            firm_Project_Existence(proj) = 1
            ' Unlike the onshore branch, the offshore values are rounded to whole numbers with
            ' CInt.
            firm_Project_Quarterly_Cost(proj) = CInt(((lndUseFeeBcost - dist * lndUseFeeIcost) + (expHRBcost + firm_Project_HR_Skillevel(proj) * expHRIcost)) * -1)
            firm_Project_Quarterly_Depreciation(proj) = (offshExpEqptBcost + firm_Project_Equipment_Quality(proj) * offshExpEqptIcost) / (4 * 14)
            firm_Project_Quarterly_InctvCost(proj) = (expHRBcost + firm_Project_HR_Skillevel(proj) * expHRIcost) * -1
            firm_Project_T1Flows(proj) = CInt(-1 * firm_Project_Asset_Cost(proj)) 'addition of initial costs onshore or offshore might differ in the future
            firm_Project_T1Costs(proj) = CInt(firm_Project_Quarterly_Cost(proj) + firm_Project_T1Flows(proj))
            firm_Project_T1Expenses(proj) = CInt(System.Math.Abs(firm_Project_Quarterly_Cost(proj)))
            firm_Project_GFXOvlp(proj) = False

            generateMsg("Project begun.", proj)
        End If
        ' Both terrain branches add their outlay to ai_CashExpThisturn, which the later cash tests
        ' in executeAI for the same firm include.
        ai_CashExpThisturn = ai_CashExpThisturn + System.Math.Abs(firm_Project_T1Costs(proj))
    End Sub
End Class
