Imports WindowsApplication1

Public Class ProjectTests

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
                 s.firm_Cash(s.firm_User) = 1000
                 form.Button2.PerformClick()
                 Assert.Equal("You do not have the cash for this project!" & vbNewLine & "Note: Depreciation inflow will not occur until end of turn when taxes are assessed.", Messages.Last())
                 Assert.Equal(0, s.firm_Project_Owner(slot))
                 s.firm_Cash(s.firm_User) = s.start_Cash
                 form.Button2.PerformClick()
                 Assert.Equal({s.firm_User, 1, p.X, p.Y, 1}, {s.firm_Project_Owner(slot), s.firm_Project_Type(slot), s.firm_Project_Xlocation(slot), s.firm_Project_Ylocation(slot), s.firm_Project_Existence(slot)})
                 Assert.True(s.firm_Project_Active(slot))
                 Assert.Equal("ACM Exp_" & slot, s.firm_Project_Name(slot))
                 Assert.Equal(shown, CDbl(s.userExpThisTurn), 0)
                 EndTurn()
                 Assert.Equal(s.start_Cash + s.firm_Project_T1Costs(slot), s.firm_Cash(s.firm_User), 0)
                 Assert.Contains("[ACM Exp_" & slot & " 1859 Q1]: We did not find evidence of any deposits recently.", s.msgstring)
             End Sub)
    End Sub

    <Fact>
    Sub TheMapRefusesCitiesTheOceanOtherFirmsClaimsAndResearchOutsideCities()
        Play(Sub()
                 Dim s = NewGame()
                 Aim(City())
                 Run("ExlporationToolStripMenuItem_Click", s, EventArgs.Empty)
                 Assert.Equal("You cannot start exploration projects in cities!", Messages.Last())
                 For y = 30 To 150
                     If s.land_Type(1, y) = 4 Then Aim(New Drawing.Point(1, y)) : Exit For
                 Next
                 Run("ExlporationToolStripMenuItem_Click", s, EventArgs.Empty)
                 Assert.StartsWith("You do not have the necessary technology for off-shore operations.", Messages.Last())
                 Run("ResearchToolStripMenuItem_Click", s, EventArgs.Empty)
                 Assert.Equal("Research projects must be located in cities.", Messages.Last())
                 Dim p = PlainLand()
                 Run("ai_ActivateExp", 2, p.X, p.Y)
                 Aim(p)
                 Run("ExlporationToolStripMenuItem_Click", s, EventArgs.Empty)
                 Assert.Equal("Another firm already has claims in this area.  Select a different location.", Messages.Last())
                 Assert.False(Forms.NewExplorationForm.Visible)
             End Sub)
    End Sub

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
                 Assert.False(s.firm_Project_Active(found))
                 EndTurn()
                 Assert.True(s.firm_Project_Strike(slot))
                 Assert.InRange(s.land_WellDepth(p.X, p.Y), 600, 612)
                 Assert.EndsWith("We have struck oil at " & s.land_WellDepth(p.X, p.Y) & " feet!", s.firm_Project_Message(slot, s.maxProjectMessages))
             End Sub)
    End Sub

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
                 Assert.Equal(reserves - s.firm_Project_OilProduced(slot), s.land_Deposit_reserves(p.X, p.Y))
                 Assert.True(s.firm_TechProgress(s.firm_User) > 0)
                 s.firm_TechProgress(s.firm_User) = 99.99
                 s.executeRes(lab)
                 Assert.Equal(1, s.firm_Techlevel(s.firm_User))
                 Assert.StartsWith("We had a technological breakthrough!", s.firm_Project_Message(lab, s.maxProjectMessages - 1).Split({"]: "}, StringSplitOptions.None)(1))
             End Sub)
    End Sub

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

    <Fact>
    Sub ExplorationFindsADepositAndDrillingStopsAtTheTargetDepth()
        Play(Sub()
                 Dim s = NewGame()
                 Dim p = OilField(5000)
                 Run("ai_ActivateExp", s.firm_User, p.X, p.Y)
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

    <Fact>
    Sub ProductionStopsWhenTheReservesRunOut()
        Play(Sub()
                 Dim s = NewGame()
                 Dim p = OilField(300)
                 s.land_Deposit_reserves(p.X, p.Y) = 1000
                 s.firm_Project_Owner(5) = s.firm_User
                 s.firm_Project_Type(5) = 3
                 s.firm_Project_Active(5) = True
                 s.firm_Project_Xlocation(5) = p.X
                 s.firm_Project_Ylocation(5) = p.Y
                 s.firm_Project_Existence(5) = 9
                 s.firm_Project_TargetProd(5) = 1
                 s.firm_Project_Equipment_Quality(5) = 15
                 s.executePro(5)
                 Assert.Equal(1000L, s.firm_Project_OilProduced(5))
                 Assert.Equal(0L, s.land_Deposit_reserves(p.X, p.Y))
                 Assert.False(s.firm_Project_Active(5))
                 Assert.Equal(1000L, s.firm_Inventroy_Oil(s.firm_User))
             End Sub)
    End Sub

End Class
