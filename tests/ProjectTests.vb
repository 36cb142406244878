Imports WindowsApplication1

''' <summary>
''' Each test runs its body inside Play and starts from NewGame. It then drives the game through
''' menu handler names, form buttons and the public per-slot arrays. It reads back the slot that
''' s.new_Project names, or a fixed slot it filled itself.
''' </summary>
Public Class ProjectTests

    ''' <summary>
    ''' The click is refused while cash is 1000 and accepted once cash is back at start_Cash. One
    ''' turn later the slot's first-turn costs have been added to cash, and the first quarterly
    ''' report has been written.
    ''' </summary>
    <Fact>
    Sub ExplorationBeginsOnLandAndEndTurnRunsAndBillsIt()
        Play(Sub()
                 Dim s = NewGame()
                 Dim p = PlainLand()
                 Aim(p)
                 Run("ExlporationToolStripMenuItem_Click", s, EventArgs.Empty)
                 Dim form = Forms.NewExplorationForm
                 Dim slot = s.new_Project
                 Dim shown = CDbl(form.InitialOutflowLabel.Text)
                 ' 1000 is set below the outflow shown on the form, so the next click must hit the
                 ' cash check.
                 s.firm_Cash(s.firm_User) = 1000
                 form.Button2.PerformClick()
                 Assert.Equal("You do not have the cash for this project!" & vbNewLine & "Note: Depreciation inflow will not occur until end of turn when taxes are assessed.", Messages.Last())
                 Assert.Equal(0, s.firm_Project_Owner(slot))
                 s.firm_Cash(s.firm_User) = s.start_Cash
                 form.Button2.PerformClick()
                 ' Type 1 is exploration, and existence starts at 1 on the turn the project is
                 ' created.
                 Assert.Equal({s.firm_User, 1, p.X, p.Y, 1}, {s.firm_Project_Owner(slot), s.firm_Project_Type(slot), s.firm_Project_Xlocation(slot), s.firm_Project_Ylocation(slot), s.firm_Project_Existence(slot)})
                 Assert.True(s.firm_Project_Active(slot))
                 Assert.Equal("ACM Exp_" & slot, s.firm_Project_Name(slot))
                 ' userExpThisTurn must equal the initial outflow the form displayed, to a
                 ' precision of 0 decimals.
                 Assert.Equal(shown, CDbl(s.userExpThisTurn), 0)
                 EndTurn()
                 ' The cash after the turn is start_Cash plus T1Costs, so that field holds the
                 ' first-turn charge with the sign it is added with.
                 Assert.Equal(s.start_Cash + s.firm_Project_T1Costs(slot), s.firm_Cash(s.firm_User), 0)
                 ' The tag is the project name with year 1859 and Q1, the first quarter of a new
                 ' game.
                 Assert.Contains("[ACM Exp_" & slot & " 1859 Q1]: We did not find evidence of any deposits recently.", s.msgstring)
             End Sub)
    End Sub

    ''' <summary>
    ''' Four placements are refused in turn: a city, the ocean without technology, research outside
    ''' a city, and land already claimed by firm 2. A refused exploration leaves the window hidden.
    ''' </summary>
    <Fact>
    Sub TheMapRefusesCitiesTheOceanOtherFirmsClaimsAndResearchOutsideCities()
        Play(Sub()
                 Dim s = NewGame()
                 Aim(City())
                 Run("ExlporationToolStripMenuItem_Click", s, EventArgs.Empty)
                 Assert.Equal("You cannot start exploration projects in cities!", Messages.Last())
                 ' This finds the first tile with land type 4 in column 1, between rows 30 and
                 ' 150. The aim stays on the city if no such tile is found.
                 For y = 30 To 150
                     If s.land_Type(1, y) = 4 Then Aim(New Drawing.Point(1, y)) : Exit For
                 Next
                 Run("ExlporationToolStripMenuItem_Click", s, EventArgs.Empty)
                 ' StartsWith is used because the ocean refusal message continues past this
                 ' sentence.
                 Assert.StartsWith("You do not have the necessary technology for off-shore operations.", Messages.Last())
                 Run("ResearchToolStripMenuItem_Click", s, EventArgs.Empty)
                 Assert.Equal("Research projects must be located in cities.", Messages.Last())
                 Dim p = PlainLand()
                 ' Firm 2 gets an active exploration at the same tile, which creates the competing
                 ' claim.
                 Run("ai_ActivateExp", 2, p.X, p.Y)
                 Aim(p)
                 Run("ExlporationToolStripMenuItem_Click", s, EventArgs.Empty)
                 Assert.Equal("Another firm already has claims in this area.  Select a different location.", Messages.Last())
                 Assert.False(Forms.NewExplorationForm.Visible)
             End Sub)
    End Sub

    ''' <summary>
    ''' Closing the exploration window releases its slot. The research window then reuses that same
    ''' number, and closing it leaves type, x location and owner at 0 and the slot inactive.
    ''' </summary>
    <Fact>
    Sub ClosingAProjectWindowFreesItsSlot()
        Play(Sub()
                 Dim s = NewGame()
                 Aim(PlainLand())
                 Run("ExlporationToolStripMenuItem_Click", s, EventArgs.Empty)
                 Dim slot = s.new_Project
                 Forms.NewExplorationForm.Close()
                 Aim(City())
                 Run("ResearchToolStripMenuItem_Click", s, EventArgs.Empty)
                 Assert.Equal(slot, s.new_Project)
                 Forms.NewResearchForm.Close()
                 Assert.Equal({0, 0, 0}, {s.firm_Project_Type(slot), s.firm_Project_Xlocation(slot), s.firm_Project_Owner(slot)})
                 Assert.False(s.firm_Project_Active(slot))
             End Sub)
    End Sub

    ''' <summary>
    ''' The deposit sits at 600 feet under a 2000-foot target. A lease stores a negative asset cost
    ''' equal to the equipment cost over 32, rounded to cents. For example, a base plus three
    ''' increments of 3200 gives -100.
    ''' </summary>
    <Fact>
    Sub DevelopmentAfterExplorationLeasesItsRigAndStrikesAtTheDepositsDepth()
        Play(Sub()
                 Dim s = NewGame()
                 Dim p = OilField(600)
                 Dim found = Explore(p)
                 Aim(p)
                 Run("DevelopmentToolStripMenuItem1_Click", s, EventArgs.Empty)
                 Dim form = Forms.NewDevelopmentForm
                 Dim slot = s.new_Project
                 form.DepthNumericUpDown.Value = 2000
                 form.LeaseRadioButton.Checked = True
                 form.Button2.PerformClick()
                 Assert.Equal({s.firm_User, 2, 2000}, {s.firm_Project_Owner(slot), s.firm_Project_Type(slot), s.firm_Project_TargetDepth(slot)})
                 Dim payment = -Math.Round((s.devEQBcostOnsh + 3 * s.devEQIcostOnsh) / 32, 2)
                 Assert.Equal(payment, s.firm_Project_Asset_Cost(slot))
                 ' Starting development on the explored tile deactivates the exploration slot that
                 ' Explore returned.
                 Assert.False(s.firm_Project_Active(found))
                 EndTurn()
                 Assert.True(s.firm_Project_Strike(slot))
                 ' The well stops between 600 and 612 feet. Drilling ends at the strike, not at
                 ' the 2000-foot target.
                 Assert.InRange(s.land_WellDepth(p.X, p.Y), 600, 612)
                 ' The newest message is held at index maxProjectMessages.
                 Assert.EndsWith("We have struck oil at " & s.land_WellDepth(p.X, p.Y) & " feet!", s.firm_Project_Message(slot, s.maxProjectMessages))
             End Sub)
    End Sub

    ''' <summary>
    ''' Setting the production selector to 50 stores 0.5 as TargetProd. Starting production
    ''' deactivates the development slot. Research is project type 7.
    ''' </summary>
    <Fact>
    Sub ProductionOnAStrikeProducesAndResearchInACityRaisesTheTechLevel()
        Play(Sub()
                 Dim s = NewGame()
                 Dim p = OilField(300)
                 Explore(p)
                 Dim dev = Develop(p, 1000)
                 EndTurn()
                 Assert.True(s.firm_Project_Strike(dev))
                 Aim(p)
                 Run("ProductionToolStripMenuItem1_Click", s, EventArgs.Empty)
                 Dim slot = s.new_Project
                 Forms.NewProductionForm.ProductionNumericUpDown.Value = 50
                 Forms.NewProductionForm.Button2.PerformClick()
                 Assert.Equal({s.firm_User, 3}, {s.firm_Project_Owner(slot), s.firm_Project_Type(slot)})
                 Assert.Equal(0.5, s.firm_Project_TargetProd(slot))
                 Assert.False(s.firm_Project_Active(dev))
                 Aim(City())
                 Run("ResearchToolStripMenuItem_Click", s, EventArgs.Empty)
                 Dim lab = s.new_Project
                 Forms.NewResearchForm.Button2.PerformClick()
                 Assert.Equal({s.firm_User, 7}, {s.firm_Project_Owner(lab), s.firm_Project_Type(lab)})
                 Dim reserves = s.land_Deposit_reserves(p.X, p.Y)
                 EndTurn()
                 Assert.True(s.firm_Project_OilProduced(slot) > 0)
                 ' Each barrel the slot produced comes out of the tile's reserves, with nothing
                 ' lost or added.
                 Assert.Equal(reserves - s.firm_Project_OilProduced(slot), s.land_Deposit_reserves(p.X, p.Y))
                 Assert.True(s.firm_TechProgress(s.firm_User) > 0)
                 ' Progress is set just under 100 so that one executeRes call crosses into tech
                 ' level 1.
                 s.firm_TechProgress(s.firm_User) = 99.99
                 s.executeRes(lab)
                 Assert.Equal(1, s.firm_Techlevel(s.firm_User))
                 ' The breakthrough text sits one message below the newest. Splitting on "]: "
                 ' drops the project and quarter tag.
                 Assert.StartsWith("We had a technological breakthrough!", s.firm_Project_Message(lab, s.maxProjectMessages - 1).Split({"]: "}, StringSplitOptions.None)(1))
             End Sub)
    End Sub

    ''' <summary>
    ''' projectAssetTransfer copies cost, book value, life and equipment quality from slot 10 to
    ''' slot 11. checkOpenWindows reports True while the production form is shown and the
    ''' exploration form is hidden.
    ''' </summary>
    <Fact>
    Sub ReusedProductionAssetsMoveToTheNewProject()
        Play(Sub()
                 Dim s = NewGame()
                 s.firm_Project_Type(10) = 3
                 s.firm_Project_Asset_Cost(10) = 2750000
                 s.firm_Project_Asset_Bookvalue(10) = 2000000
                 s.firm_Project_Asset_Life(10) = 50
                 s.firm_Project_Equipment_Quality(10) = 4
                 s.projectAssetTransfer(10, 11)
                 Assert.Equal({2750000.0, 2000000.0, 50.0, 4.0}, {s.firm_Project_Asset_Cost(11), s.firm_Project_Asset_Bookvalue(11), CDbl(s.firm_Project_Asset_Life(11)), CDbl(s.firm_Project_Equipment_Quality(11))})
                 Aim(PlainLand())
                 Run("ExlporationToolStripMenuItem_Click", s, EventArgs.Empty)
                 Forms.NewExplorationForm.Hide()
                 Forms.NewProductionForm.Show()
                 Assert.True(s.checkOpenWindows())
             End Sub)
    End Sub

    ''' <summary>
    ''' An ocean tile is surrounded by land. Slot 1 is pinned to that tile, and check sets the tech
    ''' level, then asserts that the location check and the reserve check agree. At 900 feet, level
    ''' 1 is needed. Making two diagonal neighbours ocean raises the need to level 2. 2500 feet
    ''' needs level 3, and 8000 feet needs level 5. A land tile on the northPolarCircle row needs
    ''' level 6.
    ''' </summary>
    <Fact>
    Sub TechLevelsOpenTheOceanByDepthAndTheCoveRuleAndTheArcticOnlyAtTheTop()
        Play(Sub()
                 Dim s = NewGame()
                 Dim x = 200, y = 90
                 For i = x - 1 To x + 1
                     For j = y - 1 To y + 1
                         s.land_Type(i, j) = 1
                     Next
                 Next
                 s.land_Type(x, y) = 4
                 s.land_OcnDepth(x, y) = 900
                 Aim(New Drawing.Point(x, y))
                 s.firm_Project_Owner(1) = s.firm_User
                 s.firm_Project_Xlocation(1) = x
                 s.firm_Project_Ylocation(1) = y
                 ' The lambda returns the location result so that each level can be asserted as
                 ' the first level that passes.
                 Dim check = Function(level As Integer)
                                 s.firm_Techlevel(s.firm_User) = level
                                 Dim placed = CBool(s.projectLocationTechCheck())
                                 Assert.Equal(placed, CBool(s.feasibleReserveCheck(1)))
                                 Return placed
                             End Function
                 Assert.False(check(0))
                 Assert.True(check(1))
                 s.land_Type(x - 1, y - 1) = 4 : s.land_Type(x + 1, y + 1) = 4
                 Assert.False(check(1))
                 Assert.True(check(2))
                 s.land_OcnDepth(x, y) = 2500
                 Assert.False(check(2))
                 Assert.True(check(3))
                 s.land_OcnDepth(x, y) = 8000
                 Assert.False(check(4))
                 Assert.True(check(5))
                 s.land_Type(x, y) = 1
                 Aim(New Drawing.Point(x, s.northPolarCircle))
                 s.firm_Project_Ylocation(1) = s.northPolarCircle
                 Assert.False(check(5))
                 Assert.True(check(6))
             End Sub)
    End Sub

    ''' <summary>
    ''' Exploration with quality 100 marks a find and sets the player's reserves map to 3 at the
    ''' tile. Converting the slot to development with a 300-foot target then drills exactly to 300
    ''' without reaching the 5000-foot deposit.
    ''' </summary>
    <Fact>
    Sub ExplorationFindsADepositAndDrillingStopsAtTheTargetDepth()
        Play(Sub()
                 Dim s = NewGame()
                 Dim p = OilField(5000)
                 Run("ai_ActivateExp", s.firm_User, p.X, p.Y)
                 ' This takes the first slot owned by the player, which is the one just activated
                 ' in a new game.
                 Dim slot = Array.IndexOf(s.firm_Project_Owner, s.firm_User)
                 s.firm_Project_Equipment_Quality(slot) = 100
                 s.executeExp(slot)
                 Assert.True(s.firm_Project_Find(slot))
                 Assert.Equal(3, s.ai_ReservesMap(s.firm_User, p.X, p.Y))
                 s.firm_Project_Type(slot) = 2
                 s.firm_Project_TargetDepth(slot) = 300
                 s.firm_Project_Equipment_Quality(slot) = 15
                 s.executeDev(slot)
                 Assert.Equal(300, s.land_WellDepth(p.X, p.Y))
                 Assert.False(s.firm_Project_Strike(slot))
                 Assert.EndsWith("Target depth reached.  Set new target depth in the manage projects window.", s.firm_Project_Message(slot, s.maxProjectMessages - 1))
             End Sub)
    End Sub

    ''' <summary>
    ''' With only 1000 barrels left and target 1, the output is capped at the reserves. The tile
    ''' empties, inventory gains 1000, revenue is oil plus gas at their prices to 6 decimals, and
    ''' expensing deactivates the slot.
    ''' </summary>
    <Fact>
    Sub ProductionStopsWhenTheReservesRunOut()
        Play(Sub()
                 Dim s = NewGame()
                 Dim p = OilField(300)
                 s.land_Deposit_reserves(p.X, p.Y) = 1000
                 UserProject(5, 3, p)
                 s.firm_Project_Existence(5) = 9
                 s.firm_Project_TargetProd(5) = 1
                 s.firm_Project_Equipment_Quality(5) = 15
                 s.executePro(5)
                 Assert.Equal(1000L, s.firm_Project_OilProduced(5))
                 Assert.Equal(0L, s.land_Deposit_reserves(p.X, p.Y))
                 Assert.Equal(1000L, s.firm_Inventory_Oil(s.firm_User))
                 s.expenseProjectCosts()
                 Assert.Equal(1000 * s.oilPrice + s.firm_Project_GasProduced(5) * s.gasPrice, s.incomeStatement_Revenue(s.firm_User), 6)
                 Assert.False(s.firm_Project_Active(5))
             End Sub)
    End Sub

    ''' <summary>
    ''' The decay is 10 at existence 19, with no weather and no accidents. Here rate = CInt(2000 *
    ''' e^-0.1) = CInt(1809.67) = 1810, and the quarter yields 91 * 1810 \ 2 = 82355 barrels.
    ''' </summary>
    <Fact>
    Sub ProductionPastItsRampKeepsToItsTargetAndDeclinesFromThePlateausEnd()
        Play(Sub()
                 Dim s = NewGame()
                 Dim p = OilField(300)
                 s.land_Deposit_decay(p.X, p.Y) = 10
                 s.land_WeatherEvent(p.X, p.Y) = 0
                 s.accidentRate = 0
                 UserProject(5, 3, p)
                 s.firm_Project_Existence(5) = 10 + 9
                 s.firm_Project_TargetProd(5) = 0.5
                 s.firm_Project_Equipment_Quality(5) = 15
                 s.executePro(5)
                 Dim rate = CInt(2000 * Math.Exp(-0.1))
                 Assert.Equal(91L * rate \ 2, s.firm_Project_OilProduced(5))
             End Sub)
    End Sub

    ''' <summary>
    ''' Ocean depth is 2755 and the target is 5000. One executeDev call reaches 1183 feet. The
    ''' quarterly cost is 460 * (5000 - 1183) + 2755 = 1,755,820 + 2755 = 1,758,575.
    ''' </summary>
    <Fact>
    Sub AnOffshoreDevelopmentPaysTheOffshoreRateForTheFeetItDrills()
        Play(Sub()
                 Dim s = NewGame()
                 Dim x = 200, y = 90
                 s.land_Type(x, y) = 4
                 s.land_OcnDepth(x, y) = 2755
                 s.land_WeatherEvent(x, y) = 0
                 s.accidentRate = 0
                 UserProject(5, 5, New Drawing.Point(x, y))
                 s.firm_Project_TargetDepth(5) = 5000
                 s.firm_Project_Equipment_Quality(5) = 15
                 s.executeDev(5)
                 Assert.Equal(1183, s.land_WellDepth(x, y))
                 Assert.Equal(460 * 5000 + 2755 - 460 * 1183, s.firm_Project_ActQuarterly_Cost(5))
             End Sub)
    End Sub

    ''' <summary>
    ''' idle places an idle player project of the given type in slot 4990+type, with life 5 and
    ''' quality 3. reused checks that the form's tax-benefit entry equals incTxRt times the asset
    ''' share, and that quarterly outflows equal initial outflows.
    ''' </summary>
    <Fact>
    Sub OwnedAssetsShowATaxBenefitAtTheTaxRateAndReusedOnesAreNotBoughtAgain()
        Play(Sub()
                 Dim s = NewGame()
                 Dim idle = Sub(type As Integer)
                                s.firm_Project_Owner(4990 + type) = s.firm_User
                                s.firm_Project_Type(4990 + type) = type
                                s.firm_Project_Asset_Life(4990 + type) = 5
                                s.firm_Project_Equipment_Quality(4990 + type) = 3
                            End Sub
                 Dim reused = Sub(form As Form, benefit As Integer, share As Double)
                                  Dim amounts = CType(Field(form, "costAmt"), Double())
                                  Assert.Equal(Math.Round(Field(form, "incTxRt") * share, 2), amounts(benefit))
                                  Assert.Equal(Field(form, "quarterlyOutflows"), Field(form, "initialOutflows"))
                                  form.Close()
                              End Sub
                 Dim p = OilField(300)
                 Explore(p)
                 Dim drilled = Develop(p, 1000)
                 EndTurn()
                 ' A life of 0 on the drilled slot takes its assets out of the reuse check. Answer
                 ' is set to Yes for the prompt that follows.
                 s.firm_Project_Asset_Life(drilled) = 0
                 Answer = DialogResult.Yes
                 idle(7)
                 Aim(City())
                 Run("ResearchToolStripMenuItem_Click", s, EventArgs.Empty)
                 ' Research reuses slot 4997. Its benefit share is the building cost over 160, at
                 ' index 3.
                 reused(Forms.NewResearchForm, 3, s.resBuildingCost / 160)
                 idle(3)
                 Aim(p)
                 Run("ProductionToolStripMenuItem1_Click", s, EventArgs.Empty)
                 Dim production = Forms.NewProductionForm
                 ' Production reuses slot 4993. Its share is the base plus three increments over
                 ' 56, at index 6.
                 reused(production, 6, (Field(production, "eqptBaseCost") + 3 * Field(production, "eqptIncCost")) / 56)
                 idle(2)
                 Dim q = OilField(300)
                 Explore(q)
                 Aim(q)
                 Run("DevelopmentToolStripMenuItem1_Click", s, EventArgs.Empty)
                 Dim development = Forms.NewDevelopmentForm
                 ' Development reuses slot 4992. Its share uses the same equipment sum over 32, at
                 ' index 4.
                 reused(development, 4, (Field(development, "eqptBaseCost") + 3 * Field(development, "eqptIncCost")) / 32)
             End Sub)
    End Sub

End Class
