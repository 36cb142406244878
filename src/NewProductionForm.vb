''' <summary>
''' Sets up a new oil or gas production project for the user's firm at the map cell held in
''' Simulation.new_Project. On load it reads the cell's terrain, deposit, rate and reserves, picks
''' onshore or offshore costs, and offers to reuse idle assets from an earlier project of the same
''' type. updateCostSheet rebuilds one quarter's cash flows into the costDesc/costAmt arrays, and
''' every control change calls it again. The start button checks cash and writes the project's
''' settings back into the Simulation arrays, while the export button copies the same arrays into a
''' new Excel sheet. Closing or cancelling clears the project slot through projectReinitialize.
''' </summary>
Public Class NewProductionForm
    Dim obj_Excel As Object        'Declare variables as Objects so
    Dim obj_Book As Object         'you don't need a reference
    Dim obj_Sheet As Object        'to Excel Object library
    ''' <summary>
    ''' Rows 1 to 6 hold the quarterly cash-flow lines built by updateCostSheet, and index 0 is left
    ''' unused; the export loop stops at the first empty description after row 1.
    ''' </summary>
    Dim costDesc(10) As String
    Dim costAmt(10) As Double
    ''' <summary>
    ''' These cost and rate fields are copied from Simulation once, when the form instance is
    ''' created, so later changes to the Simulation values are not seen by an open form.
    ''' </summary>
    Dim proHRBcostOnsh As Integer = Simulation.proHRBcostOnsh
    Dim proHRIcostOnsh As Integer = Simulation.proHRIcostOnsh
    Dim proHRBcostOffsh As Integer = Simulation.proHRBcostOffsh
    Dim proHRIcostOffsh As Integer = Simulation.proHRIcostOffsh
    Dim proEQBcostOnsh As Integer = Simulation.proEQBcostOnsh
    Dim proEQIcostOnsh As Integer = Simulation.proEQIcostOnsh
    Dim proEQBcostOffsh As Integer = Simulation.proEQBcostOffsh
    Dim proEQIcostOffsh As Integer = Simulation.proEQIcostOffsh
    Dim liftcostOnShore As Double = Simulation.liftCostOnshore
    Dim liftcostOffshore As Double = Simulation.liftCostOffshore
    Dim liftcostOnshoreGas As Double = Simulation.liftCostOnshoreGas
    Dim liftcostOffshoreGas As Double = Simulation.liftCostOffShoreGas
    Dim liftCost As Double
    Dim lndUseFeeBcost As Double = Simulation.lndUseFeeBcost
    Dim lnduseFeeIcost As Double = Simulation.lndUseFeeIcost
    Dim riskFreeRt As Double = Simulation.riskFreeRt
    Dim incTxRt As Double = Simulation.incTaxRt
    Dim ConsigmentMlt As Integer = Simulation.productionConsignmentFeeMultiple
    Dim OcnDepth As Integer
    Dim oilPrice As Double = Simulation.oilPrice
    Dim gasPrice As Double = Simulation.gasPrice
    ''' <summary>
    ''' Declared with a default but not assigned anywhere in this form; the offshore choice is made
    ''' from land_Type in the load handler instead.
    ''' </summary>
    Dim offshoreTrue As Boolean = False
    Dim quarterlyOutflows As Double
    Dim initialOutflows As Double
    Dim leaseCost As Double
    Dim eqptBaseCost As Double
    Dim eqptIncCost As Double
    Dim proHRBcost As Double
    Dim proHRIcost As Double
    Dim geostring As String
    Dim climatestring As String
    Dim messageString As String
    Dim messageValue As Integer
    Dim iteration As Integer
    Dim newAssetsRequired As Boolean = True
    ''' <summary>
    ''' Set when the user accepts assets from an idle project; it removes the equipment purchase
    ''' from the initial outflow and from the stored asset cost.
    ''' </summary>
    Dim usingOldAssets As Boolean = False
    ''' <summary>
    ''' Slot number of the project whose assets were taken, so that slot can be reinitialized once
    ''' the new project is confirmed.
    ''' </summary>
    Dim identifierOldAssets As Integer = 0
    Dim depreciationFlow As Double = 0
    Dim revenueOilFlow As Double = 0
    Dim revenueGasFlow As Double = 0
    Dim centerx As Integer
    Dim centery As Integer
    Dim rateString As String = ""
    Dim productionRate As Integer = 0
    Dim productionReserves As Long = 0
    ''' <summary>
    ''' Closing the form without confirming releases the pending project slot, as the cancel button
    ''' does.
    ''' </summary>
    Private Sub NewProduction_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Simulation.projectReinitialize(Simulation.new_Project)
        Me.Dispose()  'If we cancel, then we should free the resources consumed.
    End Sub
    Private Sub NewProductionForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The Export button sits over the cost sheet; Mono stacks them the other way round.
        CostTextBox.BringToFront()
        ExportButton.BringToFront()
        ' Suggested name built from the firm's ticker plus the project slot number, for example a
        ' slot of 12 gives "<ticker> Pro_12".
        ProjectNameTextBox.Text = Simulation.firm_Ticker(Simulation.firm_User) + " Pro_" + Convert.ToString(Simulation.new_Project)
        ' Peak rate and proven reserves come from the deposit at the project's map cell;
        ' productionRate feeds every revenue and lift-cost row.
        productionRate = Simulation.land_Deposit_rate(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project))
        productionReserves = Simulation.land_Deposit_reserves(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project))
        rateString = "Estimated peak production " + String.Format("{0:#,#}", productionRate) + " Estimated proven reserves " + String.Format("{0:#,#}", productionReserves) + " of barrels"
        Label9.Text = rateString
        OcnDepth = Simulation.land_OcnDepth(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project))
        centerx = Simulation.firm_Project_Xlocation(Simulation.new_Project)
        centery = Simulation.firm_Project_Ylocation(Simulation.new_Project)
        ' Assigning these values can raise ValueChanged and run updateCostSheet before the terrain
        ' costs below are chosen; the updateCostSheet call at the end of this handler recomputes
        ' with the final values.
        HRNumericUpDown.Value = 3
        EQNumericUpDown.Value = 3
        ' Shows the after-tax cost of debt as COD × (1 − tax rate); for example 8% debt at a 0.3
        ' tax rate shows 5.6%.
        label8.Text = "Aftertax cost of debt: " + FormatPercent((Simulation.firm_COD(Simulation.firm_User) * (1 - Simulation.incTaxRt)))
        ' The new slot is marked active before the asset scan below, so the scan, which only looks
        ' at inactive projects, cannot offer the new project's own slot.
        Simulation.firm_Project_Active(Simulation.new_Project) = True

        ' Land type 4 is treated as ocean: it selects offshore equipment, wage and lift costs and
        ' project type 6, and any other land type is handled as onshore with project type 3.
        If Simulation.land_Type(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project)) = 4 Then
            geostring = "Off-shore production at (" + Convert.ToString(Simulation.firm_Project_Xlocation(Simulation.new_Project)) + "," + Convert.ToString(Simulation.firm_Project_Ylocation(Simulation.new_Project)) + ")"
            GeographyLabel.Text = geostring
            eqptBaseCost = proEQBcostOffsh
            eqptIncCost = proEQIcostOffsh
            proHRBcost = proHRBcostOffsh
            proHRIcost = proHRIcostOffsh
            Simulation.firm_Project_Type(Simulation.new_Project) = 6

            ' Deposit type 1 is an oil deposit and type 2 a gas deposit, matching the revenue
            ' split in updateCostSheet; any other value leaves liftCost at zero.
            If Simulation.land_Deposit_type(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project)) = 1 Then
                liftCost = liftcostOffshore
            ElseIf Simulation.land_Deposit_type(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project)) = 2 Then
                liftCost = liftcostOffshoreGas
            End If
        Else
            geostring = "On-shore production at (" + Convert.ToString(Simulation.firm_Project_Xlocation(Simulation.new_Project)) + "," + Convert.ToString(Simulation.firm_Project_Ylocation(Simulation.new_Project)) + ")"
            GeographyLabel.Text = geostring
            eqptBaseCost = proEQBcostOnsh
            eqptIncCost = proEQIcostOnsh
            proHRBcost = proHRBcostOnsh
            proHRIcost = proHRIcostOnsh
            Simulation.firm_Project_Type(Simulation.new_Project) = 3

            If Simulation.land_Deposit_type(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project)) = 1 Then
                liftCost = liftcostOnShore
            ElseIf Simulation.land_Deposit_type(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project)) = 2 Then
                liftCost = liftcostOnshoreGas
            End If
        End If


        ' Only land types 1 to 4 set a climate label, so for any other type the label keeps its
        ' designer text.
        Select Case Simulation.land_Type(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project))
            Case 1
                climatestring = "Temperate Climate"
                ClimateLabel.Text = climatestring
            Case 2
                climatestring = "Desert Climate"
                ClimateLabel.Text = climatestring
            Case 3
                climatestring = "Arctic Tundra"
                ClimateLabel.Text = climatestring
            Case 4
                ' The checks treat smaller Y as further north: Y at or above the north polar line
                ' and at or below the south one falls into the tropical or temperate band, and
                ' both polar bands are labelled Arctic Ocean.
                If Simulation.firm_Project_Ylocation(Simulation.new_Project) <= Simulation.northPolarCircle Then
                    climatestring = "Arctic Ocean (" + Convert.ToString(OcnDepth) + " ft)"
                    ClimateLabel.Text = climatestring
                ElseIf Simulation.firm_Project_Ylocation(Simulation.new_Project) >= Simulation.southPolarCircle Then
                    climatestring = "Arctic Ocean (" + Convert.ToString(OcnDepth) + " ft)"
                    ClimateLabel.Text = climatestring
                ElseIf Simulation.firm_Project_Ylocation(Simulation.new_Project) >= Simulation.northTropicCircle And Simulation.firm_Project_Ylocation(Simulation.new_Project) <= Simulation.southTropicCircle Then
                    climatestring = "Tropical Ocean (" + Convert.ToString(OcnDepth) + " ft)"
                    ClimateLabel.Text = climatestring
                Else
                    climatestring = "Temperate Ocean (" + Convert.ToString(OcnDepth) + " ft)"
                    ClimateLabel.Text = climatestring
                End If
        End Select

        'Now, let's see if we can transfer some assets from another project here.
        iteration = 1
        ' Scans project slots 1 to 5000 for the first idle, user-owned project with asset life
        ' left and the same project type, so offshore and onshore assets are never swapped.
        Do While iteration <= 5000 And newAssetsRequired
            If Simulation.firm_Project_Owner(iteration) = Simulation.firm_User Then
                If Simulation.firm_Project_Active(iteration) = False And Simulation.firm_Project_Asset_Life(iteration) > 0 Then
                    If Simulation.firm_Project_Type(iteration) = Simulation.firm_Project_Type(Simulation.new_Project) Then
                        messageString = "You have unused assets from the " + Simulation.firm_Project_Name(iteration) + " project with " + Convert.ToString(Simulation.firm_Project_Asset_Life(iteration)) + " year(s) life remaining.  Use these assets?"
                        ' Each matching project gets its own Yes/No prompt; answering No keeps the
                        ' scan going to the next slot.
                        messageValue = MessageBox.Show(messageString, "New Exploration Project", MessageBoxButtons.YesNo)
                        Select Case messageValue
                            Case vbYes
                                newAssetsRequired = False
                                usingOldAssets = True
                                ' On Yes the old assets move to the new slot, and the loop
                                ' condition ends the scan because newAssetsRequired is now False.
                                identifierOldAssets = iteration
                                Simulation.projectAssetTransfer(iteration, Simulation.new_Project)

                            Case vbNo

                        End Select
                    End If
                End If
            End If
            ' The counter only moves on while no assets are chosen, so after a Yes the loop exits
            ' with iteration still pointing at the chosen slot.
            If newAssetsRequired = True Then
                iteration += 1
            End If

        Loop

        Label7.Text = ""
        EQNumericUpDown.Value = 3
        EQNumericUpDown.Enabled = True
        ' Final rebuild, now that the terrain costs and usingOldAssets are settled.
        updateCostSheet()
    End Sub
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Simulation.projectReinitialize(Simulation.new_Project)
        Me.Dispose()  'If we cancel, then we should free the resources consumed.
    End Sub


    ''' <summary>
    ''' Rebuilds the quarterly cash-flow rows from the current control values, shows them, and
    ''' leaves the totals in fields that the start button checks and stores.
    ''' </summary>
    Private Sub updateCostSheet()

        Dim flowstring As String = ""
        For i As Integer = 1 To 10
            costDesc(10) = ""
            costAmt(10) = 0
        Next
        Dim topline As String = "-------------------------------"
        ' The spinner values are written straight into the Simulation project arrays, and the
        ' revenue and cost formulas below read them back from there.
        Simulation.firm_Project_HR_Skillevel(Simulation.new_Project) = HRNumericUpDown.Value
        Simulation.firm_Project_Equipment_Quality(Simulation.new_Project) = EQNumericUpDown.Value
        Dim milestonenumber As Integer
        Dim distanceCost As Integer = Int(Simulation.cityDistanceFrom(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project)))

        'Revenue is determined by terrain-specific per-barrel production share costs and the level of production initiated.
        If Simulation.land_Deposit_type(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project)) = 1 Then
            costDesc(1) = "Oil Revenue (peak prod)"
            ' Revenue is price × production share × peak rate × (91 − baseNPT×100 + HR level + EQ
            ' level). Example: price 50, 100% production, rate 1,000, baseNPT 0.1, HR 3 and EQ 3
            ' give a factor of 87 and 4,350,000.
            costAmt(1) = 1 * (oilPrice * (ProductionNumericUpDown.Value / 100) * productionRate * (91 - Simulation.baseNPT * 100 + Simulation.firm_Project_HR_Skillevel(Simulation.new_Project) + Simulation.firm_Project_Equipment_Quality(Simulation.new_Project)))
            revenueOilFlow = costAmt(1)
            costDesc(2) = "Gas Revenue (peak prod)"
            ' On an oil deposit the gas is a by-product, so the same formula is scaled by
            ' natGasbyprodRatio.
            costAmt(2) = 1 * (gasPrice * (ProductionNumericUpDown.Value / 100) * productionRate * Simulation.natGasbyprodRatio * (91 - Simulation.baseNPT * 100 + Simulation.firm_Project_HR_Skillevel(Simulation.new_Project) + Simulation.firm_Project_Equipment_Quality(Simulation.new_Project)))
            revenueGasFlow = costAmt(2)

        ElseIf Simulation.land_Deposit_type(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project)) = 2 Then
            costDesc(1) = "Oil Revenue (peak prod)"
            costAmt(1) = 0
            revenueOilFlow = costAmt(1)
            costDesc(2) = "Gas Revenue (peak prod)"
            ' On a gas deposit the whole peak rate is sold as gas at gasPrice and oil revenue is
            ' zero.
            costAmt(2) = 1 * (gasPrice * (ProductionNumericUpDown.Value / 100) * productionRate * (91 - Simulation.baseNPT * 100 + Simulation.firm_Project_HR_Skillevel(Simulation.new_Project) + Simulation.firm_Project_Equipment_Quality(Simulation.new_Project)))
            revenueGasFlow = costAmt(2)
        End If

        costDesc(3) = "Consignment fees"
        ' The fee falls as distance from a city grows: base 10,000, distance 5, increment 500 and
        ' multiple 2 give −(10,000 − 2,500) × 2 = −15,000. If distance × increment exceeds the
        ' base, the row turns positive.
        costAmt(3) = -1 * (lndUseFeeBcost - distanceCost * lnduseFeeIcost) * ConsigmentMlt
        costDesc(4) = "Wages"
        ' Wages rise linearly with the HR skill level: base plus level × increment, entered as a
        ' negative flow.
        costAmt(4) = -1 * (proHRBcost + Simulation.firm_Project_HR_Skillevel(Simulation.new_Project) * proHRIcost)
        costDesc(5) = "Lift and transportation"
        ' Lift cost scales with the same production share and peak rate as revenue, times 91,
        ' without the HR/EQ adjustment.
        costAmt(5) = -1 * (liftCost * (ProductionNumericUpDown.Value / 100) * productionRate * 91)
        ' Lease is always cleared here, so the lease checks in the start handler depend only on
        ' usingOldAssets.
        Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = False
        ' Number of rows, starting at 1, that go into the displayed cost sheet.
        milestonenumber = 6
        costDesc(6) = "Depreciation tax benefit"
        ' The asset cost is spread over 56 and scaled by incTxRt. Example: 1,300,000 / 56 =
        ' 23,214.29, and with a 0.3 tax rate that gives 6,964.29. Abs keeps the value positive.
        costAmt(6) = Math.Abs(Math.Round(incTxRt * ((eqptBaseCost + Simulation.firm_Project_Equipment_Quality(Simulation.new_Project) * eqptIncCost) / 56), 2))
        ' The consignment fee is stored on the project as its quarterly incentive cost.
        Simulation.firm_Project_Quarterly_InctvCost(Simulation.new_Project) = costAmt(3)
        depreciationFlow = costAmt(6)
        ' Net quarterly flow including revenues and the depreciation benefit; for example,
        ' 4,350,000 of revenue against 4,300,000 of costs gives 50,000.
        quarterlyOutflows = costAmt(1) + costAmt(2) + costAmt(3) + costAmt(4) + costAmt(5) + costAmt(6)
        ' The first quarter also pays for the equipment, unless it is reused. Example: a net 50,000
        ' with a 1,300,000 asset gives -1,250,000.
        initialOutflows = quarterlyOutflows - If(usingOldAssets, 0, eqptBaseCost + (Simulation.firm_Project_Equipment_Quality(Simulation.new_Project) * eqptIncCost))
        InitialOutflowLabel.Text = String.Format("{0:#,#}", initialOutflows)
        CostTextBox.TextAlign = HorizontalAlignment.Right

        'Note:  These are set up for scrolling display

        For i As Integer = 1 To milestonenumber
            ' The "#,#" format prints nothing for an amount of zero, so zero rows show as blank,
            ' such as oil revenue on a gas deposit.
            flowstring = flowstring + costDesc(i) + "  " + String.Format("{0:#,#}", costAmt(i)) + ControlChars.NewLine
        Next
        CostTextBox.Text = "Quarterly Cash Flows" & ControlChars.NewLine & topline & ControlChars.NewLine _
        & flowstring & topline & ControlChars.NewLine + String.Format("{0:#,#}", quarterlyOutflows) & ControlChars.NewLine _
        + ControlChars.NewLine + "Additional flows for initial quarter" & ControlChars.NewLine & topline _
        & ControlChars.NewLine + "Asset Purchase " + String.Format("{0:#,#}", -1 * (eqptBaseCost + eqptIncCost * Simulation.firm_Project_Equipment_Quality(Simulation.new_Project)))
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' A blank name is refused before anything is written to the Simulation arrays.
        If ProjectNameTextBox.Text = "" Then
            MsgBox("Name your project!")
        Else
            Try
                ' Any exception while storing the name aborts the confirmation with nothing else
                ' changed.
                Simulation.firm_Project_Name(Simulation.new_Project) = ProjectNameTextBox.Text
            Catch
                MsgBox("Please dont use special characters in your project name.")
                Exit Sub
            End Try


            'Test to assess if sufficient capital is available for initial cash outflow
            If Simulation.firm_Cash(Simulation.firm_User) + initialOutflows - depreciationFlow < 0 Then
                MsgBox("You do not have the cash for this project!" + ControlChars.NewLine + "Note: Depreciation inflow will not occur until end of turn when taxes are assessed.")
            Else
                Simulation.firm_Project_Owner(Simulation.new_Project) = Simulation.firm_User
                Simulation.firm_Project_Active(Simulation.new_Project) = True
                ' Because the lease flag is always False after updateCostSheet, this and the
                ' T1Flows check below reduce to "not reusing old assets".
                If Not usingOldAssets And Not Simulation.firm_Project_Asset_Lease(Simulation.new_Project) Then
                    Simulation.firm_Project_Asset_Cost(Simulation.new_Project) = eqptBaseCost + Simulation.firm_Project_Equipment_Quality(Simulation.new_Project) * eqptIncCost
                    Simulation.firm_Project_Asset_Bookvalue(Simulation.new_Project) = Simulation.firm_Project_Asset_Cost(Simulation.new_Project)
                End If
                If Not usingOldAssets Then
                    ' New equipment starts with a life of 99, while reused equipment keeps the
                    ' life it came with.
                    Simulation.firm_Project_Asset_Life(Simulation.new_Project) = 99
                End If
                Simulation.firm_Project_Existence(Simulation.new_Project) = 1
                ' Taking out revenues and the depreciation benefit leaves only the consignment,
                ' wage and lift rows as the stored quarterly cost.
                Simulation.firm_Project_Quarterly_Cost(Simulation.new_Project) = quarterlyOutflows - depreciationFlow - revenueGasFlow - revenueOilFlow
                ' Depreciation per unit is the equipment cost divided by the deposit's proven
                ' reserves.
                Simulation.firm_Project_Quarterly_Depreciation(Simulation.new_Project) = (eqptBaseCost + eqptIncCost * Simulation.firm_Project_Equipment_Quality(Simulation.new_Project)) / Simulation.land_Deposit_reserves(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project))
                ' Target production is stored as a fraction, for example 75 on the spinner becomes
                ' 0.75.
                Simulation.firm_Project_TargetProd(Simulation.new_Project) = (ProductionNumericUpDown.Value / 100)
                If Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = False And usingOldAssets = False Then
                    Simulation.firm_Project_T1Flows(Simulation.new_Project) = -1 * Simulation.firm_Project_Asset_Cost(Simulation.new_Project)
                End If

                ' T1Costs copies T1Flows, which this handler only sets for newly bought equipment.
                Simulation.firm_Project_T1Costs(Simulation.new_Project) = Simulation.firm_Project_T1Flows(Simulation.new_Project)
                Simulation.firm_Project_GFXOvlp(Simulation.new_Project) = False
                Simulation.generateMsg("Project begun.", Simulation.new_Project)
                Simulation.progressiveDeactivation(Simulation.new_Project, 0)
                If usingOldAssets Then
                    ' The donor project's slot is cleared only after the new project has been
                    ' fully set up.
                    Simulation.projectReinitialize(identifierOldAssets)
                End If
                ' initialOutflows is usually negative, so adding it records the first-quarter
                ' spending.
                Simulation.userExpThisTurn = Simulation.userExpThisTurn + initialOutflows
                ' Clearing new_Project before disposing means later calls that use
                ' Simulation.new_Project, such as the close handler, no longer point at the
                ' project just confirmed.
                Simulation.new_Project = 0
                Me.Dispose()
            End If
        End If
    End Sub
    Private Sub NewExplorationForm_Click(sender As Object, e As System.EventArgs) Handles Me.Click
        updateCostSheet()
    End Sub
    Private Sub HRNumericUpDown_ValueChanged(sender As System.Object, e As System.EventArgs) Handles HRNumericUpDown.ValueChanged
        updateCostSheet()
    End Sub
    Private Sub EQNumericUpDown_ValueChanged(sender As System.Object, e As System.EventArgs) Handles EQNumericUpDown.ValueChanged
        updateCostSheet()
    End Sub
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' Centres the map on the project cell saved during load.
        Simulation.centerOn(centerx, centery)
    End Sub

    Private Sub ProductionNumericUpDown_ValueChanged(sender As System.Object, e As System.EventArgs) Handles ProductionNumericUpDown.ValueChanged
        updateCostSheet()
    End Sub

    Private Sub ExportButton_Click(sender As System.Object, e As System.EventArgs) Handles ExportButton.Click
        Dim CostData(10, 1) As Object
        Dim iterationVar As Integer
        Dim endLoopRow As Integer
        Dim plusSigns As Integer = 0
        plusSigns = 1
        ' Starts a new visible Excel instance through COM late binding, so Excel must be installed
        ' on the machine.
        obj_Excel = CreateObject("Excel.Application")   'Create a new
        obj_Excel.visible = True                        'instance of 
        'Excel.Application
        obj_Book = obj_Excel.Workbooks.Add              'Add a new Workbook
        obj_Sheet = obj_Book.Worksheets(1)             'assign Sheet1
        obj_Sheet.name = "Production Project"
        With obj_Sheet
            iterationVar = 0
            'Begin sim data and change flow data insert
            Do
                ' Copies rows starting at 1 until the next description is empty; a description
                ' that was never set counts as empty in VB string comparison, so after
                ' updateCostSheet endLoopRow is 6.
                iterationVar = iterationVar + 1
                CostData(iterationVar, 0) = costDesc(iterationVar)
                CostData(iterationVar, 1) = costAmt(iterationVar)
            Loop Until costDesc(iterationVar + 1) = ""
            endLoopRow = iterationVar
            'Transfer values to array
            .Range("A1", "A" + Convert.ToString(endLoopRow + 1)) _
                .columnwidth = 45 'costdescription column
            .Range("A1", "A" + Convert.ToString(endLoopRow + 1)).font _
                .bold = True
            ' Row 1 holds period headers, and rows 2 to endLoopRow + 1 hold one cost line each,
            ' with column A for the description and column B for period 0.
            .Range("B1") = "N=0"

            For i As Integer = 1 To endLoopRow
                ' Character codes 65 and 66 give the column letters A and B.
                .Range(Convert.ToString(Convert.ToChar(65)) + Convert.ToString(i + 1)) =
                costDesc(i) 'prints cost description
                .Range(Convert.ToString(Convert.ToChar(66)) + Convert.ToString(i + 1)) =
                costAmt(i) 'prints flow amount
            Next
            'Begin insertion of detailed project flows in excel
            For i As Integer = 2 To 25
                ' Columns C to Z (65 + 2 to 65 + 25) are headed N=1 to N=24 and repeat the same
                ' quarterly amounts, so the sheet shows 24 identical quarters after period 0.
                .Range(Convert.ToString(Convert.ToChar(65 + i)) + Convert.ToString(1)) =
                "N=" + Convert.ToString(i - 1)
                For j As Integer = 1 To endLoopRow
                    .Range(Convert.ToString(Convert.ToChar(65 + i)) +
                    Convert.ToString(j + 1)) = costAmt(j)
                    'j goes from 1 to end of flow list, i goes from 2 to 25.  So this loop constructs the flows of the project columns by row.
                Next
            Next
            ' Totals for columns B to Z go in row endLoopRow + 3, summing rows 2 to endLoopRow +
            ' 2; with six rows, row 9 sums rows 2 to 8, so column B's total includes the asset
            ' purchase in row 8.
            For d As Integer = 1 To 25
                .Range(Convert.ToString(Convert.ToChar(65 + d)) _
                + Convert.ToString(endLoopRow + 3)).Formula =
                "=SUM(" & Convert.ToString(Convert.ToChar(65 + d)) _
                 & "2:" & Convert.ToString(Convert.ToChar(65 + d)) _
                 & Convert.ToString(endLoopRow + 1 + plusSigns) _
                 & ")"
            Next

            ' With six cost rows the WACC sits in row 11, below the totals row.
            .Range("A" + Convert.ToString(endLoopRow + 5)) = "WACC:"
            .Range("B" + Convert.ToString(endLoopRow + 5)) = Simulation.firm_WACC(Simulation.firm_User)
            .Range("A" + Convert.ToString(endLoopRow + 2)) = "Asset purchase:"
            ' The asset purchase is written to column B only, as period-0 spending directly under
            ' the last cost row.
            .Range("B" + Convert.ToString(endLoopRow + 2)) = (eqptBaseCost + eqptIncCost * Simulation.firm_Project_Equipment_Quality(Simulation.new_Project)) * -1
            .Range("A" + Convert.ToString(endLoopRow + 2)).font.bold = True
            ' Notes are written to fixed rows 15 to 17; this only clears the data block while the
            ' block stays at about ten rows or fewer.
            .Range("A15") = "Revenues from oil and gas production are set for a peak production situation."
            .Range("A16") = "In order to better forecast the projects cash flows, "
            .Range("A17") = "you should consider adjusting revenues for ramping up production and eventual decay."
            'End sim data and change flow data insert
        End With
    End Sub
End Class
