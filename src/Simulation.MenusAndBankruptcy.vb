' Runs the main form's menu actions and the per-quarter solvency routines, all through shared
' global arrays indexed by firm number and by project slot 1 to 5000. New production goes through
' a chain: the menu handler first calls projectLocationTechCheck on the cell at map offset plus
' mouse position, then looks for a struck development project of the user's at that cell, reserves
' a project slot and opens the production form. The market report and the chart menus only read
' shared state. On the financial side, auditor checks each firm's balance sheet and snapshots
' project names for its next run. bankruptcyCheck routes negative-cash firms to liquidateUser or
' liquidateFirm, which pause AnimateTimer while they abandon projects and set Chapter 7 flags.
Imports System.Windows.Forms.DataVisualization.Charting
Partial Public Class Simulation
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tests the target cell (mapx + mouseX, mapy + mouseY) and returns False after showing a
    ''' message at the first rule it breaks, else True. Other firms' projects are checked first,
    ''' then the rules for the user's tech level.
    ''' </summary>
    Public Function projectLocationTechCheck()

        Dim xMinWtr As Integer, xMaxWtr As Integer
        Dim yMinWtr As Integer, yMaxWtr As Integer
        Dim xloc As Integer, yloc As Integer
        Dim wtrCnt As Integer
        Dim othrFirmBldgCheck As Boolean = False


        'CHECK BUILDINGS OF OTHER FIRMS
        For proj = 1 To 5000
            ' Every slot is scanned. The user's own projects and other firms' type 7 projects
            ' never block a cell. Each blocking slot shows the two coordinates before the flag is
            ' set.
            If firm_Project_Xlocation(proj) = mapx + mouseX And firm_Project_Ylocation(proj) = mapy + mouseY And firm_Project_Type(proj) <> 7 And firm_Project_Owner(proj) <> firm_User Then
                MsgBox(mapx + mouseX)
                MsgBox(mapy + mouseY)
                othrFirmBldgCheck = True
            End If
        Next

        ' The flag is read only after the full scan, so every matching slot's coordinates are
        ' shown before the single rejection.
        If othrFirmBldgCheck = True Then
            MsgBox("Another firm already has claims in this area.  Select a different location.")
            Return False
        End If

        'CHECK TECH LEVELS
        Select Case firm_Techlevel(firm_User)

            ' Level 0 rejects both land_Type 4 cells, which the message treats as water, and polar
            ' rows.
            Case 0 'land drilling only

                If land_Type(mapx + mouseX, mapy + mouseY) = 4 Then
                    MsgBox("You do not have the necessary technology for off-shore operations. Start research projects to advance your firms technology.")
                    Return False
                End If

                ' Both polar limits are inclusive: a row equal to northPolarCircle or
                ' southPolarCircle counts as arctic. Cases 0 to 5 all repeat this test, so none of
                ' those levels allows polar cells.
                If mapy + mouseY <= northPolarCircle Or mapy + mouseY >= southPolarCircle Then
                    MsgBox("You do not have the necessary technology for arctic operations.  Start research projects to advance your firms technology.")
                    Return False
                End If

            ' Level 1 allows land cells as they are, but a water cell must be at most 1000 deep
            ' and mostly enclosed by non-water cells.
            Case 1 'back bay, swamp/tundra, no ice pack, no shallow water

                If mapy + mouseY <= northPolarCircle Or mapy + mouseY >= southPolarCircle Then
                    MsgBox("You do not have the necessary technology for arctic operations.  Start research projects to advance your firms technology.")
                    Return False
                End If

                'Code is to check that selected location is around a bay.  

                If land_Type(mapx + mouseX, mapy + mouseY) = 4 Then 'locaiton is accessible water.

                    If land_OcnDepth(mapx + mouseX, mapy + mouseY) > 1000 Then
                        MsgBox("You do not have the necessary technology for operations at this water depth. Start research projects to advance your firms technology.")
                        Return False
                    End If

                    ' The 3x3 window around the cell is clamped to 1..lx and 1..ly. An edge cell
                    ' gets only 6 cells and a corner cell 4, so neither can reach the threshold of
                    ' 7 below, and water there is always rejected.
                    xMinWtr = Math.Max(mapx + mouseX - 1, 1)
                    xMaxWtr = Math.Min(mapx + mouseX + 1, lx)

                    yMinWtr = Math.Max(mapy + mouseY - 1, 1)
                    yMaxWtr = Math.Min(mapy + mouseY + 1, ly)

                    For yloc = yMinWtr To yMaxWtr

                        For xloc = xMinWtr To xMaxWtr

                            ' wtrCnt counts cells that are not type 4, and it starts at the
                            ' Integer default of 0. The centre cell is water, so an interior
                            ' window scores at most 8.
                            If land_Type(xloc, yloc) <> 4 Then wtrCnt = wtrCnt + 1

                        Next

                    Next

                    ' Interior example: with 1 water neighbour the count is 7 and the cell passes;
                    ' with 2 water neighbours it is 6 and the cell is rejected.
                    If wtrCnt < 7 Then
                        MsgBox("You do not have the necessary technology for operations in open seas, select a cove or bay.  Research projects will unlock open water operations.")
                        Return False
                    End If

                End If

            ' Cases 2 to 5 differ only in the depth limit (1000, 3000, 7000, 10000) and have no
            ' enclosure rule. The comparison is strict, so a depth equal to the limit is accepted.
            Case 2 'shallow water only

                If mapy + mouseY <= northPolarCircle Or mapy + mouseY >= southPolarCircle Then
                    MsgBox("You do not have the necessary technology for arctic operations.  Start research projects to advance your firms technology.")
                    Return False
                End If

                If land_Type(mapx + mouseX, mapy + mouseY) = 4 Then

                    If land_OcnDepth(mapx + mouseX, mapy + mouseY) > 1000 Then
                        MsgBox("You do not have the necessary technology for operations in water of depth greater than 1000 feet. Start research projects to advance your firms technology.")
                        Return False
                    End If

                End If

            Case 3 'deep water only

                If mapy + mouseY <= northPolarCircle Or mapy + mouseY >= southPolarCircle Then
                    MsgBox("You do not have the necessary technology for arctic operations.  Start research projects to advance your firms technology.")
                    Return False
                End If

                If land_Type(mapx + mouseX, mapy + mouseY) = 4 Then

                    If land_OcnDepth(mapx + mouseX, mapy + mouseY) > 3000 Then
                        MsgBox("You do not have the necessary technology for operations in water of depth greater than 3000 feet. Start research projects to advance your firms technology.")
                        Return False
                    End If

                End If

            Case 4 'deep water only

                If mapy + mouseY <= northPolarCircle Or mapy + mouseY >= southPolarCircle Then
                    MsgBox("You do not have the necessary technology for arctic operations.  Start research projects to advance your firms technology.")
                    Return False
                End If

                If land_Type(mapx + mouseX, mapy + mouseY) = 4 Then

                    If land_OcnDepth(mapx + mouseX, mapy + mouseY) > 7000 Then
                        MsgBox("You do not have the necessary technology for operations in water of depth greater than 7000 feet. Start research projects to advance your firms technology.")
                        Return False
                    End If

                End If

            Case 5 'any depth

                If mapy + mouseY <= northPolarCircle Or mapy + mouseY >= southPolarCircle Then
                    MsgBox("You do not have the necessary technology for arctic operations.  Start research projects to advance your firms technology.")
                    Return False
                End If

                If land_Type(mapx + mouseX, mapy + mouseY) = 4 Then

                    If land_OcnDepth(mapx + mouseX, mapy + mouseY) > 10000 Then
                        MsgBox("You do not have the necessary technology for operations in water of depth greater than 10,000 feet. Start research projects to advance your firms technology.")
                        Return False
                    End If

                End If

            ' Any other level, including 6 and above, skips every check, the polar one included.
            Case Else
                Return True

        End Select

        Return True

    End Function

    ''' <summary>
    ''' The order matters: it refuses while other windows are open, then runs the location/tech
    ''' check, and only then looks for a struck development at the cell.
    ''' </summary>
    Private Sub ProductionToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProductionToolStripMenuItem1.Click

        Dim proj As Integer
        Dim struckDevelopment As Boolean = False
        Dim locationCheck As Boolean

        If checkOpenWindows() = True Then
            MsgBox("Close any other simulation windows before beginning a new project.")
            Exit Sub
        End If

        locationCheck = projectLocationTechCheck()

        If locationCheck = False Then Exit Sub


        For proj = 1 To 5000

            ' Only the user's projects exactly at the target cell count, and only types 2 or 5
            ' with firm_Project_Strike set mark the cell as struck.
            If firm_Project_Owner(proj) = firm_User And firm_Project_Xlocation(proj) = mapx + mouseX And firm_Project_Ylocation(proj) = mapy + mouseY Then

                Select Case firm_Project_Type(proj)

                    Case 2, 5

                        If firm_Project_Strike(proj) = True Then struckDevelopment = True

                End Select

            End If

        Next

        'check resources remain in area
        If land_Deposit_feasibility(mapx + mouseX, mapy + mouseY) = 2 And firm_Techlevel(firm_User) < 6 Then struckDevelopment = False

        ' struckDevelopment can also have been cleared just above, when the cell's feasibility is
        ' 2 and the user's tech level is below 6.
        If struckDevelopment = False Then
            proj = MsgBox("Production projects may only be started on development projects where feasible reserves exist.")
        Else
            ' The city test (land_Type 5) runs only after a struck development is found.
            If land_Type(mapx + mouseX, mapy + mouseY) = 5 Then 'is x,y location a city
                MsgBox("You cannot perform development in cities!")
            Else 'is not a city

                ' A slot is taken from newProjectSlot into the shared new_Project, and only its
                ' coordinates are set here. NewProductionForm is shown modelessly, so this handler
                ' returns at once.
                new_Project = newProjectSlot()
                firm_Project_Xlocation(new_Project) = mapx + mouseX
                firm_Project_Ylocation(new_Project) = mapy + mouseY
                NewProductionForm.Show()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens RaiseCapitalForm. In 1859 Q1 it shows a message instead, because the firm has no
    ''' financials until Q2.
    ''' </summary>
    Private Sub DevelopmentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DevelopmentToolStripMenuItem.Click

        If checkOpenWindows() = True Then
            MsgBox("Close any other simulation windows before beginning a new project.")
            Exit Sub
        End If

        If simulation_Year = 1859 And simulation_Quarter = 1 Then
            MsgBox("Wait until your company generates financials before you raise capital.  First financials for your firm will be available in 1859 Q2.")
        Else
            RaiseCapitalForm.Show()
        End If

    End Sub

    Private Sub MarketInformationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarketInformationToolStripMenuItem.Click

        Dim counter As Integer
        Dim labelstring As String = ""
        Dim changeIndicator As String = ""

        ' Relative change of weightedFirmIndexHistory(1) against history(2). Example: 1050 vs 1000
        ' gives 0.05, so "up " here and 5.00% on the index line. If history(2) is 0, the quotient
        ' is infinite or NaN. NaN matches none of the three tests and leaves the indicator empty.
        If (weightedFirmIndexHistory(1) - weightedFirmIndexHistory(2)) / weightedFirmIndexHistory(2) < 0 Then
            changeIndicator = "down "
        End If
        If (weightedFirmIndexHistory(1) - weightedFirmIndexHistory(2)) / weightedFirmIndexHistory(2) > 0 Then
            changeIndicator = "up "
        End If
        If (weightedFirmIndexHistory(1) - weightedFirmIndexHistory(2)) / weightedFirmIndexHistory(2) = 0 Then
            changeIndicator = " "
        End If

        labelstring = "Economy: " & economyState & vbNewLine
        labelstring = labelstring & "Income Tax Rate: " & String.Format("{0:#,#.00#}%", incTaxRt * 100) & vbNewLine
        labelstring = labelstring & "Global GDP (in billions): " & String.Format("${0:#,#}", globalGDP) & vbNewLine
        labelstring = labelstring & "Oil/Gas % consumption of GDP: " & String.Format("{0:#,#.00#}%", oilConsumptionasPcntGDP * 100) & " / " & String.Format("{0:#,#.00#}%", gasConsumptionasPcntGDP * 100) & vbNewLine
        labelstring = labelstring & "Current GDP growth rate: " & String.Format("{0:#,#.00#}%", globalGDP_Growthrate) & vbNewLine
        ' Math.Abs drops the sign from the percentage, so only changeIndicator tells the
        ' direction.
        labelstring = labelstring & "Weighted Firm 500 index: " & String.Format("{0:#,#}", weightedFirmIndex) & " " & changeIndicator & String.Format("{0:#,#.00#}%", Math.Abs((weightedFirmIndexHistory(1) - weightedFirmIndexHistory(2)) / weightedFirmIndexHistory(2)) * 100) & vbNewLine
        ' By operator precedence only oilSupplyBase is divided by four, and oilSupply is added
        ' undivided. The gas line below works the same way.
        labelstring = labelstring & "Global Oil Production (last quarter): " & String.Format("{0:#,#}", oilSupply + oilSupplyBase / 4) & "barrels" & vbNewLine
        labelstring = labelstring & "Global Gas Production (last quarter): " & String.Format("{0:#,#}", gasSupply + gasSupplybase / 4) & "mcf" & vbNewLine
        labelstring = labelstring & "Oil Price (per barrel): " & String.Format("${0:#,#.00#}", oilPrice) & " Gas Price (per mcf): " & String.Format("${0:#,#.00#}", gasPrice) & vbNewLine
        ' ROA uses the most recent net-income entry (index 1) divided by current total assets.
        labelstring = labelstring & firm_Ticker(firm_User) & " ROA: " & String.Format("{0:#,#.00#}%", firm_NetIncomeHistory(firm_User, 1) / firm_TotalAssets(firm_User) * 100) & " Beta: " & String.Format("{0:#,#.00#}", firm_Beta(firm_User)) & " Z score:" & String.Format("{0:#,#.00#}", firm_ZScore(firm_User)) & vbNewLine
        labelstring = labelstring & "Cost of Equity: " & String.Format("{0:#,#.00#}%", firm_COE(firm_User) * 100) & " Cost of Debt: " & String.Format("{0:#,#.00#}%", firm_COD(firm_User) * 100) & vbNewLine
        labelstring = labelstring & "WACC: " & String.Format("{0:#,#.00#}%", firm_WACC(firm_User) * 100) & " g: " & String.Format("{0:#,#.00#}%", firm_g(firm_User) * 100) & vbNewLine
        labelstring = labelstring & "Covariance: " & String.Format("{0:#,#.00#}", firm_Covariance(firm_User)) & " Variance: " & String.Format("{0:#,#.00#}", firm_Variance(firm_User)) & vbNewLine

        ' Exactly one of these two lines applies: share price when shares are outstanding,
        ' otherwise firm_Share_Price divided by 1,000,000 as a per-share IPO estimate.
        If firm_Shares_Out(firm_User) <> 0 Then labelstring = labelstring & "Share price: " & String.Format("${0:#,#.00#}", firm_Share_Price(firm_User)) & vbNewLine
        If firm_Shares_Out(firm_User) = 0 Then labelstring = labelstring & "Est. IPO price @1,000,000 shares: " & String.Format("${0:#,#.00#}", firm_Share_Price(firm_User) / 1000000) & vbNewLine

        ' Debug mode appends every firm's beta on a single line.
        If debugMode = True Then
            For counter = 1 To no_Firms
                labelstring = labelstring & "B: " & String.Format("{0:#,#.00#}", firm_Beta(counter)) & " "
            Next
        End If

        labelstring = labelstring & vbNewLine

        ' In debug mode the report is shown first. labelstring is then replaced by 20 quarterly
        ' entries (the five years in the header), so the final MsgBox shows the history instead.
        If debugMode = True Then

            MsgBox(labelstring)
            labelstring = "NetInc and ROE History last 5 years" & vbNewLine

            For counter = 1 To 20
                labelstring = labelstring & "NetInc: " & String.Format("${0:#,#.0#}", firm_NetIncomeHistory(firm_User, counter)) & " ROE: " & String.Format("{0:#,#.00#}%", firm_ROE(firm_User, counter) * 100) & vbNewLine
            Next

        End If

        MsgBox(labelstring)

    End Sub

    ''' <summary>
    ''' Rewrites every cell coded 1 in the firm's AI reserves map to 4 and leaves all other codes
    ''' untouched.
    ''' </summary>
    Public Sub reset_AI_ReservesMap(ByVal firm As Integer)

        Dim x As Integer
        Dim y As Integer

        For y = 1 To ly

            For x = 1 To lx
                If ai_ReservesMap(firm, x, y) = 1 Then ai_ReservesMap(firm, x, y) = 4

            Next

        Next

    End Sub

    Private Sub EquityByFirmToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EquityByFirmToolStripMenuItem.Click
        EquityChartForm.Show()
    End Sub

    Private Sub OilGasPricesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OilGasPricesToolStripMenuItem.Click
        OilGasChartForm.Show()

    End Sub

    Private Sub NetIncomeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NetIncomeToolStripMenuItem.Click

        NetIncomeChartForm.Show()

    End Sub

    Private Sub MarketShareToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarketShareToolStripMenuItem.Click
        MarketShareChartForm.Show()
    End Sub

    Private Sub CashHoldingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CashHoldingsToolStripMenuItem.Click
        CashHoldingsChartForm.Show()
    End Sub

    ''' <summary>
    ''' End turn here only opens the five chart forms; the market-cap chart is not among them.
    ''' </summary>
    Private Sub EndTurnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EndTurnToolStripMenuItem.Click

        OilGasChartForm.Show()
        EquityChartForm.Show()
        NetIncomeChartForm.Show()
        MarketShareChartForm.Show()
        CashHoldingsChartForm.Show()

    End Sub

