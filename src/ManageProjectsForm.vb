''' <summary>
''' Shows the player's projects one at a time and lets the player change them. findUserProjects
''' fills userProjects with the indices of the projects owned by Simulation.firm_User.
''' CurrentProjectView is the 1-based position in that list, and the Next and Previous buttons cycle
''' it. updateProjectScreen draws a project's details and its projected quarterly cash flows,
''' calling deriveProjectFlows first because that function leaves revenues, flows and DDnABenefit in
''' fields the cash flow summary then reads. The button handlers write the active flag, target
''' depth, production rate or abandonment straight into the Simulation arrays and then redraw; the
''' form disposes itself when no project is left, or after a toggle or abandon in click-select mode.
''' </summary>
Public Class ManageProjectsForm
    'From simulation
    Dim proHRBcostOnsh As Integer = Simulation.proHRBcostOnsh
    ''' <summary>
    ''' Field initializers read these Simulation values once, when the form is created.
    ''' deriveProjectFlows takes wages, lift costs and fees from these fields, but reads prices, the
    ''' by-product ratio and drilling costs from Simulation on each call.
    ''' </summary>
    Dim proHRIcostOnsh As Integer = Simulation.proHRIcostOnsh
    Dim proHRBcostOffsh As Integer = Simulation.proHRBcostOffsh
    Dim proHRIcostOffsh As Integer = Simulation.proHRIcostOffsh
    Dim proEQBcostOnsh As Integer = Simulation.proEQBcostOnsh
    Dim proEQIcostOnsh As Integer = Simulation.proEQIcostOnsh
    Dim proEQBcostOffsh As Integer = Simulation.proEQBcostOffsh
    Dim proEQIcostOffsh As Integer = Simulation.proEQIcostOffsh
    ''' <summary>
    ''' Lifting cost per unit produced. The oil rates multiply OilProduced and the gas rates
    ''' multiply GasProduced, each scaled by the project's TargetProd fraction.
    ''' </summary>
    Dim liftcostOnShore As Double = Simulation.liftCostOnshore
    Dim liftcostOffshore As Double = Simulation.liftCostOffshore
    Dim liftcostOnshoreGas As Double = Simulation.liftCostOnshoreGas
    Dim liftcostOffshoreGas As Double = Simulation.liftCostOffshoreGas
    Dim liftCost As Double
    Dim ConsigmentMlt As Integer = Simulation.productionConsignmentFeeMultiple
    Dim oilPrice As Double = Simulation.oilPrice
    Dim gasPrice As Double = Simulation.gasPrice

    Dim offshoreTrue As Boolean = False

    ''' <summary>
    ''' Development wage and equipment terms. The HR pair gives wages as base plus skill level times
    ''' increment. The EQ pair, divided by 32, gives the quarterly lease payment for leased
    ''' development equipment.
    ''' </summary>
    Dim devHRBcostOnsh As Integer = Simulation.devHRBcostOnsh
    Dim devHRIcostOnsh As Integer = Simulation.devHRIcostOnsh
    Dim devHRBcostOffsh As Integer = Simulation.devHRBcostOffsh
    Dim devHRIcostOffsh As Integer = Simulation.devHRIcostOffsh
    Dim devEQBcostOnsh As Integer = Simulation.devEQBcostOnsh
    Dim devEQIcostOnsh As Integer = Simulation.devEQIcostOnsh
    Dim devEQBcostOffsh As Integer = Simulation.devEQBcostOffsh
    Dim devEQIcostOffsh As Integer = Simulation.devEQIcostOffsh

    ''' <summary>
    ''' Research terms, used only by project type 7. resBuildingCost / 160 is the quarterly
    ''' laboratory lease payment.
    ''' </summary>
    Public resHRBcost As Integer = Simulation.resHRBcost
    Public resHRIcost As Integer = Simulation.resHRIcost
    Public resFLBcost As Integer = Simulation.resFLBcost
    Public resFLIcost As Integer = Simulation.resFLIcost
    Public resBuildingCost As Integer = Simulation.resBuildingCost

    ''' <summary>
    ''' Exploration wage and equipment terms for types 1 and 4. Equipment base plus quality times
    ''' increment, divided by 56, gives the quarterly lease payment.
    ''' </summary>
    Public expHRBcost As Integer = Simulation.expHRBcost
    Public expHRIcost As Integer = Simulation.expHRIcost
    Public onshExpEqptBcost As Integer = Simulation.onshExpEqptBcost
    Public onshExpEqptIcost As Integer = Simulation.onshExpEqptIcost
    Public offshExpEqptBcost As Integer = Simulation.offshExpEqptBcost
    Public offshExpEqptIcost As Integer = Simulation.offshExpEqptIcost


    ''' <summary>
    ''' The consignment fee line is -(lndUseFeeBcost - distance * lnduseFeeIcost). With a base of
    ''' 10,000, an increment of 50 and a distance of 40, the fee is -8,000. Development types also
    ''' multiply it by Simulation.developmentConsignmentFeeMultiple.
    ''' </summary>
    Public lndUseFeeBcost As Double = Simulation.lndUseFeeBcost
    Public lnduseFeeIcost As Double = Simulation.lndUseFeeIcost

    ''' <summary>
    ''' incTxRt turns depreciation, DD&amp;A and lease payments into tax benefits by plain
    ''' multiplication, so with a rate of 0.3 a 10,000 charge yields a 3,000 benefit.
    ''' </summary>
    Public riskFreeRt As Double = Simulation.riskFreeRt
    Public incTxRt As Double = Simulation.incTaxRt

    ''' <summary>
    ''' Holds the MessageBox result as an Integer. AbandonButton_Click compares it with 6, the value
    ''' of DialogResult.Yes.
    ''' </summary>
    Dim messageValue As Integer


    ''' <summary>
    ''' 1-based position in userProjects, not a project index. The label shows it as "Project n of
    ''' total", and the buttons pass userProjects(CurrentProjectView) to updateProjectScreen.
    ''' </summary>
    Dim CurrentProjectView As Integer = 1
    ''' <summary>
    ''' Count of filled slots in userProjects. findUserProjects resets it to 0 and recounts it on
    ''' every call.
    ''' </summary>
    Dim totalUserProjects As Integer = 0

    ''' <summary>
    ''' Shared text buffer. updateProjectScreen builds the detail text in it, assigns that to
    ''' ManageProjectsTextBox, then restarts it for the cash flow text.
    ''' </summary>
    Dim pString As String = ""

    ''' <summary>
    ''' Slots 1 to totalUserProjects hold indices into the Simulation firm_Project arrays; slot 0 is
    ''' never filled. The bound of 5000 gives indices 0 to 5000, matching the 1 to 5000 scan in
    ''' findUserProjects.
    ''' </summary>
    Dim userProjects(5000) As Integer
    ''' <summary>
    ''' Kept as a field, so a land type outside 1 to 5 leaves the text from the previously shown
    ''' project in place.
    ''' </summary>
    Dim climateString As String

    Dim dashes As String = "--------------------------------"

    ''' <summary>
    ''' Ocean depth at the project's cell, refreshed on every updateProjectScreen call and printed
    ''' in the ocean climate lines.
    ''' </summary>
    Dim ocnDepth As Integer

    ''' <summary>
    ''' Cleared at the start of deriveProjectFlows and assigned only in its production branches.
    ''' </summary>
    Dim DDnABenefit As Double = 0

    ''' <summary>
    ''' Set by deriveProjectFlows and read afterwards by updateProjectScreen. Being Integer, they
    ''' take Double results rounded to whole numbers when assigned.
    ''' </summary>
    Dim revenues, flows, net As Integer

    ''' <summary>
    ''' Production and depth controls start hidden; updateProjectScreen shows only the set that fits
    ''' the project's type.
    ''' </summary>
    Private Sub ManageProjectsForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ProPercentLabel.Visible = False
        ProNumericUpDown.Visible = False

        DevDepthNumericUpDown.Visible = False
        DevWellDepthLabel.Visible = False

        DevDepthSetButton.Visible = False

        ProSetProductionButton.Visible = False

        ' Must run before any drawing, since it fills userProjects, sets totalUserProjects and, in
        ' click-select mode, points CurrentProjectView at the clicked project.
        findUserProjects()
        ' With no projects, findUserProjects has disposed the form.
        If IsDisposed Then Exit Sub
        ' In click-select mode findUserProjects has already moved CurrentProjectView to the
        ' clicked project's position. If that project is not the user's, the position keeps its
        ' starting value of 1.
        If Simulation.clickSelect Then
            updateProjectScreen(userProjects(CurrentProjectView))
        Else
            updateProjectScreen(userProjects(1))
        End If
    End Sub

    ''' <summary>
    ''' PjctVu is an index into the Simulation project arrays, not a list position. The method fills
    ''' both text boxes, recentres the map on the project, and arranges the controls for
    ''' development, production or other project types.
    ''' </summary>
    Sub updateProjectScreen(ByVal PjctVu As Integer)
        Dim offshoreTrue As Boolean = True
        Dim maxTargetDepth As Integer = 0
        Dim wellDepthString As String = ""

        ' Both the toggle and the abandon buttons are disabled while the project's existence count
        ' is exactly 1; any other count enables them.
        If Simulation.firm_Project_Existence(PjctVu) = 1 Then
            StatusToggleButton.Enabled = False
            AbandonButton.Enabled = False
        Else
            StatusToggleButton.Enabled = True
            AbandonButton.Enabled = True
        End If

        ' Each land lookup uses the project's X and Y locations as the two array indices.
        ocnDepth = Simulation.land_OcnDepth(Simulation.firm_Project_Xlocation(PjctVu), Simulation.firm_Project_Ylocation(PjctVu))

        ' Uses CurrentProjectView rather than PjctVu, so the label is only right when PjctVu is
        ' userProjects(CurrentProjectView), as it is in every call here.
        Label1.Text = "Project " & Convert.ToString(CurrentProjectView) & " of " & Convert.ToString(totalUserProjects)

        Me.pString = "Project Name: " & Simulation.firm_Project_Name(PjctVu) & vbNewLine _
            & dashes & vbNewLine
        Me.pString = Me.pString & "Location (" & Convert.ToString(Simulation.firm_Project_Xlocation(PjctVu)) & "," _
            & Convert.ToString(Simulation.firm_Project_Ylocation(PjctVu)) & ")" & vbNewLine

        ' A single "Status:" line reports the active flag; the same flag later chooses between the
        ' active and inactive cash flow formulas.
        If Simulation.firm_Project_Active(PjctVu) Then
            Me.pString = Me.pString & "Status: Ongoing" & vbNewLine
        Else
            Me.pString = Me.pString & "Status: Inactive" & vbNewLine
        End If

        ' Land types 1 to 3 are fixed names, 4 is ocean split by latitude, and 5 uses the city
        ' name stored for the cell.
        Select Case Simulation.land_Type(Simulation.firm_Project_Xlocation(PjctVu), Simulation.firm_Project_Ylocation(PjctVu))
            Case 1
                climateString = "Temperate Climate"
            Case 2
                climateString = "Desert Climate"
            Case 3
                climateString = "Arctic Tundra"
            Case 4
                ' Y values at or below northPolarCircle, or at or above southPolarCircle, count as
                ' polar. Y values from northTropicCircle to southTropicCircle count as tropical,
                ' and anything else as temperate. The polar tests come first, so they win wherever
                ' the ranges overlap.
                If Simulation.firm_Project_Ylocation(PjctVu) <= Simulation.northPolarCircle Then
                    climateString = "Arctic Ocean (" & Convert.ToString(ocnDepth) & " ft)"
                ElseIf Simulation.firm_Project_Ylocation(PjctVu) >= Simulation.southPolarCircle Then
                    climateString = "Arctic Ocean (" & Convert.ToString(ocnDepth) & "ft)"
                ElseIf Simulation.firm_Project_Ylocation(PjctVu) >= Simulation.northTropicCircle And Simulation.firm_Project_Ylocation(PjctVu) <= Simulation.southTropicCircle Then
                    climateString = "Tropical Ocean (" & Convert.ToString(ocnDepth) & " ft)"
                Else
                    climateString = "Temperate Ocean (" & Convert.ToString(ocnDepth) & "ft)"
                End If
            Case 5
                climateString = Simulation.land_CityName(Simulation.firm_Project_Xlocation(PjctVu), Simulation.firm_Project_Ylocation(PjctVu))
        End Select
        Me.pString = Me.pString + climateString + vbNewLine

        ' Project type codes: 1 to 3 are on-shore exploration, development and production, 4 to 6
        ' the off-shore versions, and 7 is research. Other codes add no line.
        Select Case Simulation.firm_Project_Type(PjctVu)
            Case 1
                pString = pString & "On-shore Exploration" & vbNewLine
            Case 2
                pString = pString & "On-shore Development" & vbNewLine
            Case 3
                pString = pString & "On-shore Production" & vbNewLine
            Case 4
                pString = pString & "Off-shore Exploration" & vbNewLine
            Case 5
                pString = pString & "Off-shore Development" & vbNewLine
            Case 6
                pString = pString & "Off-shore Production" & vbNewLine
            Case 7
                pString = pString & "Research" & vbNewLine
        End Select

        ' Owned assets show depreciation, cost, remaining life or reserves, and book value; leased
        ' assets show the quarterly lease amount and how long the lease has run.
        If Not (Simulation.firm_Project_Asset_Lease(PjctVu)) Then
            ' The "{0:#,#}" format rounds to a whole number and inserts group separators, so
            ' 2142.86 shows as 2,143; a value of zero shows as an empty string.
            pString = pString & "Assets are being depreciated at quarterly rate of " & String.Format("{0:#,#}", Simulation.firm_Project_Quarterly_Depreciation(PjctVu)) & vbNewLine
            pString = pString & "Original Asset Cost: " & String.Format("{0:#,#}", Simulation.firm_Project_Asset_Cost(PjctVu)) & vbNewLine


            ' Only owned assets with life remaining reach the reserve display; at zero or below a
            ' fixed "0 years" line is shown whatever the project type.
            If Simulation.firm_Project_Asset_Life(PjctVu) > 0 Then
                If (Simulation.firm_Project_Type(PjctVu) = 3) Or (Simulation.firm_Project_Type(PjctVu) = 6) Then
                    ' Deposit type 1 stores reserves in barrels, and the gas figure is derived as
                    ' reserves times natGasbyprodRatio. Type 2 stores Mcf directly. Other deposit
                    ' types add no reserve line.
                    If Simulation.land_Deposit_type(Simulation.firm_Project_Xlocation(PjctVu), Simulation.firm_Project_Ylocation(PjctVu)) = 1 Then
                        'Oil -- natural gas reserve specified in barrels equivalent
                        pString = pString & "Barrels of oil remaining: " & String.Format("{0:#,#}", Simulation.land_Deposit_reserves(Simulation.firm_Project_Xlocation(PjctVu), Simulation.firm_Project_Ylocation(PjctVu))) & vbNewLine
                        pString = pString & "Mcf gas remaining: " & String.Format("{0:#,#}", (Simulation.land_Deposit_reserves(Simulation.firm_Project_Xlocation(PjctVu), Simulation.firm_Project_Ylocation(PjctVu)) * Simulation.natGasbyprodRatio)) & vbNewLine
                    ElseIf Simulation.land_Deposit_type(Simulation.firm_Project_Xlocation(PjctVu), Simulation.firm_Project_Ylocation(PjctVu)) = 2 Then
                        'Gas reserve specified in Mcf
                        pString = pString & "Mcf gas remaining: " & String.Format("{0:#,#}", Simulation.land_Deposit_reserves(Simulation.firm_Project_Xlocation(PjctVu), Simulation.firm_Project_Ylocation(PjctVu))) & vbNewLine
                    End If
                Else
                    ' Non-production types with life left show the remaining life in years instead
                    ' of reserves.
                    pString = pString & "Asset Life Remaining: " & String.Format("{0:#,#}", Simulation.firm_Project_Asset_Life(PjctVu)) & " years" & vbNewLine
                End If
            Else
                pString = pString & "Asset Life Remaining: " & "0 years" & vbNewLine
            End If

            pString = pString & "Asset Book Value: " & String.Format("{0:#,#}", Simulation.firm_Project_Asset_Bookvalue(PjctVu)) & vbNewLine
        Else
            ' Reached only when the lease flag is True; the existence count is reported as the
            ' number of quarters the lease has run.
            If Simulation.firm_Project_Asset_Lease(PjctVu) = True Then
                pString = pString & "Assets are being leased at " & String.Format("{0:#,#}", Simulation.firm_Project_Asset_Cost(PjctVu)) & " per quarter." & vbNewLine
                pString = pString & "This current lease contract has run for " & Convert.ToString(Simulation.firm_Project_Existence(PjctVu)) & " quarters." & vbNewLine
            End If
        End If

        pString = pString & "HR Skill Level: " & Convert.ToString(Simulation.firm_Project_HR_Skillevel(PjctVu)) & vbNewLine
        ' Research projects carry no equipment, so their quality line is left out.
        If Simulation.firm_Project_Type(PjctVu) <> 7 Then
            pString = pString & "Equipment Quality: " & Convert.ToString(Simulation.firm_Project_Equipment_Quality(PjctVu)) & vbNewLine
        End If

        pString = pString & vbNewLine & vbNewLine
        pString = pString + dashes & vbNewLine & "Messages from project manager:"
        ' Appends every message slot from 1 to maxProjectMessages, each followed by a line break,
        ' so empty slots appear as blank lines.
        For i As Integer = 1 To Simulation.maxProjectMessages
            pString = pString & Simulation.firm_Project_Message(PjctVu, i) & vbNewLine
        Next

        ManageProjectsTextBox.Text = Me.pString

        ' From here pString holds the cash flow text; the detail text has already been handed to
        ' its box.
        pString = "Projected Quarterly Cash Flows" & vbNewLine _
            & dashes & vbNewLine

        ' deriveProjectFlows must run before the summary below, because it resets and then sets
        ' revenues, flows and DDnABenefit for this project; without the call those fields would
        ' still hold the previous project's figures.
        Me.pString = Me.pString + deriveProjectFlows(PjctVu) + vbNewLine _
            + dashes + vbNewLine

        ' Describing expected cash flows
        'Determine whether or not project relates to one that's already spent
        If Simulation.firm_Project_Active(PjctVu) Then
            ' Owned and active: production nets revenues, flows and the DD&A benefit; development
            ' uses flows alone. Exploration and research leave flows at 0, so their net comes from
            ' Quarterly_Cost instead.
            If Not (Simulation.firm_Project_Asset_Lease(PjctVu)) Then
                If (Simulation.firm_Project_Type(PjctVu) = 3) Or (Simulation.firm_Project_Type(PjctVu) = 6) Then
                    ' Example: revenues of 500,000, flows of -200,000 and a DD&A benefit of 30,000
                    ' give a net of 330,000.
                    net = revenues + flows + DDnABenefit
                    pString = pString + "Net cash flows " + String.Format("{0:#,#}", net) + vbNewLine
                ElseIf (Simulation.firm_Project_Type(PjctVu) = 2) Or (Simulation.firm_Project_Type(PjctVu) = 5) Then
                    ' For development, flows already includes fees, wages, the depreciation or
                    ' lease items and the drilling cost.
                    net = flows
                    pString = pString + "Net cash flows " + String.Format("{0:#,#}", net)
                Else
                    ' Multiplication binds first, so only the depreciation is scaled. With
                    ' depreciation 20,000 and incTxRt 0.3 this adds 6,000 to the quarterly cost.
                    pString = pString + "Net cash flows " + String.Format("{0:#,#}", Simulation.firm_Project_Quarterly_Cost(PjctVu) + Simulation.firm_Project_Quarterly_Depreciation(PjctVu) * incTxRt) + vbNewLine
                End If
            ElseIf Simulation.firm_Project_Asset_Lease(PjctVu) = True Then
                ' Leased and active: development again uses flows; every other type shows
                ' quarterly cost plus depreciation times incTxRt. Production does not get its
                ' revenue-based net here.
                If (Simulation.firm_Project_Type(PjctVu) = 2) Or (Simulation.firm_Project_Type(PjctVu) = 5) Then
                    net = flows
                    pString = pString + "Net cash flows " + String.Format("{0:#,#}", net)
                Else
                    ' For leased assets the depreciation is also scaled by incTxRt.
                    pString = pString + "Net cash flows " + String.Format("{0:#,#}", Simulation.firm_Project_Quarterly_Cost(PjctVu) + Simulation.firm_Project_Quarterly_Depreciation(PjctVu) * incTxRt) + vbNewLine
                End If
            End If
        ElseIf Not (Simulation.firm_Project_Active(PjctVu)) Then
            If Not (Simulation.firm_Project_Asset_Lease(PjctVu)) Then
                ' Inactive projects show the stored inactive-quarter cost instead of deriving one.
                pString = pString + "Net cash flows " + String.Format("{0:#,#}", Simulation.firm_Project_Quarterly_InctvCost(PjctVu)) + vbNewLine
            ElseIf Simulation.firm_Project_Asset_Lease(PjctVu) = True Then
                ' DDnABenefit is nonzero only when deriveProjectFlows took a production branch, so
                ' for other leased types this adds nothing to the inactive cost.
                pString = pString + "Net cash flows " + String.Format("{0:#,#}", Simulation.firm_Project_Quarterly_InctvCost(PjctVu) + DDnABenefit * incTxRt) + vbNewLine
            End If
        End If
        ' The cash flow box gets the whole rebuilt text, including the itemised lines from
        ' deriveProjectFlows.
        CashflowTextBox.Text = pString

        'Change displayed co-ordinates so that project is at center of screen
        'Set x-coordinate mouse
        If Simulation.firm_Project_Xlocation(PjctVu) < CInt(Int(Simulation.scx / 2)) Then
            ' Near the left edge the view stays at 0 and the cursor sits at the project's own X.
            ' With scx 40 and lx 200, X = 10 gives mapx 0 and mouseX 10.
            Simulation.mapx = 0
            Simulation.mouseX = Simulation.firm_Project_Xlocation(PjctVu)

        ElseIf Simulation.firm_Project_Xlocation(PjctVu) > Simulation.lx - Simulation.scx Then
            ' Past lx - scx the view is pinned to the right edge. With scx 40 and lx 200, X = 190
            ' gives mapx 160 and mouseX 30.
            Simulation.mapx = Simulation.lx - Simulation.scx
            Simulation.mouseX = Simulation.firm_Project_Xlocation(PjctVu) - Simulation.mapx
        Else
            ' Otherwise the view starts half a screen left of the project. With scx 40, X = 100
            ' gives mapx 80 and mouseX 20, the screen centre.
            Simulation.mapx = CInt(Simulation.firm_Project_Xlocation(PjctVu) - Int(Simulation.scx / 2))
            Simulation.mouseX = Simulation.firm_Project_Xlocation(PjctVu) - Simulation.mapx
        End If
        'Set y-coordinate mouse
        If Simulation.firm_Project_Ylocation(PjctVu) < CInt(Int(Simulation.scy / 2)) Then
            ' The vertical placement follows the same three cases, using scy and ly in place of
            ' scx and lx.
            Simulation.mapy = 0
            Simulation.mouseY = Simulation.firm_Project_Ylocation(PjctVu)
        ElseIf Simulation.firm_Project_Ylocation(PjctVu) > Simulation.ly - Simulation.scy Then
            Simulation.mapy = Simulation.ly - Simulation.scy
            Simulation.mouseY = Simulation.firm_Project_Ylocation(PjctVu) - Simulation.mapy
        Else
            Simulation.mapy = CInt(Simulation.firm_Project_Ylocation(PjctVu) - Int(Simulation.scy / 2))
            Simulation.mouseY = Simulation.firm_Project_Ylocation(PjctVu) - Simulation.mapy
        End If

        'Fit StautsToggleButton To State Of Project
        If Not (Simulation.firm_Project_Active(PjctVu)) Then
            ' The button caption names the action a click will take, the opposite of the current
            ' state.
            StatusToggleButton.Text = "Activate"
        Else
            StatusToggleButton.Text = "Deactivate"
        End If

        ' Development projects get the depth spinner, whose upper bound comes from the user's firm
        ' tech level; any level other than 0, 1 or 2 uses the level 3 limit.
        If (Simulation.firm_Project_Type(PjctVu) = 2) Or (Simulation.firm_Project_Type(PjctVu) = 5) Then
            'Enable the Drill Depth DropDown Menu
            Select Case (Simulation.firm_Techlevel(Simulation.firm_User))
                Case 0
                    maxTargetDepth = Simulation.maxDrillDepthTL0
                Case 1
                    maxTargetDepth = Simulation.maxDrillDepthTL1
                Case 2
                    maxTargetDepth = Simulation.maxDrillDepthTL2
                Case Else
                    maxTargetDepth = Simulation.maxDrillDepthTL3
            End Select
            'Disable the activate around production field
            ProPercentLabel.Visible = False
            ProNumericUpDown.Visible = False


            'Disable set product Button
            ProSetProductionButton.Visible = False

            ' Maximum is set before Minimum and Value on purpose. Raising Minimum above Maximum
            ' pulls Maximum up with it, and assigning a Value outside Minimum..Maximum throws. So
            ' TargetDepth is kept between the current well depth and the tech-level maximum.
            DevDepthNumericUpDown.Maximum = CDec(maxTargetDepth)

            ' The current well depth is the lowest allowed value, so the spinner cannot choose a
            ' target above the existing bottom of the well. The drilling cost in
            ' deriveProjectFlows is the rate times the target depth minus this depth.
            DevDepthNumericUpDown.Minimum = CDec(Simulation.land_WellDepth(Simulation.firm_Project_Xlocation(PjctVu), Simulation.firm_Project_Ylocation(PjctVu)))

            DevDepthNumericUpDown.Value = Math.Min(Math.Max(CDec(Simulation.firm_Project_TargetDepth(PjctVu)), DevDepthNumericUpDown.Minimum), DevDepthNumericUpDown.Maximum)

            ' The label ends with "Target Depth: " so it reads as a caption for the spinner beside
            ' it.
            wellDepthString = "Current well depth is " & Convert.ToString(Simulation.land_WellDepth(Simulation.firm_Project_Xlocation(PjctVu), Simulation.firm_Project_Ylocation(PjctVu))) & " feet.  Target Depth: "
            DevWellDepthLabel.Text = wellDepthString
            DevDepthNumericUpDown.Visible = True
            DevWellDepthLabel.Visible = True
            DevDepthSetButton.Visible = True
        ElseIf (Simulation.firm_Project_Type(PjctVu) = 3) Or (Simulation.firm_Project_Type(PjctVu) = 6) Then
            ' Production projects hide the depth controls and show the production rate spinner and
            ' its button in their place.
            DevDepthNumericUpDown.Visible = False
            DevWellDepthLabel.Visible = False
            DevDepthSetButton.Visible = False

            wellDepthString = "Set rate of production"
            DevWellDepthLabel.Text = wellDepthString
            ProNumericUpDown.Visible = True
            ProPercentLabel.Visible = True
            ProSetProductionButton.Visible = True
            ' TargetProd is a fraction, shown as a whole percent. Rounding after the multiply
            ' shows 0.57, which is 56.99999999999999 * 100 in Double, as 57.
            ' The spinner only accepts 50 to 110, so setting Value throws
            ' ArgumentOutOfRangeException unless TargetProd lies between 0.50 and 1.10.
            ProNumericUpDown.Value = CDec(Math.Round(Simulation.firm_Project_TargetProd(PjctVu) * 100))
        Else
            ' Exploration, research and any other type show neither control set.
            ProPercentLabel.Visible = False
            ProNumericUpDown.Visible = False
            ProSetProductionButton.Visible = False
            DevDepthNumericUpDown.Visible = False
            DevWellDepthLabel.Visible = False
            DevDepthSetButton.Visible = False

        End If


    End Sub

    ''' <summary>
    ''' Moving past the last project wraps round to the first.
    ''' </summary>
    Private Sub NextProjectButton_Click(sender As Object, e As EventArgs) Handles NextProjectButton.Click
        If CurrentProjectView = totalUserProjects Then
            CurrentProjectView = 1
        Else
            CurrentProjectView = CurrentProjectView + 1
        End If
        updateProjectScreen(userProjects(CurrentProjectView))
    End Sub

    ''' <summary>
    ''' Moving back from the first project wraps round to the last.
    ''' </summary>
    Private Sub PreviousProjectButton_Click(sender As Object, e As EventArgs) Handles PreviousProjectButton.Click
        If CurrentProjectView = 1 Then
            CurrentProjectView = totalUserProjects
        Else
            CurrentProjectView = CurrentProjectView - 1
        End If


        updateProjectScreen(userProjects(CurrentProjectView))
    End Sub

    Private Sub ManageProjectsForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' A depth typed into the visible spinner is saved on close even without pressing the Set
        ' button; Convert.ToInt32 rounds a Decimal to the nearest whole number, ties to even.
        If DevDepthNumericUpDown.Visible = True Then
            Simulation.firm_Project_TargetDepth(userProjects(CurrentProjectView)) = Convert.ToInt32(DevDepthNumericUpDown.Value)
        End If

        ' Disposing releases the form's controls, so an instance cannot be shown again once
        ' closed.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the itemised cash flow text, with costs made negative by -1 *. As a side effect it
    ''' sets revenues, flows and DDnABenefit, which are reset to 0 first; DDnABenefit is set again
    ''' only in the production branches.
    ''' </summary>
    Function deriveProjectFlows(ByVal pj As Integer)
        ' Each Case writes the itemised lines for one project type. Costs appear negative through
        ' -1 *, and benefits positive through Math.Abs or plain products. Only the development and
        ' production cases fill flows, and only production sets revenues and DDnABenefit, so
        ' exploration and research return text alone.
        Dim offshoreTrue As Boolean = True
        Dim distance As Integer
        Dim newString As String = ""
        revenues = 0
        flows = 0
        DDnABenefit = 0
        Select Case Simulation.firm_Project_Type(pj)
            Case 1
                distance = Simulation.cityDistanceFrom(Simulation.firm_Project_Xlocation(pj), Simulation.firm_Project_Ylocation(pj))
                ' For exploration the fee, wages and tax items are display lines only; none of
                ' them reaches flows.
                newString = "Consignment fees " & String.Format("{0:#,#}", -1 * (lndUseFeeBcost - distance * lnduseFeeIcost)) & vbNewLine

                If Simulation.firm_Project_Active(pj) Then
                    newString = newString & "Wages " & String.Format("{0:#,#}", -1 * (expHRBcost + Simulation.firm_Project_HR_Skillevel(pj) * expHRIcost)) & vbNewLine
                End If

                If Not (Simulation.firm_Project_Asset_Lease(pj)) Then
                    If (Simulation.firm_Project_Asset_Life(pj) > 0) And (Simulation.firm_Project_Active(pj)) Then
                        ' Math.Abs keeps the benefit positive whatever the sign of the stored
                        ' depreciation; the value is rounded to 2 places before formatting.
                        newString = newString & "Depreciation Tax Benefit " & String.Format("{0:#,#}", Math.Abs(Math.Round(Simulation.firm_Project_Quarterly_Depreciation(pj) * incTxRt, 2))) & vbNewLine
                    End If
                ElseIf Simulation.firm_Project_Asset_Lease(pj) = True Then
                    ' The lease payment is base plus quality times increment, divided by 56 and
                    ' rounded to 2 places. With 100,000 + 2 * 10,000 = 120,000 that is 2,142.86,
                    ' shown as -2,143; its tax benefit at 0.3 is about 642.86.
                    newString = newString & "Equipment Lease Payment " & String.Format("{0:#,#}", -1 * Math.Round(((onshExpEqptBcost + Simulation.firm_Project_Equipment_Quality(pj) * onshExpEqptIcost) / 56), 2)) & vbNewLine
                    newString = newString & "Tax Benefit From Lease " & String.Format("{0:#,#}", Math.Abs(Math.Round((onshExpEqptBcost + Simulation.firm_Project_Equipment_Quality(pj) * onshExpEqptIcost) / 56 * incTxRt, 2))) & vbNewLine

                End If

            Case 2
                distance = Simulation.cityDistanceFrom(Simulation.firm_Project_Xlocation(pj), Simulation.firm_Project_Ylocation(pj))
                ' The development fee is the plain consignment fee times the development multiple,
                ' for example -8,000 * 3 = -24,000, and the same figure starts flows.
                newString = "Consignment fees " & String.Format("{0:#,#}", -1 * (lndUseFeeBcost - distance * lnduseFeeIcost) * Simulation.developmentConsignmentFeeMultiple) & vbNewLine
                flows = -1 * (lndUseFeeBcost - distance * lnduseFeeIcost) * Simulation.developmentConsignmentFeeMultiple
                If Simulation.firm_Project_Active(pj) Then
                    newString = newString & "Wages " & String.Format("{0:#,#}", -1 * (devHRBcostOnsh + Simulation.firm_Project_HR_Skillevel(pj) * devHRIcostOnsh)) & vbNewLine
                    ' Wages count only while the project is active; an inactive development
                    ' project still pays the consignment fee.
                    flows = flows + -1 * (devHRBcostOnsh + Simulation.firm_Project_HR_Skillevel(pj) * devHRIcostOnsh)
                End If

                If Not (Simulation.firm_Project_Asset_Lease(pj)) Then
                    If (Simulation.firm_Project_Asset_Life(pj) > 0) And (Simulation.firm_Project_Active(pj)) Then
                        newString = newString & "Depreciation Tax Benefit " & String.Format("{0:#,#}", Math.Abs(Math.Round(Simulation.firm_Project_Quarterly_Depreciation(pj) * incTxRt, 2))) & vbNewLine
                        flows = flows + Math.Abs(Math.Round(Simulation.firm_Project_Quarterly_Depreciation(pj) * incTxRt, 2))
                    End If
                ElseIf Simulation.firm_Project_Asset_Lease(pj) = True Then
                    ' Development lease payments use the onshore development equipment terms
                    ' divided by 32. The payment and its tax benefit are both added to flows, so
                    ' the net lease charge is the payment times (1 - incTxRt).
                    newString = newString & "Equipment Lease Payment " & String.Format("{0:#,#}", -1 * Math.Round(((devEQBcostOnsh + Simulation.firm_Project_Equipment_Quality(pj) * devEQIcostOnsh) / 32), 2)) & vbNewLine
                    newString = newString & "Tax Benefit From Lease " & String.Format("{0:#,#}", Math.Abs(Math.Round((devEQBcostOnsh + Simulation.firm_Project_Equipment_Quality(pj) * devEQIcostOnsh) / 32 * incTxRt, 2))) & vbNewLine
                    flows = flows + -1 * Math.Round(((devEQBcostOnsh + Simulation.firm_Project_Equipment_Quality(pj) * devEQIcostOnsh) / 32), 2)
                    flows = flows + Math.Abs(Math.Round((devEQBcostOnsh + Simulation.firm_Project_Equipment_Quality(pj) * devEQIcostOnsh) / 32 * incTxRt, 2))

                End If
                ' The drilling line is shown only when the cost is nonzero, but the next line adds
                ' it to flows in every case. With a rate of 100, a target of 8,000 and a well at
                ' 5,000, the cost is -300,000.
                If (-1 * Simulation.drillCostOnshore * (Simulation.firm_Project_TargetDepth(pj) - Simulation.land_WellDepth(Simulation.firm_Project_Xlocation(pj), Simulation.firm_Project_Ylocation(pj)))) <> 0 Then
                    newString = newString & "Drilling Cost " & String.Format("{0:#,#}", -1 * Simulation.drillCostOnshore * (Simulation.firm_Project_TargetDepth(pj) - Simulation.land_WellDepth(Simulation.firm_Project_Xlocation(pj), Simulation.firm_Project_Ylocation(pj)))) & vbNewLine
                End If
                flows = flows + -1 * Simulation.drillCostOnshore * (Simulation.firm_Project_TargetDepth(pj) - Simulation.land_WellDepth(Simulation.firm_Project_Xlocation(pj), Simulation.firm_Project_Ylocation(pj)))

            Case 3
                distance = Simulation.cityDistanceFrom(Simulation.firm_Project_Xlocation(pj), Simulation.firm_Project_Ylocation(pj))

                ' Only deposit types 1 and 2 produce lines; any other type returns an empty string
                ' with revenues and flows left at 0.
                If Simulation.land_Deposit_type(Simulation.firm_Project_Xlocation(pj), Simulation.firm_Project_Ylocation(pj)) = 1 Then
                    'Oil -- natural gas reserve specified in barrels equivalent
                    newString = newString & "Revenues " & String.Format("{0:#,#}", (Simulation.gasPrice * Simulation.firm_Project_GasProduced(pj) * Simulation.natGasbyprodRatio * Simulation.firm_Project_TargetProd(pj) + Simulation.oilPrice * Simulation.firm_Project_OilProduced(pj) * Simulation.firm_Project_TargetProd(pj))) & vbNewLine
                    ' Oil revenue adds by-product gas, gas produced times the ratio times
                    ' gasPrice, to oil produced times oilPrice, both scaled by TargetProd. With
                    ' oilPrice 50, 10,000 barrels and TargetProd 0.9, the oil part is 450,000.
                    revenues = Simulation.gasPrice * Simulation.firm_Project_GasProduced(pj) * Simulation.natGasbyprodRatio * Simulation.firm_Project_TargetProd(pj) + Simulation.oilPrice * Simulation.firm_Project_OilProduced(pj) * Simulation.firm_Project_TargetProd(pj)


                    newString = newString & "Consignment fees " & String.Format("{0:#,#}", -1 * (lndUseFeeBcost - distance * lnduseFeeIcost)) & vbNewLine
                    newString = newString & "Wages " & String.Format("{0:#,#}", -1 * (Simulation.firm_Project_HR_Skillevel(pj) * proHRIcostOnsh + proHRBcostOnsh)) & vbNewLine

                    'Dependent on production in barrels
                    newString = newString & "Lifting and transportation costs" & String.Format("{0:#,#}", -1 * (Simulation.firm_Project_OilProduced(pj) * liftcostOnShore * Simulation.firm_Project_TargetProd(pj))) & vbNewLine

                    'Dependent on production in barrels
                    newString = newString & "DD & A tax benefit " & String.Format("{0:#,#}", (Simulation.firm_Project_OilProduced(pj) * Simulation.firm_Project_TargetProd(pj) * Simulation.firm_Project_Quarterly_Depreciation(pj) * incTxRt)) & vbNewLine
                    newString = newString & "DD & A per 1000 barrels/mcf" & String.Format("{0:#,#}", Simulation.firm_Project_Quarterly_Depreciation(pj) * 1000) & vbNewLine

                    ' Here Quarterly_Depreciation works as a per-unit rate, and the line above
                    ' shows it per 1000 units. With 10,000 barrels, TargetProd 0.9, rate 2 and
                    ' incTxRt 0.3, the benefit is 5,400.
                    DDnABenefit = Simulation.firm_Project_OilProduced(pj) * Simulation.firm_Project_TargetProd(pj) * Simulation.firm_Project_Quarterly_Depreciation(pj) * incTxRt

                    ' flows is assigned rather than added to, and wages count whether or not the
                    ' project is active; the benefit stays in DDnABenefit so updateProjectScreen
                    ' can add it to the net separately.
                    flows = -1 * (lndUseFeeBcost - distance * lnduseFeeIcost) + -1 * (Simulation.firm_Project_HR_Skillevel(pj) * proHRIcostOnsh + proHRBcostOnsh) + -1 * (Simulation.firm_Project_OilProduced(pj) * liftcostOnShore * Simulation.firm_Project_TargetProd(pj))

                ElseIf Simulation.land_Deposit_type(Simulation.firm_Project_Xlocation(pj), Simulation.firm_Project_Ylocation(pj)) = 2 Then
                    'Gas reserve specified in Mcf 

                    newString = newString & "Revenues " & String.Format("{0:#,#}", Simulation.gasPrice * Simulation.firm_Project_GasProduced(pj) * Simulation.firm_Project_TargetProd(pj)) & vbNewLine
                    ' Gas deposits earn only gasPrice times GasProduced times TargetProd; no
                    ' by-product ratio is applied.
                    revenues = Simulation.gasPrice * Simulation.firm_Project_GasProduced(pj) * Simulation.firm_Project_TargetProd(pj)


                    newString = newString & "Consignment fees " & String.Format("{0:#,#}", -1 * (lndUseFeeBcost - distance * lnduseFeeIcost)) & vbNewLine
                    newString = newString & "Wages " & String.Format("{0:#,#}", -1 * (Simulation.firm_Project_HR_Skillevel(pj) * proHRIcostOnsh + proHRBcostOnsh)) & vbNewLine

                    'Dependent on production in mcf
                    newString = newString & "Lifting and transportation costs" & String.Format("{0:#,#}", -1 * (Simulation.firm_Project_GasProduced(pj) * liftcostOnshoreGas * Simulation.firm_Project_TargetProd(pj))) & vbNewLine

                    'Dependent on production in mcf
                    newString = newString & "DD & A tax benefit " & String.Format("{0:#,#}", (Simulation.firm_Project_GasProduced(pj) * Simulation.firm_Project_TargetProd(pj) * Simulation.firm_Project_Quarterly_Depreciation(pj) * incTxRt)) & vbNewLine
                    newString = newString & "DD & A per 1000 barrels/mcf" & String.Format("{0:#,#}", Simulation.firm_Project_Quarterly_Depreciation(pj) * 1000) & vbNewLine

                    DDnABenefit = Simulation.firm_Project_GasProduced(pj) * Simulation.firm_Project_TargetProd(pj) * Simulation.firm_Project_Quarterly_Depreciation(pj) * incTxRt

                    ' Same structure as the oil branch, with the gas lift rate applied to
                    ' GasProduced.
                    flows = -1 * (lndUseFeeBcost - distance * lnduseFeeIcost) + -1 * (Simulation.firm_Project_HR_Skillevel(pj) * proHRIcostOnsh + proHRBcostOnsh) + -1 * (Simulation.firm_Project_GasProduced(pj) * liftcostOnshoreGas * Simulation.firm_Project_TargetProd(pj))
                End If

            Case 4
                distance = Simulation.cityDistanceFrom(Simulation.firm_Project_Xlocation(pj), Simulation.firm_Project_Ylocation(pj))
                ' Off-shore exploration uses the off-shore equipment terms, but the fee, wages and
                ' tax lines are built exactly as for type 1, and flows stays 0.
                newString = "Consignment fees " & String.Format("{0:#,#}", -1 * (lndUseFeeBcost - distance * lnduseFeeIcost)) & vbNewLine

                If Simulation.firm_Project_Active(pj) Then
                    newString = newString & "Wages " & String.Format("{0:#,#}", -1 * (expHRBcost + Simulation.firm_Project_HR_Skillevel(pj) * expHRIcost)) & vbNewLine
                End If

                If Not (Simulation.firm_Project_Asset_Lease(pj)) Then
                    If (Simulation.firm_Project_Asset_Life(pj) > 0) And (Simulation.firm_Project_Active(pj)) Then
                        newString = newString & "Depreciation Tax Benefit " & String.Format("{0:#,#}", Math.Abs(Math.Round(Simulation.firm_Project_Quarterly_Depreciation(pj) * incTxRt, 2))) & vbNewLine
                    End If
                ElseIf Simulation.firm_Project_Asset_Lease(pj) = True Then
                    newString = newString & "Equipment Lease Payment " & String.Format("{0:#,#}", -1 * Math.Round(((offshExpEqptBcost + Simulation.firm_Project_Equipment_Quality(pj) * offshExpEqptIcost) / 56), 2)) & vbNewLine
                    newString = newString & "Tax Benefit From Lease " & String.Format("{0:#,#}", Math.Abs(Math.Round((offshExpEqptBcost + Simulation.firm_Project_Equipment_Quality(pj) * offshExpEqptIcost) / 56 * incTxRt, 2))) & vbNewLine
                End If

            Case 5
                distance = Simulation.cityDistanceFrom(Simulation.firm_Project_Xlocation(pj), Simulation.firm_Project_Ylocation(pj))
                newString = "Consignment fees " & String.Format("{0:#,#}", -1 * (lndUseFeeBcost - distance * lnduseFeeIcost) * Simulation.developmentConsignmentFeeMultiple) & vbNewLine
                ' Mirrors type 2, with the off-shore wage, equipment and drilling rates.
                flows = -1 * (lndUseFeeBcost - distance * lnduseFeeIcost) * Simulation.developmentConsignmentFeeMultiple
                If Simulation.firm_Project_Active(pj) Then
                    newString = newString & "Wages " & String.Format("{0:#,#}", -1 * (devHRBcostOffsh + Simulation.firm_Project_HR_Skillevel(pj) * devHRIcostOffsh)) & vbNewLine
                    flows = flows + -1 * (devHRBcostOffsh + Simulation.firm_Project_HR_Skillevel(pj) * devHRIcostOffsh)
                End If

                If Not (Simulation.firm_Project_Asset_Lease(pj)) Then
                    If (Simulation.firm_Project_Asset_Life(pj) > 0) And (Simulation.firm_Project_Active(pj)) Then
                        newString = newString & "Depreciation Tax Benefit " & String.Format("{0:#,#}", Math.Abs(Math.Round(Simulation.firm_Project_Quarterly_Depreciation(pj) * incTxRt, 2))) & vbNewLine
                        flows = flows + Math.Abs(Math.Round(Simulation.firm_Project_Quarterly_Depreciation(pj) * incTxRt, 2))
                    End If
                ElseIf Simulation.firm_Project_Asset_Lease(pj) = True Then
                    newString = newString & "Equipment Lease Payment " & String.Format("{0:#,#}", -1 * Math.Round(((devEQBcostOffsh + Simulation.firm_Project_Equipment_Quality(pj) * devEQIcostOffsh) / 32), 2)) & vbNewLine
                    newString = newString & "Tax Benefit From Lease " & String.Format("{0:#,#}", Math.Abs(Math.Round((devEQBcostOffsh + Simulation.firm_Project_Equipment_Quality(pj) * devEQIcostOffsh) / 32 * incTxRt, 2))) & vbNewLine
                    flows = flows + -1 * Math.Round(((devEQBcostOffsh + Simulation.firm_Project_Equipment_Quality(pj) * devEQIcostOffsh) / 32), 2)
                    flows = flows + Math.Abs(Math.Round((devEQBcostOffsh + Simulation.firm_Project_Equipment_Quality(pj) * devEQIcostOffsh) / 32 * incTxRt, 2))
                End If
                ' As on-shore, the drilling cost goes into flows even when the line is not shown;
                ' it is zero when the target equals the current depth.
                If (-1 * Simulation.drillCostOffshore * (Simulation.firm_Project_TargetDepth(pj) - Simulation.land_WellDepth(Simulation.firm_Project_Xlocation(pj), Simulation.firm_Project_Ylocation(pj)))) <> 0 Then
                    newString = newString & "Drilling Cost " & String.Format("{0:#,#}", -1 * Simulation.drillCostOffshore * (Simulation.firm_Project_TargetDepth(pj) - Simulation.land_WellDepth(Simulation.firm_Project_Xlocation(pj), Simulation.firm_Project_Ylocation(pj)))) & vbNewLine
                End If
                flows = flows + -1 * Simulation.drillCostOffshore * (Simulation.firm_Project_TargetDepth(pj) - Simulation.land_WellDepth(Simulation.firm_Project_Xlocation(pj), Simulation.firm_Project_Ylocation(pj)))


            Case 6
                'Off-shore Production
                distance = Simulation.cityDistanceFrom(Simulation.firm_Project_Xlocation(pj), Simulation.firm_Project_Ylocation(pj))
                ' Mirrors type 3 with the off-shore wage and lift rates. newString is restarted
                ' here, which is the same as appending, since it is empty at this point.
                If Simulation.land_Deposit_type(Simulation.firm_Project_Xlocation(pj), Simulation.firm_Project_Ylocation(pj)) = 1 Then
                    'Oil -- natural gas reserve specified in barrels equivalent
                    newString = "Revenues " & String.Format("{0:#,#}", (Simulation.gasPrice * Simulation.firm_Project_GasProduced(pj) * Simulation.natGasbyprodRatio * Simulation.firm_Project_TargetProd(pj) + Simulation.oilPrice * Simulation.firm_Project_OilProduced(pj) * Simulation.firm_Project_TargetProd(pj))) & vbNewLine
                    revenues = Simulation.gasPrice * Simulation.firm_Project_GasProduced(pj) * Simulation.natGasbyprodRatio * Simulation.firm_Project_TargetProd(pj) + Simulation.oilPrice * Simulation.firm_Project_OilProduced(pj) * Simulation.firm_Project_TargetProd(pj)
                    newString = newString & "Consignment fees " & String.Format("{0:#,#}", -1 * (lndUseFeeBcost - distance * lnduseFeeIcost)) & vbNewLine
                    newString = newString & "Wages " & String.Format("{0:#,#}", -1 * (Simulation.firm_Project_HR_Skillevel(pj) * proHRIcostOffsh + proHRBcostOffsh)) & vbNewLine
                    newString = newString & "Lifting and transportation costs" & String.Format("{0:#,#}", -1 * (Simulation.firm_Project_OilProduced(pj) * liftcostOffshore * Simulation.firm_Project_TargetProd(pj))) & vbNewLine
                    newString = newString & "DD & A tax benefit " & String.Format("{0:#,#}", (Simulation.firm_Project_OilProduced(pj) * Simulation.firm_Project_TargetProd(pj) * Simulation.firm_Project_Quarterly_Depreciation(pj) * incTxRt)) & vbNewLine
                    newString = newString & "DD & A per 1000 barrels/mcf" & String.Format("{0:#,#}", Simulation.firm_Project_Quarterly_Depreciation(pj) * 1000) & vbNewLine

                    DDnABenefit = Simulation.firm_Project_OilProduced(pj) * Simulation.firm_Project_TargetProd(pj) * Simulation.firm_Project_Quarterly_Depreciation(pj) * incTxRt

                    ' flows is again overwritten with fee, wages and lift cost only.
                    flows = -1 * (lndUseFeeBcost - distance * lnduseFeeIcost) + -1 * (Simulation.firm_Project_HR_Skillevel(pj) * proHRIcostOffsh + proHRBcostOffsh) + -1 * (Simulation.firm_Project_OilProduced(pj) * liftcostOffshore * Simulation.firm_Project_TargetProd(pj))
                ElseIf Simulation.land_Deposit_type(Simulation.firm_Project_Xlocation(pj), Simulation.firm_Project_Ylocation(pj)) = 2 Then
                    'Gas reserve specified in Mcf 
                    newString = "Revenues " & String.Format("{0:#,#}", Simulation.gasPrice * Simulation.firm_Project_GasProduced(pj) * Simulation.firm_Project_TargetProd(pj)) & vbNewLine
                    revenues = Simulation.gasPrice * Simulation.firm_Project_GasProduced(pj) * Simulation.firm_Project_TargetProd(pj)
                    newString = newString & "Consignment fees " & String.Format("{0:#,#}", -1 * (lndUseFeeBcost - distance * lnduseFeeIcost)) & vbNewLine
                    newString = newString & "Wages " & String.Format("{0:#,#}", -1 * (Simulation.firm_Project_HR_Skillevel(pj) * proHRIcostOffsh + proHRBcostOffsh)) & vbNewLine
                    newString = newString & "Lifting and transportation costs" & String.Format("{0:#,#}", -1 * (Simulation.firm_Project_GasProduced(pj) * liftcostOffshoreGas * Simulation.firm_Project_TargetProd(pj))) & vbNewLine
                    newString = newString & "DD & A tax benefit " & String.Format("{0:#,#}", (Simulation.firm_Project_GasProduced(pj) * Simulation.firm_Project_TargetProd(pj) * Simulation.firm_Project_Quarterly_Depreciation(pj) * incTxRt)) & vbNewLine
                    newString = newString & "DD & A per 1000 barrels/mcf" & String.Format("{0:#,#}", Simulation.firm_Project_Quarterly_Depreciation(pj) * 1000) & vbNewLine

                    DDnABenefit = Simulation.firm_Project_GasProduced(pj) * Simulation.firm_Project_TargetProd(pj) * Simulation.firm_Project_Quarterly_Depreciation(pj) * incTxRt

                    flows = -1 * (lndUseFeeBcost - distance * lnduseFeeIcost) + -1 * (Simulation.firm_Project_HR_Skillevel(pj) * proHRIcostOffsh + proHRBcostOffsh) + -1 * (Simulation.firm_Project_GasProduced(pj) * liftcostOffshoreGas * Simulation.firm_Project_TargetProd(pj))
                End If

            Case 7
                'Research
                'Research overhead is fixed cost - cost to both lease and own

                distance = Simulation.cityDistanceFrom(Simulation.firm_Project_Xlocation(pj), Simulation.firm_Project_Ylocation(pj))

                If Simulation.firm_Project_Active(pj) Then
                    ' Research wages appear only while active; an inactive owned research project
                    ' produces no lines at all.
                    newString = "Wages" & String.Format("{0:#,#}", -1 * (resHRBcost + Simulation.firm_Project_HR_Skillevel(pj) * resHRIcost)) & vbNewLine

                End If

                If Not (Simulation.firm_Project_Asset_Lease(pj)) Then
                    If (Simulation.firm_Project_Asset_Life(pj) > 0) And (Simulation.firm_Project_Active(pj)) Then
                        newString = newString & "Depreciation Tax Benefit " & String.Format("{0:#,#}", Math.Abs(Math.Round(Simulation.firm_Project_Quarterly_Depreciation(pj) * incTxRt, 2))) & vbNewLine
                    End If
                ElseIf Simulation.firm_Project_Asset_Lease(pj) = True Then
                    ' The funding line is quarterly cost plus wages plus the lab lease rounded to
                    ' a whole number. With resBuildingCost 1,600,000 the lease is 10,000 a quarter
                    ' and its tax benefit at 0.3 is 3,000.
                    newString = newString & "R&D Funding" & String.Format("{0:#,#}", Simulation.firm_Project_Quarterly_Cost(pj) + (resHRBcost + Simulation.firm_Project_HR_Skillevel(pj) * resHRIcost) + Math.Round(resBuildingCost / 160, 0)) & vbNewLine
                    newString = newString & "Laboratory Lease Payment " & String.Format("{0:#,#}", -1 * Math.Round(resBuildingCost / 160, 2)) & vbNewLine
                    newString = newString & "Tax Benefit From Lease " & String.Format("{0:#,#}", (Math.Abs(Math.Round(resBuildingCost / 160, 2))) * incTxRt) & vbNewLine
                End If

        End Select

        ' With no As clause the function returns Object; updateProjectScreen joins it into the
        ' text with +.
        Return newString
    End Function

    Private Sub StatusToggleButton_Click(sender As Object, e As EventArgs) Handles StatusToggleButton.Click
        ' Flips the active flag and redraws at once, so the caption and cash flow lines follow the
        ' new state.
        If Simulation.firm_Project_Active(userProjects(CurrentProjectView)) Then
            Simulation.firm_Project_Active(userProjects(CurrentProjectView)) = False

            updateProjectScreen(userProjects(CurrentProjectView))
        Else
            Simulation.firm_Project_Active(userProjects(CurrentProjectView)) = True

            updateProjectScreen(userProjects(CurrentProjectView))
        End If

        ' In click-select mode the form closes after one toggle.
        If Simulation.clickSelect Then
            Me.Dispose()
        End If
    End Sub

    Private Sub AbandonButton_Click(sender As Object, e As EventArgs) Handles AbandonButton.Click
        ' Owned assets can always be abandoned. A lease can be cancelled only when its existence
        ' count is above 8, or when it belongs to a research project; otherwise the user is told
        ' and the method stops before asking.
        If (Simulation.firm_Project_Asset_Lease(userProjects(CurrentProjectView))) Then
            If Simulation.firm_Project_Existence(userProjects(CurrentProjectView)) > 8 Then
                'Lease has been going at least for two years, so it's ok to cancel
            ElseIf Simulation.firm_Project_Asset_Lease(userProjects(CurrentProjectView)) And Simulation.firm_Project_Type(userProjects(CurrentProjectView)) = 7 Then
                ' No lease cancellation issues in the context of research
            Else
                MsgBox("Leases can only be cancelled after the first two years of the contract.")
                Exit Sub
            End If
        End If
        messageValue = MessageBox.Show("Should you abandon, assets you own will be sold at book value." & vbNewLine & "Are you sure you want to abandon this project?", "Abandon Project", MessageBoxButtons.YesNo)

        ' On Yes, owned assets return their book value both to the asset sales cash flow and to
        ' the firm's cash; leased assets return nothing.
        If messageValue = 6 Then
            'Transfer assets to cash flow
            If Not (Simulation.firm_Project_Asset_Lease(userProjects(CurrentProjectView))) Then
                Simulation.cashFlows_IA_AssetSales(Simulation.firm_User) += Simulation.firm_Project_Asset_Bookvalue(userProjects(CurrentProjectView))
                Simulation.firm_Cash(Simulation.firm_User) = Simulation.firm_Cash(Simulation.firm_User) + Simulation.firm_Project_Asset_Bookvalue(userProjects(CurrentProjectView))

            End If

            ' The project is reinitialised before the list is rebuilt, so findUserProjects only
            ' finds it again if its owner still equals firm_User.
            Simulation.projectReinitialize(userProjects(CurrentProjectView))
            findUserProjects()

            If Simulation.clickSelect Then
                Me.Dispose()
            End If
            ' Disposed by the line above, or by findUserProjects when no project is left.
            If IsDisposed Then Exit Sub
            ' After an abandon the view goes back to the first remaining project.
            updateProjectScreen(userProjects(1))
        Else
            'nothing. Do not leave form, continue with changes.
        End If

    End Sub

    ''' <summary>
    ''' Scans every project slot from 1 to 5000 in order, so userProjects lists the user's projects
    ''' in ascending index order.
    ''' </summary>
    Sub findUserProjects()
        totalUserProjects = 0
        For i As Integer = 1 To 5000
            If Simulation.firm_Project_Owner(i) = Simulation.firm_User Then
                totalUserProjects = totalUserProjects + 1
                userProjects(totalUserProjects) = i

                ' Records the list position of the project clicked on the map, so click-select
                ' mode opens on that project.
                If Simulation.clickProject = userProjects(totalUserProjects) Then
                    CurrentProjectView = totalUserProjects
                End If
            End If
        Next
        ' With no owned projects the form disposes itself; callers check IsDisposed before
        ' drawing.
        If totalUserProjects = 0 Then
            MsgBox("No active projects.")
            Me.Dispose()
        Else
            ' Outside click-select mode every rebuild returns the view to the first project.
            If Not (Simulation.clickSelect) Then
                CurrentProjectView = 1
            End If
        End If

    End Sub

    Private Sub DevDepthNumericUpDown_ValueChanged(sender As Object, e As EventArgs) Handles DevDepthNumericUpDown.ValueChanged

    End Sub

    Private Sub DevDepthSetButton_Click(sender As Object, e As EventArgs) Handles DevDepthSetButton.Click
        ' Saves the spinner depth as the new target and redraws, so the drilling cost and net flow
        ' reflect it.
        Simulation.firm_Project_TargetDepth(userProjects(CurrentProjectView)) = Convert.ToInt32(DevDepthNumericUpDown.Value)
        updateProjectScreen(userProjects(CurrentProjectView))
    End Sub

    Private Sub ProSetProductionButton_Click(sender As Object, e As EventArgs) Handles ProSetProductionButton.Click
        ' The spinner shows a whole percent and the Simulation stores a fraction, so 85 is saved
        ' as 0.85; the division is done in Decimal before converting to Double.
        Dim newproData As Double = System.Convert.ToDouble(ProNumericUpDown.Value / 100)
        Simulation.firm_Project_TargetProd(userProjects(CurrentProjectView)) = newproData

        updateProjectScreen(userProjects(CurrentProjectView))
    End Sub
End Class
