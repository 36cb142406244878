''' <summary>
''' Builds a research project in the simulation slot Simulation.new_Project, letting the user price
''' it and then commit it. On load it marks the slot active, sets its type to 7 and scans the user's
''' inactive type-7 projects that still have asset life, offering to transfer those assets.
''' updateCostSheet reruns on every control change; it fills costDesc/costAmt and the
''' quarterlyOutflows, initialOutflows, leaseCost and depreciationFlow fields. Button2_Click reads
''' those fields to check cash and write the project into the Simulation arrays, and
''' ExportButton_Click copies the same arrays into an Excel sheet. Closing the form or pressing
''' Button1 reinitializes the slot instead.
''' </summary>
Public Class NewResearchForm
    Private obj_Excel
    Private obj_Book
    Private obj_Sheet

    ''' <summary>
    ''' Cost lines use indices 1 and up, and index 0 is never used. Costs are negative and tax
    ''' inflows positive. A blank description after the last line marks where the export stops.
    ''' </summary>
    Private costDesc(10) As String
    Private costAmt(10) As Double

    ''' <summary>
    ''' Copied from Simulation when the form instance is constructed, so the prices stay fixed while
    ''' the form is open.
    ''' </summary>
    Public resHRBcost As Integer = Simulation.resHRBcost
    Public resHRIcost As Integer = Simulation.resHRIcost
    Public resFLBcost As Integer = Simulation.resFLBcost
    Public resFLIcost As Integer = Simulation.resFLIcost
    Public resBuildingCost As Integer = Simulation.resBuildingCost

    Public riskFreeRt As Double = Simulation.riskFreeRt
    Public incTxRt As Double = Simulation.incTaxRt

    ''' <summary>
    ''' Written by updateCostSheet and read by Button2_Click. They are negative when money leaves
    ''' the firm.
    ''' </summary>
    Dim quarterlyOutflows As Double
    Dim initialOutflows As Double
    Dim leaseCost As Double

    Dim cityString As String
    Dim messageString As String
    Dim messageValue As Integer

    Dim iteration As Integer
    ''' <summary>
    ''' newAssetsRequired ends the load scan once assets are accepted. usingOldAssets and
    ''' identifierOldAssets record the source slot, so the commit can skip the purchase and reset
    ''' that slot.
    ''' </summary>
    Dim newAssetsRequired As Boolean = True
    Dim usingOldAssets As Boolean = False
    Dim identifierOldAssets As Integer = 0
    Dim depreciationFlow As Double = 0


    Private Sub NewResearchForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Closing without committing discards the half-built project slot and restarts the
        ' animation timer.
        Simulation.projectReinitialize(Simulation.new_Project)
        Me.Dispose()
        Simulation.AnimateTimer.Enabled = True 'Reinitiate animation if it was paused for this form. 
    End Sub


    Private Sub NewResearchForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The Export button sits over the cost sheet; Mono stacks them the other way round.
        CostTextBox.BringToFront()
        ExportButton.BringToFront()
        ProjectNameTextBox.Text = Simulation.firm_Ticker(Simulation.firm_User) & " Res_" & Convert.ToString(Simulation.new_Project)
        label2.Text = "Aftertax cost of debt: " & FormatPercent(Simulation.firm_COD(Simulation.firm_User) * (1 - Simulation.incTaxRt))
        Simulation.firm_Project_Active(Simulation.new_Project) = True 'To ensure that while awaiting project specifics, info below is not overwritten.
        cityString = "Located in " & Simulation.land_CityName(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project))
        CityLabel.Text = cityString 'needs to be displayed to provide info
        ' The type must be set before the scan below, because the scan compares each slot's type
        ' with this one.
        Simulation.firm_Project_Type(Simulation.new_Project) = 7 'category of research project

        iteration = 1
        ' On Yes the increment is skipped, so iteration stays on the accepted slot and the loop
        ' ends. On No the scan continues, so the user may be asked about several slots.
        While iteration <= 5000 And newAssetsRequired = True
            If Simulation.firm_Project_Owner(iteration) = Simulation.firm_User Then
                If Simulation.firm_Project_Active(iteration) = False And Simulation.firm_Project_Asset_Life(iteration) > 0 Then
                    If Simulation.firm_Project_Type(iteration) = Simulation.firm_Project_Type(Simulation.new_Project) Then
                        messageString = "You have unused assets from the " & Simulation.firm_Project_Name(iteration) & " project with " & Convert.ToString(Simulation.firm_Project_Asset_Life(iteration)) & " year(s) life remaining.  Use these assets?"
                        messageValue = MessageBox.Show(messageString, "New Research Project", MessageBoxButtons.YesNo)
                        Select Case messageValue
                            Case DialogResult.Yes
                                newAssetsRequired = False
                                usingOldAssets = True
                                identifierOldAssets = iteration
                                ' After the transfer, the lease flag, location and city are read
                                ' back from new_Project. Checking OwnRadioButton fires its
                                ' CheckedChanged handler, which redraws the cost sheet.
                                Simulation.projectAssetTransfer(iteration, Simulation.new_Project)
                                If Not Simulation.firm_Project_Asset_Lease(Simulation.new_Project) Then OwnRadioButton.Checked = True
                                Simulation.centerOn(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project))
                                CityLabel.Text = Simulation.land_CityName(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project))
                            Case DialogResult.No

                                'Do nothing --> project explanation for purchase will show on cost spreadsheet.
                        End Select
                    End If
                End If
            End If
            If newAssetsRequired Then iteration += 1
        End While

        ' Reused assets fix whether the facility is leased, so the lease/own choice is hidden and
        ' their status is shown instead.
        If Not newAssetsRequired Then
            If Simulation.firm_Project_Asset_Lease(Simulation.new_Project) Then
                messageString = "Using equipment under existing lease."
            Else
                messageString = Convert.ToString(Simulation.firm_Project_Asset_Life(Simulation.new_Project)) & " year(s) asset life remaining."
            End If
            Label6.Text = messageString
            LeaseRadioButton.Hide()
            OwnRadioButton.Hide()
        Else
            Label6.Text = "Lease or Own Laboratory"
            ' Setting the value raises ValueChanged whenever it differs from the current one, and
            ' that redraws the sheet.
            RFNumericUpDown.Value = 1
            RFNumericUpDown.Enabled = True
            LeaseRadioButton.Show()
            OwnRadioButton.Show()
        End If

        ' Final redraw, so the sheet is filled even if no event above fired.
        updateCostSheet()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Cancel: the slot is reinitialized just as when the form is closed.
        Simulation.projectReinitialize(Simulation.new_Project)
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds every cost line from the current controls. If neither radio button is checked,
    ''' projExpLength stays 0 and the facility fields keep their previous values.
    ''' </summary>
    Private Sub updateCostSheet()
        Dim displayString As String = ""
        Dim projExpLength As Integer
        Dim i As Integer
        Dim outputString As String
        Dim researchFund As Integer

        For i = 1 To 10
            costDesc(10) = ""
            costAmt(10) = 0
        Next

        'Quarterly Costs
        'human resource skill level is based on number of engineers and scientists assigned
        outputString = "-------------------------------"
        ' The skill level is written straight into the Simulation slot on every redraw, not only
        ' when the project is committed.
        Simulation.firm_Project_HR_Skillevel(Simulation.new_Project) = Convert.ToInt32(HRNumericUpDown.Value)
        researchFund = Convert.ToInt32(RFNumericUpDown.Value)

        '-----------Wages Expense

        costDesc(1) = "Wages"
        ' For example, with a base of 5,000, an increment of 1,000 and skill 3, this gives -(5,000
        ' + 3 × 1,000) = -8,000.
        costAmt(1) = -1 * (resHRBcost + (Simulation.firm_Project_HR_Skillevel(Simulation.new_Project) * resHRIcost))

        '-----------Funding
        costDesc(2) = "R&D Funding"
        ' Built the same way as wages: a base amount plus the selected funding level times the
        ' per-level amount, negated.
        costAmt(2) = -1 * (resFLBcost + (researchFund * resFLIcost))

        '-------------Facility
        If LeaseRadioButton.Checked Then    '--> Lease costs
            Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = True
            projExpLength = 4
            costDesc(3) = "Building Lease Payment"
            ' The building cost is spread over 160 quarters, which is the 40-year life that the
            ' commit sets for new assets.
            costAmt(3) = -1 * Math.Round((resBuildingCost / 160), 2)
            leaseCost = costAmt(3)
            costDesc(4) = "Tax benifit of lease"
            ' The lease payment is deductible, so its absolute value times the tax rate is an
            ' inflow. For example, -10,000 at 30% gives 3,000.
            costAmt(4) = Math.Abs(Math.Round((costAmt(3) * incTxRt), 2))
            Simulation.firm_Project_Quarterly_InctvCost(Simulation.new_Project) = costAmt(3)
            ' Kept apart so that Button2_Click can leave this tax inflow out of the cash check and
            ' the stored costs.
            depreciationFlow = costAmt(4)

            quarterlyOutflows = costAmt(1) + costAmt(2) + costAmt(3) + costAmt(4)
            ' Leasing has no upfront purchase, so the first quarter costs the same as any other.
            initialOutflows = quarterlyOutflows
            InitialOutflowLabel.Text = String.Format("{0:#,#}", initialOutflows)
        ElseIf OwnRadioButton.Checked Then
            Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = False
            projExpLength = 3
            costDesc(3) = "Depreciation tax benefit"
            ' For example, 1,600,000 / 160 = 10,000, and with a 30% rate this gives 3,000.
            costAmt(3) = Math.Abs(Math.Round(incTxRt * (resBuildingCost / 160), 2))
            Simulation.firm_Project_Quarterly_InctvCost(Simulation.new_Project) = 0 'no investment tax credit investment
            depreciationFlow = costAmt(3)

            quarterlyOutflows = costAmt(1) + costAmt(2) + costAmt(3)
            ' The cost lines are negative, so subtracting the purchase adds it to the outflow. For
            ' example, -4,000 - 1,600,000 = -1,604,000. Reused assets are not bought again.
            initialOutflows = quarterlyOutflows - If(usingOldAssets, 0, resBuildingCost)
            InitialOutflowLabel.Text = String.Format("{0:#,#}", initialOutflows)
            ' Clearing the leftover lease line keeps a stale entry out of both the display and the
            ' export.
            costDesc(4) = ""
            costAmt(4) = 0
        End If

        'display
        CostTextBox.TextAlign = HorizontalAlignment.Right '(resets on value change for the following format to work.)
        For i = 1 To projExpLength
            ' The "#,#" format adds thousands separators and renders zero as an empty string.
            displayString = displayString & costDesc(i) & "  " & String.Format("{0:#,#}", costAmt(i)) & vbNewLine

        Next
        displayString = "Quarterly Cash Flows" & vbNewLine & outputString & vbNewLine & displayString & outputString & vbNewLine & String.Format("{0:#,#}", quarterlyOutflows)
        ' The purchase is shown as a separate first-quarter flow, so it stays out of the quarterly
        ' total.
        If OwnRadioButton.Checked Then displayString = displayString & vbNewLine & vbNewLine & "Additional flows for initial quarter" & vbNewLine & outputString & vbNewLine & "Asset Purchase " & String.Format("{0:#,#}", -1 * resBuildingCost)
        CostTextBox.Text = displayString
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Commits the project, using the figures from the last updateCostSheet run.
        If ProjectNameTextBox.Text = "" Then
            MsgBox("Name your project!")
            Exit Sub
        End If
        ' Any exception raised by the assignment is reported with this message, and the commit is
        ' abandoned.
        Try : Simulation.firm_Project_Name(Simulation.new_Project) = ProjectNameTextBox.Text
        Catch
            MsgBox("Please dont use special characters in your project name.")
            Exit Sub
        End Try

        ' initialOutflows is negative and still includes the tax inflow, which arrives only at end
        ' of turn, so that inflow is subtracted back out. For example, 1,000,000 + (-1,601,000) -
        ' 3,000 = -604,000 is rejected.
        If Simulation.firm_Cash(Simulation.firm_User) + initialOutflows - depreciationFlow < 0 Then
            MsgBox("You do not have the cash for this project!" & vbNewLine & "Note: Depreciation inflow will not occur until end of turn when taxes are assessed.")
        Else

            'Update spreadsheet
            Simulation.firm_Project_Owner(Simulation.new_Project) = Simulation.firm_User
            Simulation.firm_Project_Active(Simulation.new_Project) = True
            ' The lease flag is set again from the radio state. When assets are reused,
            ' OwnRadioButton was checked on load only if the transferred assets were owned.
            If OwnRadioButton.Checked Then Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = False 'new and own
            If Not OwnRadioButton.Checked Then Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = True 'new and lease
            ' A new owned asset records the building cost as both its cost and its book value. A
            ' new lease records the negative quarterly payment. Reused assets keep their
            ' transferred values.
            If Not usingOldAssets And Not Simulation.firm_Project_Asset_Lease(Simulation.new_Project) Then
                Simulation.firm_Project_Asset_Cost(Simulation.new_Project) = resBuildingCost
                Simulation.firm_Project_Asset_Bookvalue(Simulation.new_Project) = Simulation.firm_Project_Asset_Cost(Simulation.new_Project)
            ElseIf Not usingOldAssets And Simulation.firm_Project_Asset_Lease(Simulation.new_Project) Then
                Simulation.firm_Project_Asset_Cost(Simulation.new_Project) = leaseCost
            End If
            ' 40 years matches the 160 quarters used to spread the building cost.
            If Not usingOldAssets Then Simulation.firm_Project_Asset_Life(Simulation.new_Project) = 40
            Simulation.firm_Project_Existence(Simulation.new_Project) = 1
            ' The stored quarterly cost leaves out the tax inflow, in line with the message above
            ' about when that inflow occurs.
            Simulation.firm_Project_Quarterly_Cost(Simulation.new_Project) = quarterlyOutflows - depreciationFlow
            Simulation.firm_Project_Quarterly_Depreciation(Simulation.new_Project) = resBuildingCost / 160

            ' A first-period asset flow is recorded only for a newly bought building.
            If Not Simulation.firm_Project_Asset_Lease(Simulation.new_Project) And Not usingOldAssets Then
                Simulation.firm_Project_T1Flows(Simulation.new_Project) = -1 * resBuildingCost
            Else : Simulation.firm_Project_T1Flows(Simulation.new_Project) = 0
            End If
            ' T1Costs is the first-quarter outflow without the tax inflow, and T1Expenses is the
            ' positive size of the quarterly cost.
            Simulation.firm_Project_T1Costs(Simulation.new_Project) = initialOutflows - depreciationFlow
            Simulation.firm_Project_T1Expenses(Simulation.new_Project) = Math.Abs(Simulation.firm_Project_Quarterly_Cost(Simulation.new_Project))
            Simulation.firm_Project_GFXOvlp(Simulation.new_Project) = False
            Simulation.generateMsg("Project begun.", Simulation.new_Project) 'Project user label.

            ' Resets the slot whose assets were taken, now that the new project holds them.
            If usingOldAssets Then Simulation.projectReinitialize(identifierOldAssets)

            'Cash flow statement update
            Simulation.userExpThisTurn = Simulation.userExpThisTurn + initialOutflows

            'conclusion
            Simulation.new_Project = 0
            Me.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Clicking the form background also redraws the sheet.
    ''' </summary>
    Private Sub NewExplorationForm_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        updateCostSheet()
    End Sub

    Private Sub HRNumericUpDown_ValueChanged(sender As Object, e As EventArgs) Handles HRNumericUpDown.ValueChanged
        updateCostSheet()
    End Sub
    Private Sub RFNumericUpDown_ValueChanged(sender As Object, e As EventArgs) Handles RFNumericUpDown.ValueChanged
        updateCostSheet()
    End Sub
    Private Sub LeaseRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles LeaseRadioButton.CheckedChanged
        ' Switching options raises CheckedChanged on both radio buttons, so the sheet is redrawn
        ' twice and the last run matches the checked button.
        If LeaseRadioButton.Checked Then Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = True
        updateCostSheet()
    End Sub
    Private Sub OwnRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles OwnRadioButton.CheckedChanged
        If OwnRadioButton.Checked Then Simulation.firm_Project_Asset_Lease(Simulation.new_Project) = False
        updateCostSheet()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Recenters the map on the project's location.
        Simulation.centerOn(Simulation.firm_Project_Xlocation(Simulation.new_Project), Simulation.firm_Project_Ylocation(Simulation.new_Project))
    End Sub

    ''' <summary>
    ''' Drives Excel through late-bound COM automation in a visible new workbook. Column A holds
    ''' descriptions, B holds N=0 and C to Z hold N=1 to N=24, each repeating the quarterly amounts.
    ''' Sums go on row endkey+3 and WACC on row endkey+5.
    ''' </summary>
    Private Sub ExportButton_Click(sender As Object, e As EventArgs) Handles ExportButton.Click

        Dim x As Integer = 0
        Dim key As Integer
        Dim endkey As Integer
        Dim offset As Integer = 0
        Dim outputArray(10, 1)
        Dim i As Integer

        If OwnRadioButton.Checked Then offset = 1
        obj_Excel = CreateObject("Excel.Application")
        obj_Excel.visible = True
        obj_Book = obj_Excel.Workbooks.Add
        obj_Sheet = obj_Book.Worksheets(1)

        With obj_Sheet
            .name = "Research Project"
        End With

        Do
            x += 1
            outputArray(x, 0) = costDesc(x)
            outputArray(x, 1) = costAmt(x)
        Loop Until costDesc(x + 1) = ""

        endkey = x

        With obj_Sheet.Range("A1", "A" & Convert.ToString(endkey + 1))
            .columnwidth = 45
            .font.bold = True
        End With

        obj_Sheet.range("B1") = "N=0"
        For i = 1 To endkey
            ' 64 + 1 and 64 + 2 are the character codes for columns A and B.
            obj_Sheet.range(Convert.ToChar(64 + 1) & Convert.ToString(i + 1)) = costDesc(i)
            obj_Sheet.range(Convert.ToChar(64 + 2) & Convert.ToString(i + 1)) = costAmt(i)
        Next

        For key = 2 To 25
            ' 65 + key maps keys 2 to 25 onto columns C to Z.
            obj_Sheet.range(Convert.ToChar(65 + key) & Convert.ToString(1)) = "N=" & Convert.ToString(key - 1)
            For i = 1 To endkey
                obj_Sheet.range(Convert.ToChar(65 + key) & Convert.ToString(i + 1)) = costAmt(i)
            Next
        Next

        For key = 1 To 25
            ' offset extends each sum over the asset-purchase row. For example, when owning,
            ' endkey 3 puts =SUM(B2:B5) on row 6, and row 5 holds the purchase.
            obj_Sheet.range(Convert.ToChar(65 + key) & Convert.ToString(endkey + 3)).formula = "=SUM(" & Convert.ToChar(65 + key) & "2:" & Convert.ToChar(65 + key) & Convert.ToString(endkey + 1 + offset) & ")"
        Next


        obj_Sheet.range("A" & Convert.ToString(endkey + 5)) = "WACC:"
        obj_Sheet.range("B" & Convert.ToString(endkey + 5)) = Simulation.firm_WACC(Simulation.firm_User)

        ' The purchase amount is written only in column B, so only the N=0 sum includes it.
        If OwnRadioButton.Checked Then
            obj_Sheet.range("A" & Convert.ToString(endkey + 2)) = "Asset purchase:"
            obj_Sheet.range("B" & Convert.ToString(endkey + 2)) = resBuildingCost * -1
            obj_Sheet.range("A" & Convert.ToString(endkey + 2)).font.bold = True
        End If

    End Sub
End Class
