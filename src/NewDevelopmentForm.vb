''' <summary>
''' Sets up a new development project in the slot named by Simulation.new_Project, priced as onshore
''' or offshore according to the site's land type. Load picks the cost rates and project type,
''' offers to reuse idle assets from an earlier project of the same type, then calls
''' updateCostSheet. Every input handler calls updateCostSheet again; it writes the skill, quality
''' and lease choices into Simulation and rebuilds the quarterly cash-flow text. Button2 checks the
''' name and cash, commits the project's figures and clears new_Project, while Button1 and closing
''' the form reinitialize the slot. ExportButton copies the cost rows into a new Excel workbook
''' covering eight periods.
''' </summary>
Public Class NewDevelopmentForm
    Dim obj_Excel As Object
    Dim obj_Book As Object
    Dim obj_Sheet As Object
    ''' <summary>
    ''' Slots 1 to 10 hold the cost sheet rows, and slot 0 is never used. updateCostSheet fills
    ''' slots 1 to 5, and ExportButton_Click reads them until it meets the first empty description.
    ''' </summary>
    Private costDesc(10) As String
    Private costAmt(10) As Double
    ''' <summary>
    ''' These rates are copied from Simulation when the form instance is created, so changes made to
    ''' Simulation later do not reach an open form.
    ''' </summary>
    Private devHRBcostOnsh As Integer = Simulation.devHRBcostOnsh
    Private devHRIcostOnsh As Integer = Simulation.devHRIcostOnsh
    Private devHRBcostOffsh As Integer = Simulation.devHRBcostOffsh
    Private devHRIcostOffsh As Integer = Simulation.devHRIcostOffsh
    Private devEQBcostOnsh As Integer = Simulation.devEQBcostOnsh
    Private devEQIcostOnsh As Integer = Simulation.devEQIcostOnsh
    Private devEQBcostOffsh As Integer = Simulation.devEQBcostOffsh
    Private devEQIcostOffsh As Integer = Simulation.devEQIcostOffsh
    Private maxDrillDepth As Integer
    Private drillcostOnShore As Integer = Simulation.drillCostOnshore
    Private drillcostOffshore As Integer = Simulation.drillCostOffshore
    Private drillCost As Integer
    Private lndUseFeeBcost As Double = Simulation.lndUseFeeBcost
    Private lnduseFeeIcost As Double = Simulation.lndUseFeeIcost
    Private riskFreeRt As Double = Simulation.riskFreeRt
    Private incTxRt As Double = Simulation.incTaxRt
    Private ConsigmentMlt As Integer = Simulation.developmentConsignmentFeeMultiple
    Private OcnDepth As Integer
    Private quarterlyOutflows As Double
    Private initialOutflows As Double
    Private leaseCost As Double
    Private eqptBaseCost As Double
    Private eqptIncCost As Double
    Private devHRBcost As Double
    Private devHRIcost As Double
    Private geostring As String
    Private climatestring As String
    Private messageString As String
    Private messageValue As Integer
    Private iteration As Integer
    ''' <summary>
    ''' Stays True until the player accepts an offer of idle assets in Load; the scan loop there
    ''' stops on that change.
    ''' </summary>
    Private newAssetsRequired As Boolean = True
    Private usingOldAssets As Boolean = False
    Private identifierOldAssets As Integer = 0
    ''' <summary>
    ''' Holds the positive tax-benefit row (lease tax benefit or depreciation benefit). Button2
    ''' subtracts it from the cash check and from the stored quarterly cost.
    ''' </summary>
    Private depreciationFlow As Double = 0
    Private centerx As Integer
    Private centery As Integer
    Private pjctCurrent As Integer = Simulation.new_Project

    Private Sub NewDevelopment_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        'deletes a project when closed to ensure project numbers are consecutive
        Simulation.projectReinitialize(Simulation.new_Project)
        ' The project slot is already reinitialized before the form is released, so a closed form
        ' leaves no half-built project behind.
        Me.Dispose()
    End Sub

    Private Sub NewDevelopmentForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The Export button sits over the cost sheet; Mono stacks them the other way round.
        CostTextBox.BringToFront()
        ExportButton.BringToFront()
        'Start with an automated name:
        Me.ProjectNameTextBox.Text = Simulation.firm_Ticker(Simulation.firm_User) & " Dev_" & Convert.ToString(Simulation.new_Project)
        'Set skill/equipment levels to 3 and limit maximum depth of tower:
        Me.HRNumericUpDown.Value = 3
        Me.EQNumericUpDown.Value = 3
        Select Case Simulation.firm_Techlevel(Simulation.firm_User)
            Case Is = 0
                Me.maxDrillDepth = Simulation.maxDrillDepthTL0
            Case Is = 1
                Me.maxDrillDepth = Simulation.maxDrillDepthTL1
            Case Is = 2
                Me.maxDrillDepth = Simulation.maxDrillDepthTL2
            Case Else
                Me.maxDrillDepth = Simulation.maxDrillDepthTL3
        End Select
        ' The depth spinner's ceiling follows the firm's tech level, and any level above 2 gets
        ' the tier-3 limit.
        Me.DepthNumericUpDown.Maximum = maxDrillDepth
        'Determines location and depth of ocean if offshore:
        ocnDepth = Simulation.land_OcnDepth(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project))
        centerx = Simulation.firm_Project_Xlocation(Simulation.new_Project)
        centery = Simulation.firm_Project_Ylocation(Simulation.new_Project)
        ' Shows the after-tax cost of debt as COD times (1 - tax rate); for example, 8% debt at a
        ' 25% tax rate shows 6%.
        Me.label8.Text = "Aftertax cost of debt: " & FormatPercent(Simulation.firm_COD(Simulation.firm_User) * (1 - Simulation.incTaxRt))
        ' The slot is marked active while the dialog is open, so the idle-asset scan below cannot
        ' offer the new project to itself.
        Simulation.firm_Project_Active(Simulation.new_Project) = True
        'Give project the correct type
        If Simulation.land_Type(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project)) = 4 Then
            'form description:
            Me.geostring = "Off-shore development at (" & Convert.ToString(Simulation.firm_Project_Xlocation(Simulation.new_Project)) & "," & Convert.ToString(Simulation.firm_Project_Ylocation(Simulation.new_Project)) & ")"
            Me.GeographyLabel.Text = Me.geostring
            'form costs off-shore:
            Me.eqptBaseCost = Me.devEQBcostOffsh
            Me.eqptIncCost = Me.devEQIcostOffsh
            Me.devHRBcost = Me.devHRBcostOffsh
            Me.devHRIcost = Me.devHRIcostOffsh
            Me.drillcost = Me.drillcostOffshore
            'project type set to offshore developement:
            Simulation.firm_Project_Type(Simulation.new_Project) = 5
        Else
            'form description:
            Me.geostring = "On-shore development at (" & Convert.ToString(Simulation.firm_Project_Xlocation(Simulation.new_Project)) & "," & Convert.ToString(Simulation.firm_Project_Ylocation(Simulation.new_Project)) & ")"
            Me.GeographyLabel.Text = Me.geostring
            'form costs on-shore:
            Me.eqptBaseCost = Me.devEQBcostOnsh
            Me.eqptIncCost = Me.devEQIcostOnsh
            Me.devHRBcost = Me.devHRBcostOnsh
            Me.devHRIcost = Me.devHRIcostOnsh
            Me.drillcost = Me.drillcostOnShore
            'project type set to onshore developemnt:
            Simulation.firm_Project_Type(Simulation.new_Project) = 2
        End If
        Select Case Simulation.land_Type(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project))
            Case Is = 1
                Me.climatestring = "Temperate Climate"
                Me.ClimateLabel.Text = Me.climatestring
            Case Is = 2
                Me.climatestring = "Desert Climate"
                Me.ClimateLabel.Text = Me.climatestring
            Case Is = 3
                Me.climatestring = "Arctic Tundra"
                Me.ClimateLabel.Text = Me.climatestring
            Case Is = 4
                'offshore
                'Depth below 'sea level' of ocean SQUARE
                If Simulation.firm_Project_Ylocation(Simulation.new_Project) <= Simulation.northPolarCircle Then
                    Me.climatestring = "Arctic Ocean (" & Convert.ToString(Me.OcnDepth) & " ft)"
                    Me.ClimateLabel.Text = Me.climatestring
                ElseIf Simulation.firm_Project_Ylocation(Simulation.new_Project) >= Simulation.southPolarCircle Then
                    Me.climatestring = "Arctic Ocean (" & Convert.ToString(Me.OcnDepth) & " ft)"
                    Me.ClimateLabel.Text = Me.climatestring
                ElseIf Simulation.firm_Project_Ylocation(Simulation.new_Project) >= Simulation.northTropicCircle And Simulation.firm_Project_Ylocation(Simulation.new_Project) <= Simulation.southTropicCircle Then
                    Me.climatestring = "Tropical Ocean (" & Convert.ToString(Me.OcnDepth) & " ft)"
                    Me.ClimateLabel.Text = Me.climatestring
                Else
                    Me.climatestring = "Temperate Ocean (" & Convert.ToString(Me.OcnDepth) & " ft)"
                    Me.ClimateLabel.Text = Me.climatestring
                End If
        End Select
        'Alert player if he has an inactive platform w/ remaining usefule asset life in area
        Me.iteration = 1
        ' Scans project slots 1 to 5000 for the user's inactive projects of the same type that
        ' still have asset life. Each match prompts in turn; a "No" keeps the scan going, and the
        ' first "Yes" ends it.
        Do While Me.iteration <= 5000 And Me.newAssetsRequired
            If Simulation.firm_Project_Owner(Me.iteration) = Simulation.firm_User Then
                If Simulation.firm_Project_Active(Me.iteration) = False And Simulation.firm_Project_Asset_Life(Me.iteration) > 0 Then
                    If Simulation.firm_Project_Type(Me.iteration) = Simulation.firm_Project_Type(Simulation.new_Project) Then
                        Me.messageString = "You have unused assets from the " & Simulation.firm_Project_Name(Me.iteration) & " project with " & Convert.ToString(Simulation.firm_Project_Asset_Life(Me.iteration)) & " year(s) life remaining.  Use these assets?"
                        Me.messageValue = MessageBox.Show(Me.MessageString, "New Development Project", Windows.Forms.MessageBoxButtons.YesNo)
                        Select Case Me.messageValue
                            ' 6 is the numeric value of DialogResult.Yes.
                            Case Is = 6
                                Me.newAssetsRequired = False
                                Me.usingOldAssets = True
                                Me.identifierOldAssets = Me.iteration
                                ' Asset details move from the donor slot into the new slot. The
                                ' donor is only reinitialized when Button2 commits the project, so
                                ' cancelling leaves the donor intact.
                                Simulation.projectAssetTransfer(Me.iteration, Simulation.new_Project)
                                If Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = False Then
                                    Me.OwnRadioButton.Checked = True
                                End If
                            Case Else
                                'Nothing
                        End Select
                    End If
                End If
            End If
            If Me.newAssetsRequired Then
                Me.iteration += 1
            End If
        Loop
        'Adjust equipment mix if necessary
        If Me.newAssetsRequired = False Then
            If Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = True Then
                Me.messageString = "Using equipment under existing lease."
            Else
                Me.messageString = Convert.ToString(Simulation.firm_Project_Asset_Life(Simulation.new_Project)) & " year(s) asset life remaining."
            End If
            Me.Label6.Text = Me.messageString
            Me.messageString = "Using existing equipment assets."
            Me.Label7.Text = Me.messageString
            ' Reused equipment keeps the donor's quality and locks the control, and the lease or
            ' own choice is hidden because it comes from the transferred assets.
            Me.EQNumericUpDown.Value = Simulation.firm_Project_Equipment_Quality(Me.iteration)
            Me.EQNumericUpDown.Enabled = False
            Me.LeaseRadioButton.Hide()
            Me.OwnRadioButton.Hide()
        Else
            Me.Label6.Text = "Lease or Own Equipment"
            Me.Label7.Text = ""
            Me.EQNumericUpDown.Value = 3
            Me.EQNumericUpDown.Enabled = True
            Me.LeaseRadioButton.Show()
            Me.OwnRadioButton.Show()
        End If
        ' Builds the first cost sheet only after the rates, depth limit and asset choice are all
        ' set.
        Me.updateCostSheet()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'Cancels development project creation:
        Simulation.projectReinitialize(Simulation.new_Project)
        Me.Dispose()
    End Sub

    Private Sub updateCostSheet()
        Dim costString As String
        Dim lineBreak As String
        Dim modulusDist As Integer
        Dim incltableCellstart As Integer = 1
        Dim costTableCellfinal As Integer
        Dim iteration As Integer
        lineBreak = "-------------------------------"
        For iteration = incltableCellstart To 10
            Me.costDesc(10) = ""
            Me.costAmt(10) = 0
        Next
        'Initialize values from GUI:
        Simulation.firm_Project_HR_Skillevel(Simulation.new_Project) = Me.HRNumericUpDown.Value
        Simulation.firm_Project_Equipment_Quality(Simulation.new_Project) = Me.EQNumericUpDown.Value
        ' The distance to the city is truncated to a whole number before it scales the fee.
        modulusDist = Int(Simulation.cityDistanceFrom(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project)))
        'Consignment fee cost calculations:
        Me.costDesc(1) = "Consignment fees"
        ' The fee falls as the distance grows. For example, a base of 1000, an increment of 10 and
        ' a distance of 30 give -(1000 - 300) = -700, then multiplied by the consignment multiple.
        Me.costAmt(1) = (-1 * (Me.lndUseFeeBcost - modulusDist * Me.lnduseFeeIcost)) * Me.ConsigmentMlt
        'Cost of using human resources:
        Me.costDesc(2) = "Wages"
        Me.costAmt(2) = -1 * (Me.devHRBcost + (Simulation.firm_Project_HR_Skillevel(Simulation.new_Project) * Me.devHRIcost))
        'cost of drilling operating costs
        Me.costDesc(3) = "Drill operating cost"
        ' The per-foot drilling rate applies to the target depth plus the ocean depth at the site.
        ' For example, a rate of 50 with 1000 ft drilled under 200 ft of water gives -60000.
        Me.costAmt(3) = -1 * (Me.drillCost * (Me.DepthNumericUpDown.Value + Me.ocnDepth))
        'Cost of using equipment and equipment finance section:
        If Me.LeaseRadioButton.Checked Then
            Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = True
            costTableCellfinal = 5
            Me.costDesc(4) = "Equipment lease payment"
            ' The equipment price is spread evenly over 4 * 8 = 32 quarters, rounded to cents and
            ' negated. For example, a base of 100000 plus quality 3 times 20000 gives 160000 / 32,
            ' a payment of -5000.
            Me.costAmt(4) = -1 * Math.Round((Me.eqptBaseCost + Simulation.firm_Project_Equipment_Quality(Simulation.new_Project) * Me.eqptIncCost) / (4 * 8), 2)
            Me.leaseCost = Me.costAmt(4)
            Me.costDesc(5) = "Tax benifit of lease"
            ' The tax saving is the payment times the income tax rate, stored as a positive
            ' inflow. With the -5000 payment and a 25% rate, it comes to 1250.
            Me.costAmt(5) = Math.Abs(Math.Round(Me.costAmt(4) * Me.incTxRt, 2))
            ' The incentive cost recorded for the project is the lease payment plus the
            ' consignment fee. In the owning branch it is the consignment fee alone.
            Simulation.firm_Project_Quarterly_InctvCost(Simulation.new_Project) = costAmt(4) + costAmt(1)
            Me.depreciationFlow = costAmt(5)
            Me.quarterlyOutflows = costAmt(1) + costAmt(2) + costAmt(3) + costAmt(4) + costAmt(5)
            ' Leasing has no purchase in the first quarter, so the initial flow equals the regular
            ' quarterly flow.
            Me.initialOutflows = Me.quarterlyOutflows
            Me.InitialOutflowLabel.Text = String.Format("{0:#,#}", Me.initialOutflows)
        ElseIf Me.OwnRadioButton.Checked Then
            Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = False
            ' Owning prints four rows, so slot 5 is cleared below. This keeps a leftover lease row
            ' from being shown or picked up by the export loop.
            costTableCellfinal = 4
            Me.costDesc(4) = "Depreciation tax benefit"
            ' The benefit is the tax rate times one quarter's share of the price, always taken
            ' as positive.
            Me.costAmt(4) = Math.Abs(Math.Round(Me.incTxRt * ((Me.eqptBaseCost + Simulation.firm_Project_Equipment_Quality(Simulation.new_Project) * Me.eqptIncCost) / (4 * 8)), 2))
            Simulation.firm_Project_Quarterly_InctvCost(Simulation.new_Project) = costAmt(1)
            Me.depreciationFlow = costAmt(4)
            Me.quarterlyOutflows = costAmt(1) + costAmt(2) + costAmt(3) + costAmt(4)
            ' In the purchase quarter, the full price is added on top of the regular flow, unless
            ' the equipment is reused. Example: a quarterly flow of -20000 and a price of 160000
            ' give -180000.
            Me.initialOutflows = Me.quarterlyOutflows - If(Me.usingOldAssets, 0, eqptBaseCost + Simulation.firm_Project_Equipment_Quality(Simulation.new_Project) * Me.eqptIncCost)
            Me.InitialOutflowLabel.Text = String.Format("{0:#,#}", Me.initialOutflows)
            Me.costDesc(5) = ""
            Me.costAmt(5) = 0
        End If
        Me.CostTextBox.TextAlign = HorizontalAlignment.Right
        'Now we update the project costs section of the text box:
        costString = ""
        ' costTableCellfinal is only set when one of the radio buttons is checked; with neither
        ' checked it stays 0 and no cost rows print.
        For iteration = incltableCellstart To costTableCellfinal
            ' The #,# pattern groups thousands and rounds the amount to a whole number.
            costString = costString & Me.costDesc(iteration) & "  " & String.Format("{0:#,#}", Me.costAmt(iteration)) & vbNewLine
        Next
        Dim Costtext As String
        Costtext = "Quarterly Cash Flows" & vbNewLine & lineBreak & vbNewLine & costString & lineBreak & vbNewLine & String.Format("{0:#,#}", Me.quarterlyOutflows)
        If Me.OwnRadioButton.Checked = True Then
            ' In owning mode, the first-quarter purchase price is shown as a separate block under
            ' the quarterly total, using the same quality-scaled price as the depreciation row.
            Costtext = Costtext & vbNewLine & vbNewLine & "Additional flows for initial quarter" & vbNewLine & lineBreak & vbNewLine & "Asset Purchase " & String.Format("{0:#,#}", -1 * (Me.eqptBaseCost + Me.eqptIncCost * Simulation.firm_Project_Equipment_Quality(Simulation.new_Project)))
        End If
        Me.CostTextBox.Text = Costtext
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If Me.ProjectNameTextBox.Text = "" Then
            MsgBox("Name your project!")
        Else
            ' If the name assignment throws any exception, the player sees the message and the
            ' method exits before any other project state is written.
            Try
                Simulation.firm_Project_Name(Simulation.new_Project) = Me.ProjectNameTextBox.Text
            Catch
                MsgBox("Please dont use special characters in your project name.")
                Exit Sub
            End Try

            ' initialOutflows includes the tax-benefit row, so the check subtracts it again to
            ' leave that inflow out. For example, cash of 150000, initial flow -178750 and benefit
            ' 1250 give -30000, which rejects the project.
            If Simulation.firm_Cash(Simulation.firm_User) + Me.initialOutflows - Me.depreciationFlow < 0 Then
                MsgBox("You do not have the cash for this project!" & vbNewLine & "Note: Depreciation inflow will not occur until end of turn when taxes are assessed.")
            Else
                Simulation.firm_Project_Owner(Simulation.new_Project) = Simulation.firm_User
                Simulation.firm_Project_Active(Simulation.new_Project) = True
                ' A new purchase records its price as both cost and book value. A new lease
                ' records the negative lease payment as the cost. Reused assets keep the values
                ' copied from the donor.
                If Me.usingOldAssets = False And Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = False Then
                    Simulation.firm_Project_Asset_Cost(Simulation.new_Project) = Me.eqptBaseCost + Simulation.firm_Project_Equipment_Quality(Simulation.new_Project) * Me.eqptIncCost
                    Simulation.firm_Project_Asset_Bookvalue(Simulation.new_Project) = Simulation.firm_Project_Asset_Cost(Simulation.new_Project)
                ElseIf Me.usingOldAssets = False And Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = True Then
                    Simulation.firm_Project_Asset_Cost(Simulation.new_Project) = Me.leaseCost
                End If
                If Me.usingOldAssets = False Then
                    ' New assets start with 8 years of life, matching the 32-quarter spread used
                    ' in the lease and depreciation rows; reused assets keep their remaining life.
                    Simulation.firm_Project_Asset_Life(Simulation.new_Project) = 8
                End If
                Simulation.firm_Project_Existence(Simulation.new_Project) = 1
                ' The stored quarterly cost leaves out the tax-benefit row, because that inflow is
                ' only credited when taxes are assessed.
                Simulation.firm_Project_Quarterly_Cost(Simulation.new_Project) = quarterlyOutflows - Me.depreciationFlow
                ' Quarterly depreciation is the equipment price over 32 quarters, and it is
                ' recorded whether the assets are leased, bought or reused.
                Simulation.firm_Project_Quarterly_Depreciation(Simulation.new_Project) = (Me.eqptBaseCost + Me.eqptIncCost * Simulation.firm_Project_Equipment_Quality(Simulation.new_Project)) / 32
                'Target Depth:
                Simulation.firm_Project_TargetDepth(Simulation.new_Project) = Convert.ToInt32(Me.DepthNumericUpDown.Value)
                'Strike
                Simulation.firm_Project_Strike(Simulation.new_Project) = False
                'Initial cash flows:
                If Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = False And Me.usingOldAssets = False Then
                    ' Only a fresh purchase puts the negative price into the first-period flows;
                    ' leased or reused assets start at 0.
                    Simulation.firm_Project_T1Flows(Simulation.new_Project) = -1 * Simulation.firm_Project_Asset_Cost(Simulation.new_Project)
                Else
                    Simulation.firm_Project_T1Flows(Simulation.new_Project) = 0
                End If
                Simulation.firm_Project_T1Costs(Simulation.new_Project) = Simulation.firm_Project_T1Flows(Simulation.new_Project)
                'GFX Overlap
                Simulation.firm_Project_GFXOvlp(Simulation.new_Project) = False
                'Send a project message
                Simulation.generateMsg("Project begun.", Simulation.new_Project)
                'deactivate chosen land areas
                Simulation.progressiveDeactivation(Simulation.new_Project, 0)
                'Transfer and activate earlier assets if being used:
                If Me.usingOldAssets = True Then
                    ' After the transfer the donor slot is cleared, so the same idle assets cannot
                    ' be offered again.
                    Simulation.projectReinitialize(Me.identifierOldAssets)
                End If
                ' initialOutflows is negative for a net outflow, so adding it lowers the turn's
                ' running expense total.
                Simulation.userExpThisTurn += initialOutflows
                ' The FormClosed handler reinitializes whatever slot new_Project names, so
                ' new_Project is cleared first; otherwise that handler would point at the project
                ' just committed.
                Simulation.new_Project = 0
                Me.Dispose()
            End If
        End If
    End Sub

    Private Sub NewExplorationForm_Click(sender As Object, e As EventArgs) Handles Me.Click
        ' Clicking anywhere on the form background also rebuilds the cost sheet.
        Me.updateCostSheet()
    End Sub

    Private Sub HRNumericUpDown_ValueChanged(sender As Object, e As EventArgs) Handles HRNumericUpDown.ValueChanged
        Me.updateCostSheet()
    End Sub

    Private Sub EQNumericUpDown_ValueChanged(sender As Object, e As EventArgs) Handles EQNumericUpDown.ValueChanged
        Me.updateCostSheet()
    End Sub

    Private Sub LeaseRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles LeaseRadioButton.CheckedChanged
        ' CheckedChanged fires on both radio buttons when the choice switches, and only the newly
        ' checked one writes the lease flag. updateCostSheet therefore runs twice, and the second
        ' run sees the final state.
        If Me.LeaseRadioButton.Checked Then
            Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = True
        End If
        Me.updateCostSheet()
    End Sub

    Private Sub OwnRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles OwnRadioButton.CheckedChanged
        If Me.OwnRadioButton.Checked Then
            Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = False
        End If
        Me.updateCostSheet()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Centres the map view on the square chosen for this project.
        Simulation.centerOn(Me.centerx, Me.centery)
    End Sub

    Private Sub DepthNumericUpDown_ValueChanged(sender As Object, e As EventArgs) Handles DepthNumericUpDown.ValueChanged
        Me.updateCostSheet()
    End Sub

    Private Sub ExportButton_Click(sender As Object, e As EventArgs) Handles ExportButton.Click
        Dim interestCostchoice As Integer = 0
        Dim costs(10, 1) As Object
        Dim itertop As Integer
        Dim inter As Integer 'inter is defined here as the column at which cost descriptions end in costDescr
        Dim iter As Integer  'iterator
        ' In owning mode the totals formulas reach one row further down, to take in the asset
        ' purchase row.
        If Me.OwnRadioButton.Checked = True Then
            interestCostchoice = 1
        End If
        ' Starts a visible Excel instance through late-bound COM, so the Excel calls below are
        ' resolved at run time.
        Me.obj_Excel = CreateObject("Excel.Application")
        Me.obj_Excel.visible = True
        Me.obj_Book = Me.obj_Excel.Workbooks.Add()
        Me.obj_Sheet = Me.obj_Book.Worksheets(1)
        'Rename a sheet
        With obj_Sheet
            .name = "Development Project" 'Rename the actual sheet
        End With
        With obj_Sheet
            'Copy data into Excel
            'inputs data into the costs array
            itertop = 0
            ' Copies rows until the next description is empty, which gives 5 rows for leasing and
            ' 4 for owning, since slot 5 is cleared in owning mode.
            Do
                itertop += 1
                costs(itertop, 0) = Me.costDesc(itertop)
                costs(itertop, 1) = Me.costAmt(itertop)
            Loop While Me.costDesc(itertop + 1) <> ""
            inter = itertop 'inter now defined as cellsize of cost matrix.
            With .Range("A1", "A" & Convert.ToString(inter + 1))
                .columnwidth = 45
                .font.bold = True
            End With
            .range("B1") = "N=0"
            For iterator = 1 To inter
                ' Character code 64 + n is the nth column letter, so rows go into A and B, with
                ' row 1 left for headers.
                .range(Convert.ToChar(64 + 1) & Convert.ToString(iterator + 1)) = costDesc(iterator)
                .range(Convert.ToChar(64 + 2) & Convert.ToString(iterator + 1)) = costAmt(iterator)
            Next
            'Column headers:
            For iterator = 2 To 8
                .range(Convert.ToChar(64 + 1 + iterator) & Convert.ToString(0 + 1)) = "N=" & Convert.ToString(iterator - 1)
                For iter = 1 To inter
                    .range(Convert.ToChar(64 + 1 + iterator) & Convert.ToString(iter + 1)) = costAmt(iter)
                Next
            Next
            'Initial inputs:
            For iterator = 1 To 8
                ' Row inter+3 gets a SUM formula in each column from B to I, totalling rows 2
                ' through inter+1. In owning mode the range also takes in row inter+2, which holds
                ' the purchase only in column B.
                .range(Convert.ToChar(64 + 1 + iterator) & Convert.ToString(inter + 3)).formula = "=SUM(" & Convert.ToChar(64 + 1 + iterator) & "2:" & Convert.ToChar(64 + 1 + iterator) & Convert.ToString(inter + 1 + interestCostchoice) & ")"
            Next
            ' WACC goes two rows below the totals, in column B, as a raw number.
            .range("A" & Convert.ToString(inter + 5)) = "WACC:"
            .range("B" & Convert.ToString(inter + 5)) = Simulation.firm_WACC(Simulation.firm_User)
            If Me.OwnRadioButton.Checked = True Then
                ' The purchase row sits just below the cost rows, at inter+2, and is filled only
                ' in the N=0 column.
                .range("A" & Convert.ToString(inter + 2)) = "Asset purchase:"
                .range("B" & Convert.ToString(inter + 2)) = (Me.eqptBaseCost + Me.eqptIncCost * Simulation.firm_Project_Equipment_Quality(Simulation.new_Project)) * -1
                .range("A" & Convert.ToString(inter + 2)).font.bold = True
            End If
        End With
    End Sub
End Class
