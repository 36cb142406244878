''' <summary>
''' Sets up a new exploration project in the Simulation module's arrays at index
''' Simulation.new_Project. On load it classifies the map cell as on-shore or off-shore, picks the
''' matching equipment costs, and offers to reuse idle equipment from an inactive project of the
''' same type that the user owns. Each change to the HR or equipment spinners, each switch between
''' lease and own, and each click on the form reruns updateCostSheet. That method rebuilds the
''' quarterly cash-flow rows in costDesc and costAmt and sets quarterlyOutflows, initialOutflows and
''' depreciationFlow. Button2 checks the user's cash and commits those figures to Simulation,
''' Button1 or closing the form reinitializes the slot instead, and ExportButton copies the same
''' rows into a new Excel sheet.
''' </summary>
Public Class NewExplorationForm

    ''' <summary>
    ''' Late-bound Excel COM objects, created only when the cost sheet is exported.
    ''' </summary>
    Private obj_Excel, obj_Book, obj_Sheet As Object
    ''' <summary>
    ''' Parallel arrays of cost-sheet rows, used from index 1; updateCostSheet fills them and the
    ''' export reads them back, stopping at the first empty description.
    ''' </summary>
    Private costDesc(10) As String
    Private costAmt(10) As Double

    ''' <summary>
    ''' These are copied from Simulation once, when the form is constructed, so changes made to the
    ''' Simulation values while the form is open are not seen here.
    ''' </summary>
    Public expHRBcost As Integer = Simulation.expHRBcost
    Public expHRIcost As Integer = Simulation.expHRIcost
    Public onshExpEqptBcost As Integer = Simulation.onshExpEqptBcost
    Public onshExpEqptIcost As Integer = Simulation.onshExpEqptIcost
    Public offshExpEqptBcost As Integer = Simulation.offshExpEqptBcost
    Public offshExpEqptIcost As Integer = Simulation.offshExpEqptIcost
    Public lndUseFeeBcost As Double = Simulation.lndUseFeeBcost
    Public lnduseFeeIcost As Double = Simulation.lndUseFeeIcost
    Public riskFreeRt As Double = Simulation.riskFreeRt
    Public incTxRt As Double = Simulation.incTaxRt

    ''' <summary>
    ''' Set by updateCostSheet and read by Button2_Click, so they always hold the figures from the
    ''' last recalculation; every control handler recalculates before the user can accept.
    ''' </summary>
    Private quarterlyOutflows As Double
    Private initialOutflows As Double
    Private leaseCost As Double
    Private eqptBaseCost As Double
    Private eqptIncCost As Double
    Private geostring As String
    Private climatestring As String
    Private messageString As String
    Private messageValue As Integer
    Private iteration As Integer
    ''' <summary>
    ''' Changed only by the reuse search in the Load handler; identifierOldAssets keeps the donor
    ''' project's index so that slot can be reinitialized once the new project is accepted.
    ''' </summary>
    Private newAssetsRequired As Boolean = True
    Private usingOldAssets As Boolean = False
    Private identifierOldAssets As Integer = 0
    Private depreciationFlow As Double = 0
    Private centerx As Integer
    Private centery As Integer
    Private pjctCurrent As Integer = Simulation.new_Project

    Private Sub NewExplorationForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Simulation.projectReinitialize(Simulation.new_Project)
        Me.Dispose()
    End Sub

    Private Sub NewExplorationForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The Export button sits over the cost sheet; Mono stacks them the other way round.
        CostTextBox.BringToFront()
        ExportButton.BringToFront()
        ' Saved for Button3, which centres the map on the project.
        centerx = Simulation.firm_Project_Xlocation(Simulation.new_Project)
        centery = Simulation.firm_Project_Ylocation(Simulation.new_Project)
        ProjectNameTextBox.Text = Simulation.firm_Ticker(Simulation.firm_User) & " Exp_" & Simulation.new_Project
        HRNumericUpDown.Value = 3
        EQNumericUpDown.Value = 3
        label8.Text = "Aftertax cost of debt: " & FormatPercent(Simulation.firm_COD(Simulation.firm_User) * (1 - Simulation.incTaxRt))
        ' Marking the new slot active before the search keeps it out of the reuse offers, because
        ' the search only considers inactive projects.
        Simulation.firm_Project_Active(Simulation.new_Project) = True

        'set location, geography, costs
        If Simulation.land_Type(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project)) = 4 Then
            Me.geostring = "Off-shore exploration at (" & Simulation.firm_Project_Xlocation(Simulation.new_Project) & "," & Simulation.firm_Project_Ylocation(Simulation.new_Project) & ")"
            GeographyLabel.Text = geostring
            eqptBaseCost = offshExpEqptBcost
            eqptIncCost = offshExpEqptIcost
            Simulation.firm_Project_Type(Simulation.new_Project) = 4
        Else
            Me.geostring = "On-shore exploration at (" & Simulation.firm_Project_Xlocation(Simulation.new_Project) & "," & Simulation.firm_Project_Ylocation(Simulation.new_Project) & ")"
            GeographyLabel.Text = geostring
            eqptBaseCost = onshExpEqptBcost
            eqptIncCost = onshExpEqptIcost
            Simulation.firm_Project_Type(Simulation.new_Project) = 1
        End If

        Select Case Simulation.land_Type(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project))
            Case 1
                Me.climatestring = "Temperate Climate"
                ClimateLabel.Text = climatestring
            Case 2
                Me.climatestring = "Desert Climate"
                ClimateLabel.Text = climatestring
            Case 3
                Me.climatestring = "Arctic Tundra"
                ClimateLabel.Text = climatestring
            Case 4
                ' Ocean cells are split by their y coordinate against the polar and tropic bounds;
                ' anything between a polar bound and a tropic bound is temperate.
                If Simulation.firm_Project_Ylocation(Simulation.new_Project) <= Simulation.northPolarCircle Then
                    Me.climatestring = "Arctic Ocean"
                    ClimateLabel.Text = climatestring
                ElseIf Simulation.firm_Project_Ylocation(Simulation.new_Project) >= Simulation.southPolarCircle Then
                    Me.climatestring = "Arctic Ocean"
                    ClimateLabel.Text = climatestring
                ElseIf Simulation.firm_Project_Ylocation(Simulation.new_Project) >= Simulation.northTropicCircle And Simulation.firm_Project_Ylocation(Simulation.new_Project) <= Simulation.southTropicCircle Then
                    Me.climatestring = "Tropical Ocean"
                    ClimateLabel.Text = climatestring
                Else
                    Me.climatestring = "Temperate Ocean"
                    ClimateLabel.Text = climatestring
                End If
        End Select

        'search for recently expired project of the same type whose assets can be used
        iteration = 1
        ' Walks project slots 1 to 5000 and asks about each of the user's inactive projects that
        ' has asset life left and the same type. Answering No moves on to the next candidate;
        ' answering Yes ends the loop.
        Do While iteration <= 5000 And newAssetsRequired = True
            If Simulation.firm_Project_Owner(iteration) = Simulation.firm_User Then
                If Simulation.firm_Project_Active(iteration) = False And Simulation.firm_Project_Asset_Life(iteration) > 0 Then
                    If Simulation.firm_Project_Type(iteration) = Simulation.firm_Project_Type(Simulation.new_Project) Then
                        Me.messageString = "You have unused assets from the " & Simulation.firm_Project_Name(iteration) & " project with " & Simulation.firm_Project_Asset_Life(iteration) & " year(s) life remaining.  Use these assets?"
                        messageValue = MessageBox.Show(Me.messageString, "New Exploration Project", MessageBoxButtons.YesNo)
                        Select Case Me.messageValue
                            Case 6 ' user says yes to message
                                newAssetsRequired = False
                                usingOldAssets = True
                                identifierOldAssets = iteration
                                ' Lease status is read from the new slot after the transfer, so
                                ' the radio button shows the terms carried over from the donor.
                                Simulation.projectAssetTransfer(iteration, Simulation.new_Project)
                                If Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = False Then
                                    OwnRadioButton.Checked = True
                                End If
                            Case 7 ' user says no to message
                                'take in no change, continue loop
                        End Select
                    End If
                End If
            End If
            ' Advancing only while still searching leaves iteration on the donor's index, which
            ' the equipment quality read below depends on.
            If newAssetsRequired = True Then

                iteration += 1

            End If

        Loop

        ' With reused assets the equipment quality is locked to the donor's value and the
        ' lease/own choice is hidden, so the user cannot reprice equipment they are not buying.
        If newAssetsRequired = False Then
            If Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = True Then
                Me.messageString = "Using equipment under exising lease."
            Else
                Me.messageString = Simulation.firm_Project_Asset_Life(Simulation.new_Project) & " year(s) asset life remaining."
            End If
            Label6.Text = Me.messageString
            Me.messageString = "Using existing equipment assets."
            Label7.Text = Me.messageString
            EQNumericUpDown.Value = Simulation.firm_Project_Equipment_Quality(iteration)
            EQNumericUpDown.Enabled = False
            LeaseRadioButton.Hide()
            OwnRadioButton.Hide()
        Else
            Label6.Text = "Lease or Own Equipment"
            Label7.Text = ""
            EQNumericUpDown.Value = 3
            EQNumericUpDown.Enabled = True
            LeaseRadioButton.Show()
            OwnRadioButton.Show()
        End If


        updateCostSheet()

    End Sub

    ''' <summary>
    ''' Cancel frees the reserved slot and restarts the simulation's animation timer before closing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Simulation.projectReinitialize(Simulation.new_Project)
        Simulation.AnimateTimer.Enabled = True
        Me.Dispose()

    End Sub
    ''' <summary>
    ''' Recomputes every cost row from the current control values and shows them as text. The lease
    ''' branch and the own branch set different rows, totals and Simulation fields, and geolen sets
    ''' how many rows are printed.
    ''' </summary>
    Private Sub updateCostSheet()
        Dim geolen As Integer
        Dim i As Integer
        Dim message As String = ""
        'initialize array costDesc and costAmt
        For k = 1 To 10
            costDesc(10) = ""
            costAmt(10) = 0
        Next
        Dim spacer As String = "-------------------------------"
        ' The spinner values are written straight into Simulation, so they are already stored when
        ' Button2 commits the rest.
        Simulation.firm_Project_HR_Skillevel(Simulation.new_Project) = Convert.ToInt32(HRNumericUpDown.Value)
        Simulation.firm_Project_Equipment_Quality(Simulation.new_Project) = Convert.ToInt32(EQNumericUpDown.Value)

        'initialize temp amount variables
        Dim tmpCityDistance As Integer = Int(Simulation.cityDistanceFrom(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project)))

        'cash flow accounting for initial fixed cost and quarterly exploration consignment fee.
        costDesc(1) = "Consignment fees"
        costAmt(1) = -1 * (lndUseFeeBcost - tmpCityDistance * lnduseFeeIcost)


        'cash flow accounting for HR wages
        costDesc(2) = "Wages"
        ' Wages rise with skill level: with a base of 10,000, a rate of 2,000 and skill 3,
        ' costAmt(2) = -16,000.
        costAmt(2) = -1 * (expHRBcost + Simulation.firm_Project_HR_Skillevel(Simulation.new_Project) * expHRIcost)


        If LeaseRadioButton.Checked = True Then
            Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = True
            ' cash flow accounting for equipment lease expense
            geolen = 4
            costDesc(3) = "Equipment Lease Payment"
            ' The equipment price is divided by 56, the same divisor that gives the quarterly
            ' depreciation in Button2_Click, so the lease payment equals one depreciation slice.
            ' For example, 1,600,000 / 56 gives -28,571.43.
            costAmt(3) = -1 * Math.Round((eqptBaseCost + Simulation.firm_Project_Equipment_Quality(Simulation.new_Project) * eqptIncCost) / 56, 2)
            leaseCost = costAmt(3)
            costDesc(4) = "Tax benifit of lease"
            ' Math.Abs makes the lease tax saving a positive inflow whatever the sign of the
            ' payment.
            costAmt(4) = Math.Abs(Math.Round(costAmt(3) * incTxRt, 2))
            ' In lease mode the stored incentive cost includes the lease payment; in own mode it
            ' is the consignment fee alone.
            Simulation.firm_Project_Quarterly_InctvCost(Simulation.new_Project) = costAmt(3) + costAmt(1)
            depreciationFlow = costAmt(4)
            ' Nothing is bought up front, so the first quarter equals a normal quarter. With the
            ' figures above: -25,000 - 16,000 - 28,571.43 + 8,571.43 = -61,000.
            quarterlyOutflows = costAmt(1) + costAmt(2) + costAmt(3) + costAmt(4)
            initialOutflows = quarterlyOutflows
            InitialOutflowLabel.Text = String.Format("{0:#,#}", initialOutflows)
        ElseIf OwnRadioButton.Checked = True Then
            Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = False
            geolen = 3
            costDesc(3) = "Depreciation tax benefit"
            ' This is a positive inflow equal to tax rate × quarterly equipment cost. For
            ' example, 28,571.43 × 0.3 = 8,571.43.
            costAmt(3) = Math.Abs(Math.Round(incTxRt * ((eqptBaseCost + Simulation.firm_Project_Equipment_Quality(Simulation.new_Project) * eqptIncCost) / 56), 2))
            Simulation.firm_Project_Quarterly_InctvCost(Simulation.new_Project) = costAmt(1)
            depreciationFlow = costAmt(3)
            ' Owning the equipment gives a quarterly total with no lease payment. For example,
            ' -25,000 - 16,000 + 8,571.43 = -32,428.57.
            quarterlyOutflows = costAmt(1) + costAmt(2) + costAmt(3)
            ' The first quarter also pays the full purchase price, unless the equipment is reused.
            ' For example, -25,000 - 1,600,000 = -1,625,000.
            initialOutflows = quarterlyOutflows - If(usingOldAssets, 0, eqptBaseCost + Simulation.firm_Project_Equipment_Quality(Simulation.new_Project) * eqptIncCost)
            InitialOutflowLabel.Text = String.Format("{0:#,#}", initialOutflows)
            ' Clearing row 4 removes the lease tax row left over from an earlier lease
            ' calculation, so the export loop, which stops at the first empty description, ends
            ' after row 3.
            costDesc(4) = ""
            costAmt(4) = 0
        End If

        CostTextBox.TextAlign = HorizontalAlignment.Right
        For i = 1 To geolen
            ' The "#,#" format rounds the displayed amounts to whole units; the stored amounts
            ' keep their cents.
            message = message & costDesc(i) & "  " & (String.Format("{0:#,#}", costAmt(i))) & vbNewLine
        Next
        message = "Quarterly Cash Flows" & vbNewLine & spacer & vbNewLine & message & spacer & vbNewLine & String.Format("{0:#,#}", quarterlyOutflows)
        If OwnRadioButton.Checked = True Then
            ' The purchase line is added whenever Own is checked.
            message = message & vbNewLine & vbNewLine & "Additional flows for initial quarter" & vbNewLine & spacer & vbNewLine & "Asset Purchase " & String.Format("{0:#,#}", (-1 * (eqptBaseCost + eqptIncCost * Simulation.firm_Project_Equipment_Quality(Simulation.new_Project))))
        End If
        CostTextBox.Text = message


    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        ' Both checks return early, so nothing is written to the project beyond the name.
        If ProjectNameTextBox.Text = "" Then
            MsgBox("Name your project!")
            Exit Sub'cannot leave name blank
        End If
        Try
            ' Any exception raised while storing the name is reported to the user as a
            ' special-character problem.
            Simulation.firm_Project_Name(Simulation.new_Project) = ProjectNameTextBox.Text
        Catch
            MsgBox("Please dont use special characters in your project name.")
            Exit Sub
        End Try
        ' initialOutflows is negative. The tax inflow is removed because it is credited only at
        ' end of turn. For example, 2,000,000 - 1,625,000 - 8,571.43 = 366,428.57 passes.
        If Simulation.firm_Cash(Simulation.firm_User) + initialOutflows - depreciationFlow < 0 Then
            MsgBox("You do not have the cash for this project!" & vbNewLine & "Note: Depreciation inflow will not occur until end of turn when taxes are assessed.")
            Exit Sub' end program if not enough cash available
        End If

        Simulation.firm_Project_Owner(Simulation.new_Project) = Simulation.firm_User
        Simulation.firm_Project_Active(Simulation.new_Project) = True
        ' New owned equipment records its purchase price as cost and book value; new leased
        ' equipment records the (negative) lease payment. Reused assets keep the values that were
        ' transferred from the donor.
        If usingOldAssets = False And Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = False Then
            Simulation.firm_Project_Asset_Cost(Simulation.new_Project) = eqptBaseCost + Simulation.firm_Project_Equipment_Quality(Simulation.new_Project) * eqptIncCost
            Simulation.firm_Project_Asset_Bookvalue(Simulation.new_Project) = Simulation.firm_Project_Asset_Cost(Simulation.new_Project)
        ElseIf usingOldAssets = False And Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = True Then
            Simulation.firm_Project_Asset_Cost(Simulation.new_Project) = leaseCost
        End If
        If usingOldAssets = False Then
            ' Only new equipment gets a fresh life of 14; reused equipment keeps the donor's
            ' remaining life.
            Simulation.firm_Project_Asset_Life(Simulation.new_Project) = 14
        End If

        Simulation.firm_Project_Existence(Simulation.new_Project) = 1   ' start the project today
        ' The stored quarterly cost leaves out the tax inflow: in the lease example, -61,000 -
        ' 8,571.43 = -69,571.43.
        Simulation.firm_Project_Quarterly_Cost(Simulation.new_Project) = quarterlyOutflows - depreciationFlow  'flow from cash subtract tax save due to dep 
        ' Quarterly depreciation is the price divided by 56, and it is stored in both lease and
        ' own modes.
        Simulation.firm_Project_Quarterly_Depreciation(Simulation.new_Project) = (eqptBaseCost + eqptIncCost * Simulation.firm_Project_Equipment_Quality(Simulation.new_Project)) / 56
        'Purchase asset upfront
        If Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = False And usingOldAssets = False Then
            Simulation.firm_Project_T1Flows(Simulation.new_Project) = -(eqptBaseCost + eqptIncCost * Simulation.firm_Project_Equipment_Quality(Simulation.new_Project))
        Else
            Simulation.firm_Project_T1Flows(Simulation.new_Project) = 0
        End If
        ' The first-quarter cost also leaves out the tax inflow, consistent with the cash check
        ' above.
        Simulation.firm_Project_T1Costs(Simulation.new_Project) = initialOutflows - depreciationFlow
        Simulation.firm_Project_T1Expenses(Simulation.new_Project) = Math.Abs(Simulation.firm_Project_Quarterly_Cost(Simulation.new_Project))


        Simulation.firm_Project_GFXOvlp(Simulation.new_Project) = False ' no graphics overlap

        Simulation.generateMsg("Project begun.", Simulation.new_Project)

        ' Other projects are dealt with by progressiveDeactivation before the donor slot is reset
        ' below.
        Simulation.progressiveDeactivation(Simulation.new_Project, 0)

        If usingOldAssets = True Then
            'deactivate idled project if the assets were transferred and reset identifierOldAssets
            Simulation.projectReinitialize(identifierOldAssets)
        End If

        ' initialOutflows is negative, so this adds the cash spent to this turn's exploration
        ' total.
        Simulation.userExpThisTurn = Simulation.userExpThisTurn + initialOutflows
        ' Resetting to 0 before Dispose means later code no longer points at the committed project
        ' as the one being set up.
        Simulation.new_Project = 0 'return new project to value 0
        Me.Dispose()
    End Sub

    Private Sub NewExplorationForm_Click(sender As Object, e As EventArgs) Handles Me.Click

        ' Clicking the form also refreshes the cost sheet.
        updateCostSheet()

    End Sub

    Private Sub HRNumericUpDown_ValueChanged(sender As Object, e As EventArgs) Handles HRNumericUpDown.ValueChanged
        updateCostSheet()
    End Sub

    Private Sub EQNumericUpDown_ValueChanged(sender As Object, e As EventArgs) Handles EQNumericUpDown.ValueChanged

        updateCostSheet()
    End Sub

    ''' <summary>
    ''' Switching buttons fires CheckedChanged on both of them; only the button that becomes checked
    ''' sets the flag, and both recalculate.
    ''' </summary>
    Private Sub LeaseRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles LeaseRadioButton.CheckedChanged
        If LeaseRadioButton.Checked = True Then
            Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = True
        End If

        updateCostSheet()
    End Sub

    Private Sub OwnRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles OwnRadioButton.CheckedChanged
        If OwnRadioButton.Checked = True Then
            Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = False
        End If

        updateCostSheet()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Uses the coordinates saved at load time.
        Simulation.centerOn(centerx, centery)
    End Sub

    Private Sub ExportButton_Click(sender As Object, e As EventArgs) Handles ExportButton.Click

        'Define variables
        Dim i, t, lastrow As Integer
        Dim spenddat(10, 1) As Object
        ' t = 1 extends each sum by one row so that it includes the asset-purchase row written
        ' below.
        If OwnRadioButton.Checked = True Then
            t = 1
        Else
            t = 0
        End If

        obj_Excel = CreateObject("Excel.Application")  'opens Excel application
        obj_Excel.visible = True  'makes the file visible
        obj_Book = obj_Excel.Workbooks.Add  'adds workbook
        obj_Sheet = obj_Book.Worksheets(1)  'adds worksheet

        With obj_Sheet
            .name = "Exploration Project"
        End With

        ' enter cost cash data into variable spenddat  (change this to modify contents of cell arrays!)
        i = 0
        ' Copies rows until the next description is empty, so lastrow is 4 in lease mode and 3 in
        ' own mode.
        Do
            i = i + 1
            spenddat(i, 0) = costDesc(i)
            spenddat(i, 1) = costAmt(i)
        Loop Until costDesc(i + 1) = ""

        lastrow = i

        ' Widens and bolds column A, which holds the descriptions.
        With obj_Sheet.Range("A1", "A" & Convert.ToString(lastrow + 1))
            .columnwidth = 45
            .font.bold = True
        End With


        'populate the index
        obj_Sheet.range("B1") = "N=0"
        For i = 1 To lastrow
            obj_Sheet.range(Convert.ToChar(65) & Convert.ToString(i + 1)) = costDesc(i)
            obj_Sheet.range(Convert.ToChar(66) & Convert.ToString(i + 1)) = costAmt(i)
        Next

        'populate sensitivity analysis headings and values
        For k = 2 To 14
            obj_Sheet.range(Convert.ToChar(65 + k) & Convert.ToString(1)) = "N=" & Convert.ToString(k - 1)
            For j = 1 To lastrow
                obj_Sheet.range(Convert.ToChar(65 + k) & Convert.ToString(j + 1)) = costAmt(j)
            Next
        Next

        'summations and formulas
        For k = 1 To 14
            ' Writes a total in row lastrow+3 for columns B to O. In own mode lastrow is 3, so B6
            ' gets =SUM(B2:B5), which includes the purchase row.
            obj_Sheet.range(Convert.ToChar(65 + k) & Convert.ToString(lastrow + 3)).formula = "=SUM(" & Convert.ToChar(65 + k) & "2:" & Convert.ToChar(65 + k) & Convert.ToString(lastrow + 1 + t) & ")"
        Next

        ' The WACC cell sits two rows below the totals.
        obj_Sheet.range("A" & Convert.ToString(lastrow + 5)) = "WACC:"
        obj_Sheet.range("B" & Convert.ToString(lastrow + 5)) = Simulation.firm_WACC(Simulation.firm_User)

        If OwnRadioButton.Checked = True Then
            obj_Sheet.range("A" & Convert.ToString(lastrow + 2)) = "Asset purchase:"
            ' The purchase is written only in column B, so it affects only the N=0 total.
            obj_Sheet.range("B" & Convert.ToString(lastrow + 2)) = (eqptBaseCost + eqptIncCost * Simulation.firm_Project_Equipment_Quality(Simulation.new_Project)) * -1
            obj_Sheet.range("A" & Convert.ToString(lastrow + 2)).font.bold = True

        End If


    End Sub

End Class