''' <summary>
''' Checks assets (fixed assets plus cash) against equity plus bond liabilities for each firm not in
''' Chapter 7. An alert needs both a mismatch of the truncated values and a gap over 1. Example:
''' 101.2 against 100.9 truncates to 101 vs 100, but the gap of 0.3 raises no alert.
''' </summary>
Public Sub auditor()

        Dim assets As Double
        Dim liabilities As Double
        Dim se As Double
        Dim proj As Integer

        For firm = 1 To no_Firms

            assets = balanceSheet_FixedAssets_Total(firm) + firm_Cash(firm)
            se = balanceSheet_ShareholdersEquity(firm) + balanceSheet_RetainedEarnings(firm)
            liabilities = balanceSheet_CurLiabilities_BondPbl(firm) + balanceSheet_LongTerm_BondPbl(firm)

            If Int(assets) <> Int(se + liabilities) And firm_Chapter7(firm) = False Then
                If Math.Abs(assets - liabilities - se) > 1 Then
                    ' autorun stays off after an alert; only the timer is re-enabled afterward.
                    autorun = False
                    AnimateTimer.Enabled = False

                    MsgBox(firm_Name(firm) & " is having accounting issues.  Assets: " & Convert.ToString(assets) & " Liabilities: " & Convert.ToString(liabilities) & " SE: " & Convert.ToString(se) & " Risk ap: " & Convert.ToString(ai_RiskAppetite(firm)))

                    For proj = 1 To 5000


                        ' projectNameOld holds the names from the previous audit. A changed name
                        ' on one of this firm's slots marks a project added since then.
                        If projectNameOld(proj) <> firm_Project_Name(proj) And firm_Project_Owner(proj) = firm Then
                            MsgBox(firm_Project_Name(proj) & " has been added since last good audit. T1Flows: " & Convert.ToString(projectT1runs(proj)) & " Qrtrs: " & Convert.ToString(firm_Project_Existence(proj)))
                        End If

                    Next

                    AnimateTimer.Enabled = True

                End If

            End If

        Next

        ' The snapshot is refreshed for every slot after each audit, whether or not any alert
        ' fired. Any slot with projectT1runs above 1 is reported every time.
        For proj = 1 To 5000
            projectNameOld(proj) = firm_Project_Name(proj)
            If projectT1runs(proj) > 1 Then MsgBox(firm_Project_Name(proj) & " t1s: " & Convert.ToString(projectT1runs(proj)))
        Next

    End Sub

    ''' <summary>
    ''' Firms already in Chapter 7 never go through liquidation again; any negative cash they have
    ''' is simply reset to 0.
    ''' </summary>
    Public Sub bankruptcyCheck()

        For firm = 1 To no_Firms

            If firm_Cash(firm) < 0 And firm_Chapter7(firm) = False Then

                If firm = firm_User Then
                    liquidateUser()
                Else
                    liquidateFirm(firm)
                End If

            ElseIf firm_Cash(firm) < 0 And firm_Chapter7(firm) = True Then
                firm_Cash(firm) = 0

            End If

        Next

    End Sub

    ''' <summary>
    ''' Pauses AnimateTimer for the duration. When called from bankruptcyCheck, cash is negative, so
    ''' the Chapter 7 branch runs; the Chapter 11 branch runs only if cash is non-negative on entry.
    ''' </summary>
    Public Sub liquidateUser()
        'chapter7
        'eliminate all common stock, firm_Cash(firm_User) = $0

        AnimateTimer.Enabled = False

        Dim chapter7 As Boolean = False

        If firm_Cash(firm_User) < 0 Then chapter7 = True

        If chapter7 = False Then

            MsgBox("You successfully restructured buy auctioning assets and repaying creditors.  Your firm has exited Chapter 11 as a private company.")
            firm_Public(firm_User) = False

        Else

            MsgBox("You were unable to satisfy your creditors, and Chapter 7 proceedings have been initiated.  Thank you for playing Wildcatter.")

            'firm will be put through Ch7 bankruptcy.
            'stock value will collapse to zero.

            firm_Cash(firm_User) = 0
            ' The order is cash to zero, stock to zero, Chapter 7 flag set, then exit_Simulation,
            ' all before the timer is re-enabled.
            firm_CommonStock(firm_User) = 0
            firm_Chapter7(firm_User) = True

            exit_Simulation()

        End If

        AnimateTimer.Enabled = True

    End Sub

    ''' <summary>
    ''' Liquidates an AI firm in stages until its cash is no longer negative. Whether it gets there
    ''' depends on how ai_Abandon changes firm_Cash.
    ''' </summary>
    Public Sub liquidateFirm(ByVal firm As Integer)
        'chapter7
        'eliminate all common stock, firm_Cash(firm) = $0
        'all projects are deleted.

        AnimateTimer.Enabled = False

        Dim chapter7 As Boolean = False
        Dim counter As Integer


        ' counter drives the second pass below, starting at slot 1.
        counter = 1
        MsgBox(firm_Name(firm) & " has defaulted.  They are initiating Chapter 11 proceedings.")

        For proj = 1 To 5000

            ' The first pass abandons every owned project except types 3 and 6.
            If firm_Project_Owner(proj) = firm And firm_Project_Type(proj) <> 3 And firm_Project_Type(proj) <> 6 Then
                ai_Abandon(proj)
            End If

        Next

        If firm_Cash(firm) < 0 Then
            ' The second pass abandons any owned project in slot order. It stops once cash is
            ' strictly positive (cash of exactly 0 keeps it going) or when counter reaches 5000,
            ' so it visits slots 1 to 4999.
            Do Until counter = 5000 Or firm_Cash(firm) > 0
                If firm_Project_Owner(counter) = firm Then
                    ai_Abandon(counter)
                End If
                counter = counter + 1


            Loop
        End If

        ' Cash still negative after both passes means Chapter 7, and the flag set here excludes
        ' the firm from later liquidation in bankruptcyCheck.
        If firm_Cash(firm) < 0 Then
            chapter7 = True
            firm_Chapter7(firm) = True
        End If


        If chapter7 = False Then

            MsgBox(firm_Name(firm) & " restructured buy auctioning assets and repaying creditors.  They have exited Chapter 11 as a private company.")
            ' Surviving firms are flagged for a financial statement reset and become private.
            firm_ResetFinStmts(firm) = True
            firm_Public(firm) = False

        Else

            MsgBox(firm_Name(firm) & " was were unable to satisfy its creditors, and Chapter 7 proceedings have been initiated.")

            'firm will be put through Ch7 bankruptcy.
            'firm will be shell corporation.
            'no assets will be held.
            'stock value will collapse to zero.

            firm_Cash(firm) = 0
            firm_CommonStock(firm) = 0


            ' In Chapter 7 every remaining owned project is abandoned, whatever its type.
            For proj = 1 To 5000

                If firm_Project_Owner(proj) = firm Then
                    ai_Abandon(proj)
                End If

            Next

        End If

        AnimateTimer.Enabled = True

    End Sub

    ''' <summary>
    ''' Offers project proj to the firm with the most cash. The user is excluded unless UserIn is
    ''' True.
    ''' </summary>
    Public Sub assetBid(ByVal firm As Integer, ByVal proj As Integer, Optional ByVal UserIn As Boolean = False)

        ' firm = bidder
        ' proj = selling project

        Dim bid As Long
        ' buyer stays 0 if no eligible firm has positive cash. Ties go to the lowest firm index,
        ' because only a strictly greater cash amount replaces the current bid.
        Dim buyer As Integer

        bid = 0
        buyer = 0 ' designated highest bidder

        For counter = 1 To no_Firms

            If UserIn = False Then
                If firm_Cash(counter) > bid And counter <> firm_User Then
                    bid = firm_Cash(counter)
                    buyer = counter
                End If
            End If

            If UserIn = True Then
                If firm_Cash(counter) > bid Then
                    bid = firm_Cash(counter)
                    buyer = counter
                End If
            End If

        Next

        ' The buyer must hold more than 600M minus 100M per point of risk appetite, plus the book
        ' value. Example: appetite 2 and book value 50M need more than 450M.
        If firm_Cash(buyer) > 600000000 - ai_RiskAppetite(buyer) * 100000000 + firm_Project_Asset_Bookvalue(proj) Then
            'sets lower limit on $ for purchase
            firm_Cash(buyer) = firm_Cash(buyer) - firm_Project_Asset_Bookvalue(proj)
            ' This assigns rather than adds, so it overwrites any earlier asset-purchase cash flow
            ' recorded for the buyer this period.
            cashFlows_IA_AssetPurchases(buyer) = (-1 * firm_Project_Asset_Bookvalue(proj))
            firm_Project_Owner(proj) = buyer
        End If


    End Sub

    ''' <summary>
    ''' Opens the market-cap chart, which only this menu item shows.
    ''' </summary>
    Private Sub MarketCapitalizationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarketCapitalizationToolStripMenuItem.Click

        MarketCapChartForm.Show()

    End Sub
End Class
