Imports WindowsApplication1

Public Class ManageTests

    ''' <summary>
    ''' Holds the project text currently shown by the manage window.
    ''' </summary>
    Private Shared Function Shown() As String
        Return Forms.ManageProjectsForm.ManageProjectsTextBox.Text
    End Function

    <Fact>
    Sub ManageProjectsPagesThroughThePlayersProjectsBothWays()
        Play(Sub()
                 Dim s = NewGame()
                 ' With no projects, the menu only shows a message. The map position set here must
                 ' be left as it was.
                 s.mapx = 50 : s.mapy = 50
                 Run("ManageProjectsToolStripMenuItem_Click", s, EventArgs.Empty)
                 Assert.Equal("No active projects.", Messages.Last())
                 Assert.Equal({50, 50}, {s.mapx, s.mapy})
                 Dim first = Explore(OilField(300))
                 Dim lab = Explore(PlainLand())
                 Run("ManageProjectsToolStripMenuItem_Click", s, EventArgs.Empty)
                 Dim form = Forms.ManageProjectsForm
                 ' Paging wraps both ways: Next from the last project returns to the first, and
                 ' Previous from the first goes to the last.
                 Assert.Equal("Project 1 of 2", form.Label1.Text)
                 Assert.StartsWith("Project Name: " & s.firm_Project_Name(first), Shown())
                 form.NextProjectButton.PerformClick()
                 Assert.StartsWith("Project Name: " & s.firm_Project_Name(lab), Shown())
                 form.NextProjectButton.PerformClick()
                 Assert.Equal("Project 1 of 2", form.Label1.Text)
                 form.PreviousProjectButton.PerformClick()
                 Assert.Equal("Project 2 of 2", form.Label1.Text)
             End Sub)
    End Sub

    <Fact>
    Sub AClickOnAProjectOpensItAndItsButtonsToggleAndLiquidateAtBookValue()
        Play(Sub()
                 Dim s = NewGame()
                 Dim p = PlainLand()
                 Dim slot = Explore(p)
                 ' The asset is owned, not leased, and carries a book value, so abandoning it is a
                 ' sale rather than a lease cancellation.
                 s.firm_Project_Asset_Lease(slot) = False
                 s.firm_Project_Asset_Bookvalue(slot) = 120000
                 EndTurn()
                 Aim(p)
                 ' A right click must not open the window; only the left click that follows does.
                 Run("pb_Click", s, New MouseEventArgs(MouseButtons.Right, 1, 10, 10, 0))
                 Assert.False(Forms.ManageProjectsForm.Visible)
                 Run("pb_Click", s, New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
                 Assert.True(Forms.ManageProjectsForm.Visible)
                 Forms.ManageProjectsForm.StatusToggleButton.PerformClick()
                 Assert.False(s.firm_Project_Active(slot))
                 Aim(p)
                 ' The window is opened again with plain EventArgs rather than MouseEventArgs, and
                 ' the project must still be there for Abandon.
                 Run("pb_Click", s, EventArgs.Empty)
                 Dim cash = s.firm_Cash(s.firm_User)
                 Dim book = s.firm_Project_Asset_Bookvalue(slot)
                 ' Yes confirms the abandon. Cash then rises by exactly the book value, that
                 ' amount is booked as an investing asset sale, and the slot's owner is reset to
                 ' 0.
                 Answer = DialogResult.Yes
                 Forms.ManageProjectsForm.AbandonButton.PerformClick()
                 Assert.Equal(cash + book, s.firm_Cash(s.firm_User))
                 Assert.Equal(book, CDbl(s.cashFlows_IA_AssetSales(s.firm_User)))
                 Assert.Equal(0, s.firm_Project_Owner(slot))
             End Sub)
    End Sub

    <Fact>
    Sub AClickOnASquareOfElevenIdleProjectsOpensTheFirst()
        Play(Sub()
                 Dim s = NewGame()
                 Dim p = PlainLand()
                 ' Eleven inactive type-1 projects share one sector. clickProject starts at 99, a
                 ' value no slot has, so ending at 1 shows the click picked the lowest slot.
                 For slot = 1 To 11
                     UserProject(slot, 1, p, False)
                     s.firm_Project_Existence(slot) = 2
                 Next
                 s.clickProject = 99
                 Aim(p)
                 Run("pb_Click", s, New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
                 Assert.Equal(1, s.clickProject)
                 Assert.Equal("Project 1 of 11", Forms.ManageProjectsForm.Label1.Text)
             End Sub)
    End Sub

    <Fact>
    Sub GasIsShownInMcfAndAnIdleLeaseWithItsOwnCost()
        Play(Sub()
                 Dim s = NewGame()
                 Dim p = OilField(300)
                 ' Deposit type 2 turns the oil field into gas. Its 5,000,000 reserves must be
                 ' shown as Mcf with separators.
                 s.land_Deposit_type(p.X, p.Y) = 2
                 s.land_Deposit_reserves(p.X, p.Y) = 5000000
                 UserProject(1, 3, p)
                 s.firm_Project_Asset_Life(1) = 99
                 s.firm_Project_TargetProd(1) = 1
                 s.firm_Project_GasProduced(1) = 100000
                 s.firm_Project_Quarterly_Depreciation(1) = 0.5
                 Dim q = PlainLand()
                 ' The second project is an idle lease whose only cash flow is its own incentive
                 ' cost. So the cash flow text must end with a net of -5,000.
                 UserProject(2, 1, q, False)
                 s.firm_Project_Asset_Lease(2) = True
                 s.firm_Project_Quarterly_InctvCost(2) = -5000
                 Run("ManageProjectsToolStripMenuItem_Click", s, EventArgs.Empty)
                 Dim form = Forms.ManageProjectsForm
                 Assert.Contains("Mcf gas remaining: 5,000,000" & vbNewLine, Shown())
                 form.NextProjectButton.PerformClick()
                 Assert.EndsWith("Net cash flows -5,000" & vbNewLine, form.CashflowTextBox.Text)
             End Sub)
    End Sub

    <Fact>
    Sub ALeaseIsKeptForTwoYears()
        Play(Sub()
                 Dim s = NewGame()
                 Dim slot = Explore(PlainLand())
                 ' After one quarter, abandoning the leased exploration is refused with a message,
                 ' and the player still owns the slot.
                 EndTurn()
                 Run("ManageProjectsToolStripMenuItem_Click", s, EventArgs.Empty)
                 Forms.ManageProjectsForm.AbandonButton.PerformClick()
                 Assert.Equal("Leases can only be cancelled after the first two years of the contract.", Messages.Last())
                 Assert.Equal(s.firm_User, s.firm_Project_Owner(slot))
             End Sub)
    End Sub

    <Fact>
    Sub ADevelopmentGetsANewTargetDepthEvenWhenItsWellIsAlreadyDeeper()
        Play(Sub()
                 Dim s = NewGame()
                 Dim p = OilField(9000)
                 Explore(p)
                 Dim dev = Develop(p, 1500)
                 ' The well is already deeper than the 1500 target. The second project's depth
                 ' control opens at the well's 2500, and a new 4000 must still be stored as the
                 ' target.
                 s.land_WellDepth(p.X, p.Y) = 2500
                 Run("ManageProjectsToolStripMenuItem_Click", s, EventArgs.Empty)
                 Dim form = Forms.ManageProjectsForm
                 form.NextProjectButton.PerformClick()
                 Assert.Equal(2500D, form.DevDepthNumericUpDown.Value)
                 form.DevDepthNumericUpDown.Value = 4000
                 form.DevDepthSetButton.PerformClick()
                 Assert.Equal(4000, s.firm_Project_TargetDepth(dev))
             End Sub)
    End Sub

    <Fact>
    Sub AProductionGetsANewProductionLevel()
        Play(Sub()
                 Dim s = NewGame()
                 Dim p = OilField(300)
                 Explore(p)
                 Develop(p, 1000)
                 EndTurn()
                 Aim(p)
                 Run("ProductionToolStripMenuItem1_Click", s, EventArgs.Empty)
                 Dim slot = s.new_Project
                 Forms.NewProductionForm.Button2.PerformClick()
                 ' clickProject and clickSelect are set directly before Show, so the window opens
                 ' on the new production slot. The 75 entered is stored as the fraction 0.75.
                 s.clickProject = slot
                 s.clickSelect = True
                 Forms.ManageProjectsForm.Show()
                 Forms.ManageProjectsForm.ProNumericUpDown.Value = 75
                 Forms.ManageProjectsForm.ProSetProductionButton.PerformClick()
                 Assert.Equal(0.75, s.firm_Project_TargetProd(slot))
             End Sub)
    End Sub

    <Fact>
    Sub RaiseCapitalIssuesBondsThatPayCouponsAndMature()
        Play(Sub()
                 Dim s = NewGame()
                 ' Before any quarter has ended, this handler refuses with a message. After
                 ' EndTurn it opens the raise-capital window with bonds preselected.
                 Run("DevelopmentToolStripMenuItem_Click", s, EventArgs.Empty)
                 Assert.StartsWith("Wait until your company generates financials", Messages.Last())
                 EndTurn()
                 Run("DevelopmentToolStripMenuItem_Click", s, EventArgs.Empty)
                 Dim form = Forms.RaiseCapitalForm
                 Assert.True(form.BondRadioButton.Checked)
                 ' 30 bonds raise 300,000, so each brings 10,000. A duration of 1 yields a debt
                 ' slot of type 1 with face 300,000 and two terms remaining.
                 form.BondNumericUpDownQty.Value = 30
                 form.BondNumericUpdownDuration.Value = 1
                 Dim cash = s.firm_Cash(s.firm_User)
                 form.RaiseCapitalButton.PerformClick()
                 Assert.Equal(cash + 300000, s.firm_Cash(s.firm_User))
                 Assert.Equal({1.0, 300000.0, 2.0}, {CDbl(s.firm_Debt_Type(s.firm_User, 1)), s.firm_Debt_Facevalue(s.firm_User, 1), CDbl(s.firm_Debt_TermRemaining(s.firm_User, 1))})
                 ' The coupon is face times half the cost of debt, and the slot's stored rate must
                 ' give the same amount to six decimals.
                 Dim coupon = 300000 * s.firm_COD(s.firm_User) / 2
                 Assert.Equal(coupon, 300000 * s.firm_Debt_Rate(s.firm_User, 1), 6)
                 ' paid ends one quarter and returns how much cash fell during it.
                 Dim paid = Function()
                                Dim before = s.firm_Cash(s.firm_User)
                                EndTurn()
                                Return before - s.firm_Cash(s.firm_User)
                            End Function
                 ' Payments alternate: nothing, then the coupon with one term left, nothing again,
                 ' then face plus coupon, after which the slot's type is cleared to 0.
                 Assert.Equal(0.0, paid())
                 Assert.True(s.firm_MVDebt(s.firm_User) > 0)
                 Assert.Contains("300,000", s.BS_amt(s.firm_User))
                 Assert.Equal(coupon, paid(), 4)
                 Assert.Equal(1, s.firm_Debt_TermRemaining(s.firm_User, 1))
                 Assert.Equal(0.0, paid())
                 Assert.Equal(300000 + coupon, paid(), 4)
                 Assert.Equal(0, s.firm_Debt_Type(s.firm_User, 1))
             End Sub)
    End Sub

    <Fact>
    Sub ASecondBondIssueRaisesCashByItsOwnFaceValueAndTheBooksStillBalance()
        Play(Sub()
                 Dim s = NewGame()
                 EndTurn()
                 For Each issue In {1, 2}
                     Run("DevelopmentToolStripMenuItem_Click", s, EventArgs.Empty)
                     Dim form = Forms.RaiseCapitalForm
                     ' The inflow label is blank until a quantity is set; 100 bonds must show
                     ' $1,000,000. Each issue must raise cash by its own face value, not by the
                     ' running total.
                     Assert.Equal("Inflow from bond issue:$", form.Bondlabel5.Text)
                     form.BondNumericUpDownQty.Value = 100
                     Assert.Equal("Inflow from bond issue:$1,000,000", form.Bondlabel5.Text)
                     Dim cash = s.firm_Cash(s.firm_User)
                     form.RaiseCapitalButton.PerformClick()
                     Assert.Equal(cash + 1000000, s.firm_Cash(s.firm_User))
                     EndTurn()
                 Next
                 ' The balance-sheet text is split into lines and commas are removed. The entries
                 ' at indices 4 and 10 must add up to those at 14, 17 and 22, so both sides still
                 ' agree after two issues.
                 Dim amt = s.BS_amt(s.firm_User).Split(vbNewLine).Select(Function(a) Val(a.Replace(",", ""))).ToArray()
                 Assert.Equal(amt(4) + amt(10), amt(14) + amt(17) + amt(22))
             End Sub)
    End Sub

    <Fact>
    Sub TheCapitalStructurePieAddsEachIssueToItsOwnSide()
        Play(Sub()
                 Dim s = NewGame()
                 EndTurn()
                 For Each issue In {1, 2}
                     Run("DevelopmentToolStripMenuItem_Click", s, EventArgs.Empty)
                     Forms.RaiseCapitalForm.BondNumericUpDownQty.Value = 100
                     Forms.RaiseCapitalForm.RaiseCapitalButton.PerformClick()
                 Next
                 s.firm_Share_Price(s.firm_User) = 20
                 s.firm_MarketCap(s.firm_User) = 50000000
                 s.firm_Shares_Out(s.firm_User) = 1000000
                 Run("DevelopmentToolStripMenuItem_Click", s, EventArgs.Empty)
                 Dim form = Forms.RaiseCapitalForm
                 Dim pie = form.CapitalStructureChart.Series("Capital Structure")
                 Dim equity = s.firm_RetainedEarnings(s.firm_User) + s.firm_CommonStock(s.firm_User) + s.firm_AdditionalPIC(s.firm_User)
                 ' Two issues of 100 bonds give 2,000,000 of debt. Choosing 10 more bonds previews
                 ' 2,100,000 on the debt point and leaves equity unchanged.
                 form.BondNumericUpDownQty.Value = 10
                 Assert.Equal({2100000.0, equity}, {pie.Points(0).YValue, pie.Points(1).YValue})
                 ' Switching to stock drops the bond preview, so debt returns to 2,000,000. 10,000
                 ' shares at a price of 20 add 200,000 to the equity point.
                 form.StockRadioButton.Checked = True
                 form.StockNumericUpDown.Value = 10000
                 Assert.Equal({2000000.0, equity + 200000}, {pie.Points(0).YValue, pie.Points(1).YValue})
             End Sub)
    End Sub

    <Fact>
    Sub APublicFirmsStockIssueAddsOnlyTheSharesTheMarketTakes()
        Play(Sub()
                 Dim s = NewGame()
                 EndTurn()
                 s.firm_Public(s.firm_User) = True
                 s.firm_Shares_Out(s.firm_User) = 1000000
                 s.firm_Share_Price(s.firm_User) = 20
                 s.firm_MarketCap(s.firm_User) = 20000000
                 s.balanceSheet_RetainedEarnings(s.firm_User) = 0
                 s.balanceSheet_ShareholdersEquity(s.firm_User) = 1000000
                 s.firm_TotalAssets(s.firm_User) = 1000000
                 Run("DevelopmentToolStripMenuItem_Click", s, EventArgs.Empty)
                 Dim form = Forms.RaiseCapitalForm
                 form.StockRadioButton.Checked = True
                 ' Of 50,000 shares offered, the market takes 20,000. Cash rises by 20,000 × 20 =
                 ' 400,000, and shares outstanding by 20,000 only.
                 form.StockNumericUpDown.Value = 50000
                 Dim cash = s.firm_Cash(s.firm_User)
                 form.RaiseCapitalButton.PerformClick()
                 Assert.StartsWith("Not all shares sold in offering!  Sold 20000 of 50000 offered.", Messages.Last())
                 Assert.Equal(cash + 20000 * 20, s.firm_Cash(s.firm_User))
                 Assert.Equal(1020000, s.firm_Shares_Out(s.firm_User))
             End Sub)
    End Sub

    <Fact>
    Sub AStockIssueIsRefusedASecondTimeInOneQuarter()
        Play(Sub()
                 Dim s = NewGame()
                 EndTurn()
                 s.firm_Share_Price(s.firm_User) = 20
                 s.firm_MarketCap(s.firm_User) = 50000000
                 Run("DevelopmentToolStripMenuItem_Click", s, EventArgs.Empty)
                 Dim form = Forms.RaiseCapitalForm
                 form.StockRadioButton.Checked = True
                 form.StockNumericUpDown.Value = 10000
                 form.RaiseCapitalButton.PerformClick()
                 ' A first stock issue marks equity as issued this quarter and makes the firm
                 ' public.
                 Assert.True(s.firm_IssuedEquityThisTurn(s.firm_User))
                 Assert.True(s.firm_Public(s.firm_User))
                 Run("DevelopmentToolStripMenuItem_Click", s, EventArgs.Empty)
                 ' On reopening, the stock option is disabled. Forcing it checked and raising
                 ' anyway still gets the board's refusal.
                 Assert.False(Forms.RaiseCapitalForm.StockRadioButton.Enabled)
                 Forms.RaiseCapitalForm.StockRadioButton.Checked = True
                 Forms.RaiseCapitalForm.RaiseCapitalButton.PerformClick()
                 Assert.Equal("The board of directors will only permit one equity issue per quarter.", Messages.Last())
             End Sub)
    End Sub

End Class
