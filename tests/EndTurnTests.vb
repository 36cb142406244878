Imports WindowsApplication1

''' <summary>
''' Each test starts a game with NewGame inside Play, advances it with EndTurn or by invoking the
''' simulation's members by name through Run, and then reads its public arrays, where history column
''' 1 holds the latest quarter.
''' </summary>
Public Class EndTurnTests

    <Fact>
    Sub AQuarterEndedMovesTheDatePaysTheProjectsAndFillsTheStatementsAndHistories()
        Play(Sub()
                 Dim s = NewGame()
                 Dim p = PlainLand()
                 Run("ai_ActivateExp", s.firm_User, p.X, p.Y)
                 ' FindIndex takes the first slot owned by the player, the project just activated.
                 Dim slot = Array.FindIndex(s.firm_Project_Owner, Function(o) o = s.firm_User)
                 Dim firstCosts = s.firm_Project_T1Costs(slot)
                 ' Costs are stored as negative amounts, so adding them to cash lowers it.
                 Assert.True(firstCosts < 0)
                 EndTurn()
                 Assert.Equal(2, s.simulation_Quarter)
                 Assert.Equal(1, s.simulation_QuartersExpired)
                 ' After one quarter the player's cash must equal start cash plus that
                 ' first-quarter cost, e.g. 1,000,000 + (-250,000) = 750,000, so no other amount
                 ' may move the player's cash in this quarter.
                 Assert.Equal(s.start_Cash + firstCosts, s.firm_Cash(s.firm_User))
                 ' The expense appears unsigned with thousands separators, e.g. -1234567 is
                 ' matched as 1,234,567.
                 Assert.Contains(String.Format("{0:#,#}", Math.Abs(s.firm_Project_T1Expenses(slot))), s.IS_amt(s.firm_User))
                 Assert.Contains("Acme Oil" & vbCrLf & "Income Statement", s.IS_buffer_title(s.firm_User))
                 Assert.Equal(s.oilPrice, s.oilPriceHistory(1))
                 For f = 1 To s.no_Firms
                     Assert.NotEqual(0.0, s.firm_CashHistory(f, 1))
                 Next
                 ' A new game starts in 1859 Q1, and project messages are tagged with the
                 ' project's name and that quarter.
                 Assert.Contains("[" & s.firm_Project_Name(slot) & " 1859 Q1]: ", s.msgstring)
             End Sub)
    End Sub

    <Fact>
    Sub AutorunEndsQuartersOnTheTimerUntilAIsPressedAgain()
        Play(Sub()
                 Dim s = NewGame()
                 ' Pressing a turns autorun on and each AnimateTimer tick then ends one quarter,
                 ' so two ticks take quarter 1 to 3; the player is firm 4.
                 Press("a"c)
                 Run("AnimateTimer_Tick", s, EventArgs.Empty)
                 Run("AnimateTimer_Tick", s, EventArgs.Empty)
                 Assert.Equal(3, s.simulation_Quarter)
                 Assert.Equal(4, s.firm_User)
                 ' While new_Turn is set a tick must not end a quarter.
                 s.new_Turn = True
                 Run("AnimateTimer_Tick", s, EventArgs.Empty)
                 Assert.Equal(3, s.simulation_Quarter)
                 s.new_Turn = False
                 Press("a"c)
                 Run("AnimateTimer_Tick", s, EventArgs.Empty)
                 Assert.Equal(3, s.simulation_Quarter)
                 Assert.False(s.autorun)
             End Sub)
    End Sub

    <Fact>
    Sub TypingOSUOpensTheDebugOutputWhichFillsEachQuarterAndTypingItAgainClosesIt()
        Play(Sub()
                 Dim s = NewGame()
                 ' Typing o, s, u in that order toggles debug mode and shows the debug form; the
                 ' same sequence turns it off, and exactly one enabled and one disabled message
                 ' may appear.
                 Press("o"c) : Press("s"c) : Press("u"c)
                 Assert.True(s.debugMode)
                 Assert.True(Forms.DebugForm.Visible)
                 EndTurn()
                 Assert.Contains("'EFS',AI is investing in projects", Forms.DebugForm.DebugTextBox.Text)
                 Press("o"c) : Press("s"c) : Press("u"c)
                 Assert.False(s.debugMode)
                 Assert.Equal({"Debug mode enabled.", "Debug mode disabled."}, Messages.Where(Function(m) m.StartsWith("Debug")).ToArray())
             End Sub)
    End Sub

    <Fact>
    Sub MarketInfoShowsTheEconomyPricesAndThePlayersRatios()
        Play(Sub()
                 Dim s = NewGame()
                 EndTurn()
                 Run("MarketInformationToolStripMenuItem_Click", s, EventArgs.Empty)
                 Dim info = Messages.Last()
                 Assert.StartsWith("Economy: " & s.economyState, info)
                 ' The price uses the format #,#.00#, e.g. 1234.5 gives $1,234.50 and 12.3456
                 ' gives $12.346.
                 Assert.Contains(String.Format("Oil Price (per barrel): ${0:#,#.00#}", s.oilPrice), info)
                 Assert.Contains("ACM ROA: ", info)
                 ' ROA is the latest quarter's net income, history column 1, over total assets:
                 ' 50,000 / 1,000,000 = 5.00%.
                 s.firm_NetIncomeHistory(s.firm_User, 1) = 50000
                 s.firm_TotalAssets(s.firm_User) = 1000000
                 Run("MarketInformationToolStripMenuItem_Click", s, EventArgs.Empty)
                 Assert.Contains("ACM ROA: 5.00%", Messages.Last())
             End Sub)
    End Sub

    <Fact>
    Sub TheIndexHistoryIsSeededWhileTheGameRuns()
        Play(Sub()
                 Dim seeded = 0.0
                 Dim look As New System.Windows.Forms.Timer With {.Interval = 10}
                 ' The handler samples the index history while NewGame is still running, and only
                 ' from a map that is not exiting and whose title names the player's firm, so the
                 ' value checked is the one seen during play.
                 AddHandler look.Tick, Sub()
                                           For Each map In Application.OpenForms.OfType(Of Simulation)()
                                               If Not map.ExitSimulation And map.Text.Contains(" - Acme Oil ") Then seeded = map.weightedFirmIndexHistory(2)
                                           Next
                                       End Sub
                 look.Start()
                 NewGame()
                 look.Stop()
                 Assert.Equal(230.0, seeded)
             End Sub)
    End Sub

    <Fact>
    Sub ViewFinancialsIsRefusedInTheFirstQuarterThenShowsTheLastStatements()
        Play(Sub()
                 Dim s = NewGame()
                 Run("ViewFinancialsToolStripMenuItem_Click", s, EventArgs.Empty)
                 Assert.Equal("No statements have been generated yet, as this is your first quarter of operations.", Messages.Last())
                 Assert.False(Forms.FinancialStatementsForm.Visible)
                 EndTurn()
                 Run("ViewFinancialsToolStripMenuItem_Click", s, EventArgs.Empty)
                 Dim statements = Forms.FinancialStatementsForm
                 Assert.True(statements.Visible)
                 Assert.Equal("Acme Oil" & vbCrLf & "Balance Sheet" & vbCrLf & "on March 31, 1859 Q1", statements.StatementLabel.Text)
                 statements.IncomeStatementButton.Checked = True
                 Assert.StartsWith("Acme Oil" & vbCrLf & "Income Statement", statements.StatementLabel.Text)
             End Sub)
    End Sub

    <Fact>
    Sub AFourthQuarterIsHeadedWithItsOwnYear()
        Play(Sub()
                 Dim s = NewGame()
                 ' Ending quarter 4 heads all three statements with 1859 Q4, the year of the
                 ' quarter just ended, while the simulation year moves on to 1860.
                 s.simulation_Quarter = 4
                 EndTurn()
                 Assert.EndsWith("December 31, 1859 Q4", s.BS_buffer_title(s.firm_User))
                 Assert.EndsWith("1859 Q4", s.IS_buffer_title(s.firm_User))
                 Assert.EndsWith("1859 Q4", s.CF_buffer_title(s.firm_User))
                 Assert.Equal(1860, s.simulation_Year)
             End Sub)
    End Sub

    <Fact>
    Sub ClosingTheMapTheYear2135AndThePlayersChapter7EachEndTheGame()
        Play(Sub()
                 Dim s = NewGame()
                 ' Each Play here is a separate game: closing the map, reaching the year 2135 and
                 ' the player's deep negative cash each dispose the map.
                 s.Close()
                 Assert.True(s.ExitSimulation)
                 Assert.True(s.IsDisposed)
             End Sub)
        Play(Sub()
                 Dim s = NewGame()
                 s.simulation_Year = 2135
                 Run("simulation_End_Turn")
                 Assert.StartsWith("You have reached the end of the simulation.", Messages.Last())
                 Assert.True(s.IsDisposed)
                 ' The final year ends the game before any quarter is counted as expired.
                 Assert.Equal(0, s.simulation_QuartersExpired)
             End Sub)
        Play(Sub()
                 Dim s = NewGame()
                 s.firm_Cash(s.firm_User) = -1000000000.0
                 Run("simulation_End_Turn")
                 Assert.StartsWith("You were unable to satisfy your creditors", Messages.Last())
                 Assert.True(s.IsDisposed)
                 ' A player this far in debt is put into Chapter 7 before the quarter advances.
                 Assert.Equal(1, s.simulation_Quarter)
             End Sub)
        ' Collecting and waiting for finalizers makes the three disposed games' objects finalize
        ' within this test.
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    <Fact>
    Sub BondsPayACouponEverySecondQuarterAndTheFaceValueAtMaturity()
        Play(Sub()
                 Dim s = NewGame()
                 ' Firm 1 gets one bond of type 1 with face 1,000,000, rate 0.03 and a remaining
                 ' term of 2.
                 s.firm_Debt_Type(1, 1) = 1
                 s.firm_Debt_Facevalue(1, 1) = 1000000
                 s.firm_Debt_Rate(1, 1) = 0.03
                 s.firm_Debt_TermRemaining(1, 1) = 2
                 s.simulation_Quarter = 1
                 Run("generate_AIFinStatements")
                 ' In quarter 1 no coupon is due, so cash is untouched.
                 Assert.Equal(s.start_Cash, s.firm_Cash(1))
                 s.simulation_Quarter = 2
                 s.nullBalanceSheet(1)
                 Run("generate_AIFinStatements")
                 ' In quarter 2 a coupon of 1,000,000 × 0.03 = 30,000 is paid, the term drops to
                 ' 1, and the full face is shown under current liabilities as bond payable.
                 Assert.Equal(s.start_Cash - 30000, s.firm_Cash(1))
                 Assert.Equal(1, s.firm_Debt_TermRemaining(1, 1))
                 Assert.Equal(1000000.0, s.balanceSheet_CurLiabilities_BondPbl(1))
                 s.simulation_Quarter = 4
                 Run("generate_AIFinStatements")
                 ' In quarter 4 the second coupon and the face are paid: 30,000 + 30,000 +
                 ' 1,000,000 = 1,060,000 below start; the debt slot is emptied and the repayment
                 ' shows as -1,000,000 in financing cash flows.
                 Assert.Equal(s.start_Cash - 1060000, s.firm_Cash(1))
                 Assert.Equal(0, s.firm_Debt_Type(1, 1))
                 Assert.Equal(-1000000.0, s.cashFlows_FA_DebtRpd(1))
             End Sub)
    End Sub

    <Fact>
    Sub BondsMaturingInOneQuarterAreAllCountedAsRepaid()
        Play(Sub()
                 Dim s = NewGame()
                 ' Firm 1 and the player each get two bonds of 1,000,000 with a term of 1, so both
                 ' must count 2,000,000 repaid in the same quarter.
                 For Each f In {1, s.firm_User}
                     For d = 1 To 2
                         s.firm_No_Debts(f) = 2
                         s.firm_Debt_Type(f, d) = 1
                         s.firm_Debt_Facevalue(f, d) = 1000000
                         s.firm_Debt_Rate(f, d) = 0.03
                         s.firm_Debt_TermRemaining(f, d) = 1
                     Next
                 Next
                 s.simulation_Quarter = 2
                 Run("generate_AIFinStatements")
                 Assert.Equal(-2000000.0, s.cashFlows_FA_DebtRpd(1))
                 EndTurn()
                 Assert.Contains("-2,000,000", s.CF_amt(s.firm_User))
             End Sub)
    End Sub

    <Fact>
    Sub AnAIFirmWithNoSiteLeftToExploreEndsItsTurnAndOneNearTheEastEdgeFillsItsGrid()
        ' The game runs on a worker task waited on for five minutes, so an AI turn that never ends
        ' fails the assertion below instead of hanging the run.
        Dim ended = Task.Run(Sub()
                                 Play(Sub()
                                          Dim s = NewGame()
                                          ' Every cell of every firm's reserves map is set to 1
                                          ' before firm 1's eastern block is marked.
                                          For f = 1 To s.no_Firms
                                              For x = 1 To s.lx
                                                  For y = 1 To s.ly
                                                      s.ai_ReservesMap(f, x, y) = 1
                                                  Next
                                              Next
                                          Next
                                          ' Only the 4 by 3 block at the east edge, x from lx - 3
                                          ' to lx and y from 60 to 62, gets land type 1 and
                                          ' reserves value 4 for firm 1.
                                          For x = s.lx - 3 To s.lx
                                              For y = 60 To 62
                                                  s.land_Type(x, y) = 1
                                                  s.ai_ReservesMap(1, x, y) = 4
                                              Next
                                          Next
                                          ' An oil price under 2 allows one exploration a turn, with its grid.
                                          s.oilPrice = 1.5
                                          EndTurn()
                                          Assert.Equal(2, s.simulation_Quarter)
                                          ' Reaching quarter 2 shows firm 1 ended its turn; more
                                          ' than one firm-1 project in the four eastmost columns,
                                          ' among slots 1 to 5000, is required.
                                          Dim east = Enumerable.Range(1, 5000).Count(Function(j) s.firm_Project_Owner(j) = 1 And s.firm_Project_Xlocation(j) >= s.lx - 3)
                                          Assert.True(east > 1)
                                      End Sub)
                             End Sub).Wait(300000)
        Assert.True(ended)
    End Sub

    <Fact>
    Sub AnAIResearchSiteDepreciatesOverItsFortyYears()
        Play(Sub()
                 Dim s = NewGame()
                 Dim c = City()
                 Run("ai_ActivateRes", 1, c.X, c.Y)
                 Dim slot = Array.IndexOf(s.firm_Project_Owner, 1)
                 ' Forty years are 160 quarters, so e.g. a cost of 1,600,000 depreciates by 10,000
                 ' a quarter.
                 Assert.Equal(s.resBuildingCost / 160, s.firm_Project_Quarterly_Depreciation(slot))
             End Sub)
    End Sub

    <Fact>
    Sub LossesComeOffRetainedEarningsThenPaidInCapitalThenCommonStock()
        Play(Sub()
                 Dim s = NewGame()
                 ' With retained earnings 100 and paid-in capital 50, an expense of 120 takes 100
                 ' from retained earnings and 20 from paid-in capital, leaving 30; a later 200
                 ' takes that 30 and 170 from common stock.
                 s.firm_RetainedEarnings(1) = 100
                 s.firm_AdditionalPIC(1) = 50
                 s.incomeStatement_ExpExpense(1) = 120
                 Run("generate_AIFinStatements")
                 Assert.Equal({0.0, 30.0, CDbl(s.start_Cash)}, {s.firm_RetainedEarnings(1), s.firm_AdditionalPIC(1), s.firm_CommonStock(1)})
                 s.incomeStatement_ExpExpense(1) = 200
                 Run("generate_AIFinStatements")
                 Assert.Equal({0.0, 0.0, CDbl(s.start_Cash) - 170}, {s.firm_RetainedEarnings(1), s.firm_AdditionalPIC(1), s.firm_CommonStock(1)})
             End Sub)
    End Sub

    <Fact>
    Sub TaxesAreTakenFromAProfitOnly()
        Play(Sub()
                 Dim s = NewGame()
                 ' Firm 1 earns 1,000,000 - 600,000 = 400,000 and pays 136,000, 34% of it; firm
                 ' 2's loss of 599,000 is not taxed and its cash stays at start.
                 s.incomeStatement_Revenue(1) = 1000000
                 s.incomeStatement_ExpExpense(1) = 600000
                 s.incomeStatement_Revenue(2) = 1000
                 s.incomeStatement_ExpExpense(2) = 600000
                 Run("deductTaxes")
                 Assert.Equal(136000.0, s.incomeStatement_TaxExp(1), 6)
                 Assert.Equal(s.start_Cash - 136000, s.firm_Cash(1), 6)
                 Assert.Equal(0.0, s.incomeStatement_TaxExp(2))
                 Assert.Equal(s.start_Cash, s.firm_Cash(2))
             End Sub)
    End Sub

    <Fact>
    Sub AnAIFirmOutOfCashSellsItsProjectsAndGoesPrivateOrIntoChapter7()
        Play(Sub()
                 Dim s = NewGame()
                 Dim p = PlainLand()
                 Run("ai_ActivateExp", 1, p.X, p.Y)
                 ' Firm 1, holding a project, at cash -1 sells its projects, goes private and
                 ' resets its statements under Chapter 11.
                 s.firm_Cash(1) = -1
                 s.bankruptcyCheck()
                 Assert.DoesNotContain(1, s.firm_Project_Owner)
                 Assert.False(s.firm_Public(1))
                 Assert.True(s.firm_ResetFinStmts(1))
                 Assert.Contains("Energy Frontiers has defaulted.  They are initiating Chapter 11 proceedings.", Messages)
                 ' Firm 2, with no project activated here, goes into Chapter 7 on the same
                 ' shortfall, with cash and common stock zeroed; a later -5 is zeroed again.
                 s.firm_Cash(2) = -1
                 s.bankruptcyCheck()
                 Assert.True(s.firm_Chapter7(2))
                 Assert.Equal({0.0, 0.0}, {s.firm_Cash(2), s.firm_CommonStock(2)})
                 s.firm_Cash(2) = -5
                 s.bankruptcyCheck()
                 Assert.Equal(0.0, s.firm_Cash(2))
             End Sub)
    End Sub

    <Fact>
    Sub TheTaxRateMovesOnlyAmongItsThreeLevelsAndTheEconomyChangesStateWhenItsTimeRunsOut()
        Play(Sub()
                 Dim s = NewGame()
                 Dim rates As New HashSet(Of Double)
                 ' 300 draws must reach each of the three levels and no other, so the sorted set
                 ' is exactly 0.18, 0.34 and 0.49.
                 For i = 1 To 300
                     Run("tax_HikeorHoliday")
                     rates.Add(s.incTaxRt)
                 Next
                 Assert.Equal({0.18, 0.34, 0.49}, rates.OrderBy(Function(r) r).ToArray())
                 ' With one quarter of its state left, the first simulate_GDP keeps the state; the
                 ' second picks one of four states and sets its remaining count to its length less
                 ' one.
                 s.economyStateRemain = 1
                 s.economyState = "Nothing yet"
                 Run("simulate_GDP")
                 Assert.Equal("Nothing yet", s.economyState)
                 Dim gdp = s.globalGDP
                 Run("simulate_GDP")
                 Assert.Contains(s.economyState, {"Depression", "Bear Market", "Bull Market", "Boomtime"})
                 Assert.Equal(s.economyStateLength - 1, s.economyStateRemain)
                 ' GDP grows by a quarter of the yearly percentage rate, e.g. a rate of 4
                 ' multiplies it by 1.01.
                 Assert.Equal(gdp * (1 + s.globalGDP_Growthrate / 400), s.globalGDP, 6)
             End Sub)
    End Sub

    <Fact>
    Sub OwnedProjectAssetsAgeEachYearAndExpire()
        Play(Sub()
                 Dim s = NewGame()
                 Dim p = PlainLand()
                 Run("ai_ActivateExp", s.firm_User, p.X, p.Y)
                 Dim slot = Array.FindIndex(s.firm_Project_Owner, Function(o) o = s.firm_User)
                 ' An owned asset with two years of life: the first ageing warns it expires next
                 ' year, the second deactivates the project, and a third leaves life at 0; each
                 ' check reads the newest message, at index maxProjectMessages.
                 s.firm_Project_Asset_Lease(slot) = False
                 s.firm_Project_Asset_Life(slot) = 2
                 s.ageProjects()
                 Assert.EndsWith("Asset will expire next year!", s.firm_Project_Message(slot, s.maxProjectMessages))
                 s.ageProjects()
                 Assert.False(s.firm_Project_Active(slot))
                 Assert.EndsWith("Assets have expired, purchase new assets to continue the project.  Consignment costs must still be paid until asset is moved or sold.", s.firm_Project_Message(slot, s.maxProjectMessages))
                 s.ageProjects()
                 Assert.Equal(0, s.firm_Project_Asset_Life(slot))
             End Sub)
    End Sub

End Class
