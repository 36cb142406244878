''' <summary>
''' Lets the user's firm raise capital either by issuing bonds in $10,000 units or by selling stock,
''' and previews the resulting debt and equity split in a pie chart. The constructor and Load
''' handler take a snapshot of the firm's debt, equity and assets from the shared Simulation module.
''' The radio-button and up-down handlers rebuild Debt and Equity from those baselines and call
''' updateChart, so each preview starts from the same starting point instead of piling up. Only
''' RaiseCapitalButton_Click writes back to Simulation, by adding a debt slot or by changing cash,
''' the stock accounts and the share count, and then it disposes the form. Every Simulation array is
''' indexed by firm_User.
''' </summary>
Public Class RaiseCapitalForm
    ''' <summary>
    ''' Read once, when the form instance is created, and used for both the par label and the
    ''' common-stock entry at issue time.
    ''' </summary>
    Dim parValue As Double = Simulation.parValue
    ''' <summary>
    ''' Debt figure shown in the chart; every handler rebuilds it from DebtReset instead of adding
    ''' to its previous value.
    ''' </summary>
    Dim Debt As Long
    Dim DebtReset As Long
    ''' <summary>
    ''' Retained earnings plus common stock plus additional paid-in capital; EquityReset keeps the
    ''' constructor's value as the baseline for stock previews.
    ''' </summary>
    Dim Equity As Long
    Dim EquityReset As Long
    ''' <summary>
    ''' Fixed assets plus cash; Load uses it with Debt to cap how many bonds can be chosen.
    ''' </summary>
    Dim Assets As Long
    ''' <summary>
    ''' Preview share price after the offering; it only feeds stocklabel3.
    ''' </summary>
    Dim exPostPrice As Double
    ''' <summary>
    ''' Set only in the click handler, where it becomes the number of shares actually credited to
    ''' the firm.
    ''' </summary>
    Dim sharesSold As Integer
    Dim curEquity As Double
    Dim bookValueLimit As Integer
    ''' <summary>
    ''' Ceiling on equity plus offering value, set to 1.5 times total assets before the stock sale
    ''' loop runs.
    ''' </summary>
    Dim maxIssue As Double
    Dim totalSharesOut As Integer
    Dim totalSharesString As String


    Public Sub New()
        ' Provisional value; Load replaces it with the type-1 bond total before anything is
        ' displayed.
        Debt = Simulation.firm_Debt(Simulation.firm_User)
        DebtReset = 0
        Equity = Simulation.firm_RetainedEarnings(Simulation.firm_User) + Simulation.firm_CommonStock(Simulation.firm_User) + Simulation.firm_AdditionalPIC(Simulation.firm_User)
        EquityReset = Equity
        Assets = Simulation.balanceSheet_FixedAssets_Total(Simulation.firm_User) + Simulation.firm_Cash(Simulation.firm_User)
        exPostPrice = 0.0
        sharesSold = 0
        curEquity = 0.0
        bookValueLimit = 3
        maxIssue = 0.0

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Private Sub RaiseCapitalForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Releases the form and its controls once the window has been closed by any route.
        Dispose()
    End Sub

    Private Sub RaiseCapitalForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RaiseCapitalTextBox.Text = "Notes: Raising capital with a stock offering is only available if the market is receptive.  Your firm's board will only approve one stock issue per turn, and repeated stock issues may signal investors of a cash flow problem.  Bond issues are always available, with interest rates influenced by the likelihood of your firm to default."

        ' DebtReset ends as the summed face value of the slots of type 1, the type this form gives
        ' bonds, or stays 0 if there is none. Slots 1 to 500 must exist in firm_Debt_Type.
        Dim trancheCount As Integer = 1
        For trancheCount = 1 To 500 Step 1
            If Simulation.firm_Debt_Type(Simulation.firm_User, trancheCount) = 1 Then
                DebtReset = DebtReset + Simulation.firm_Debt_Facevalue(Simulation.firm_User, trancheCount)
            End If
        Next
        ' From here on the chart and the bond cap use only the type-1 bond total, not firm_Debt.
        Debt = DebtReset

        'Set controls to proper settings for initial form load (Bonds)
        BondLabel1.Visible = True
        Bondlabel2.Visible = True
        BondLabel3.Visible = False
        Bondlabel4.Visible = True
        Bondlabel5.Visible = True
        Bondlabel6.Visible = True
        BondNumericUpDownQty.Visible = True
        ' One bond per $10,000 of assets not already matched by debt. Example: Assets 1,250,000
        ' and Debt 300,000 give Floor(950,000 / 10,000) = 95 bonds.
        BondNumericUpDownQty.Maximum = Math.Floor((Assets - Debt) / 10000)
        BondNumericUpdownDuration.Visible = True
        ' The duration range is 1 to 10; the click handler doubles it to get the stored term.
        BondNumericUpdownDuration.Maximum = 10
        BondNumericUpdownDuration.Minimum = 1
        ' firm_COD is a fraction, so it is scaled by 100 for display. Example: 0.065 shows as
        ' 6.500%.
        Bondlabel4.Text = "Coupon rate of " & String.Format("{0:#,#.000#}%", Simulation.firm_COD(Simulation.firm_User) * 100)
        Bondlabel5.Text = "Inflow from bond issue:" & String.Format("{0:#,#}", Debt)
        RaiseCapitalButton.Visible = True
        RaiseCapitalButton.Text = "Issue Bonds"
        StockLabel1.Visible = False
        Stocklabel2.Visible = False
        stocklabel3.Visible = False
        stocklabel4.Visible = False
        StockSharesoutLabel.Visible = False
        StockNumericUpDown.Visible = False

        'Set up chart and chart variables
        CapitalStructureChart.Series.Add("Capital Structure")
        CapitalStructureChart.Series("Capital Structure").ChartType = DataVisualization.Charting.SeriesChartType.Pie
        CapitalStructureChart.ChartAreas("ChartArea1").Area3DStyle.Enable3D = True
        CapitalStructureChart.Series("Capital Structure").Points.AddXY("Debt", Debt)
        CapitalStructureChart.Series("Capital Structure").Points.AddXY("Equity", Equity)
        CapitalStructureChart.Series("Capital Structure")("PieLabelStyle") = "Outside"
        Bondlabel5.Text = Convert.ToString(Simulation.balanceSheet_ShareholdersEquity(Simulation.firm_User))

        ' Taken together, the three checks enable the stock option only when the share price and
        ' market cap are both positive and no equity has been issued this turn. In every other
        ' case it is disabled.
        If Simulation.firm_Share_Price(Simulation.firm_User) <= 0 Or Simulation.firm_MarketCap(Simulation.firm_User) <= 0 Then
            StockRadioButton.Enabled = False
        End If
        If Simulation.firm_IssuedEquityThisTurn(Simulation.firm_User) Then
            StockRadioButton.Enabled = False
        End If
        If Not Simulation.firm_IssuedEquityThisTurn(Simulation.firm_User) And Simulation.firm_Share_Price(Simulation.firm_User) > 0 And Simulation.firm_MarketCap(Simulation.firm_User) > 0 Then
            StockRadioButton.Enabled = True
        End If
        ' The window opens on the bond controls, so the bond option starts checked.
        BondRadioButton.Checked = True

    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when the button becomes unchecked, so this body runs on both
    ''' changes and never tests Checked.
    ''' </summary>
    Private Sub BondRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles BondRadioButton.CheckedChanged
        'Initial Reset
        Debt = DebtReset
        Equity = Simulation.firm_RetainedEarnings(Simulation.firm_User) + Simulation.firm_CommonStock(Simulation.firm_User) + Simulation.firm_AdditionalPIC(Simulation.firm_User)
        ' If the value really changes, its ValueChanged handler runs and rebuilds Equity and the
        ' chart.
        StockNumericUpDown.Value = 0

        'Set controls to proper settings for initial form load (Bonds)
        BondLabel1.Visible = True
        Bondlabel2.Visible = True
        BondLabel3.Visible = False
        Bondlabel4.Visible = True
        Bondlabel5.Visible = True
        Bondlabel6.Visible = True
        BondNumericUpDownQty.Visible = True
        BondNumericUpdownDuration.Visible = True
        Bondlabel5.Text = "Inflow from bond issue:" & String.Format("${0:#,#}", BondNumericUpDownQty.Value * 10000)
        RaiseCapitalButton.Text = "Issue Bonds"
        StockLabel1.Visible = False
        Stocklabel2.Visible = False
        stocklabel3.Visible = False
        stocklabel4.Visible = False
        Stocklabel6.Visible = False
        StockSharesoutLabel.Visible = False
        StockNumericUpDown.Visible = False

    End Sub

    Private Sub StockRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles StockRadioButton.CheckedChanged
        ' These two checks only warn; the controls still switch to stock, and the click handler
        ' repeats the checks and refuses the issue.
        If Simulation.firm_IssuedEquityThisTurn(Simulation.firm_User) Then
            MsgBox("The board of directors will only permit one equity issue per quarter.")
        End If
        If Simulation.firm_Share_Price(Simulation.firm_User) <= 0 Or Simulation.firm_MarketCap(Simulation.firm_User) <= 0 Then
            MsgBox("The market will not be receptive to an equity issue at this time, given recent performance.")
        End If

        'Initial Reset
        Debt = DebtReset
        Equity = Simulation.firm_RetainedEarnings(Simulation.firm_User) + Simulation.firm_CommonStock(Simulation.firm_User) + Simulation.firm_AdditionalPIC(Simulation.firm_User)
        'Initial Reset
        BondNumericUpDownQty.Value = 0
        updateChart()

        'Set controls to proper settings for Stock option 
        'Bond Labels
        BondLabel1.Visible = False
        Bondlabel2.Visible = False
        BondLabel3.Visible = False
        Bondlabel4.Visible = False
        Bondlabel5.Visible = False
        Bondlabel6.Visible = False
        BondNumericUpDownQty.Visible = False
        BondNumericUpdownDuration.Visible = False

        'Stock Labels
        RaiseCapitalButton.Text = "Issue Stock"
        StockLabel1.Visible = True
        Stocklabel2.Visible = True
        stocklabel3.Visible = True
        stocklabel4.Visible = False
        Stocklabel6.Visible = True
        StockSharesoutLabel.Visible = True

        ' The up-down value is a Decimal and is converted when it is stored in the Integer field.
        totalSharesOut = Simulation.firm_Shares_Out(Simulation.firm_User) + StockNumericUpDown.Value
        totalSharesString = "Shares outstanding after issue: " & Convert.ToString(totalSharesOut)
        If Simulation.firm_Shares_Out(Simulation.firm_User) = 0 Then
            StockSharesoutLabel.Text = "No shares currently outstanding."
        Else
            StockSharesoutLabel.Text = totalSharesString
        End If

        If StockNumericUpDown.Value + Simulation.firm_Shares_Out(Simulation.firm_User) <> 0 Then
            ' Old and new shares are both valued at the current price, so the result equals that
            ' price whenever the denominator is nonzero. Example: price 20, 100,000 shares out and
            ' 10,000 offered give (2,000,000 + 200,000) / 110,000 = 20. The Else branch is reached
            ' only when both counts are zero.
            exPostPrice = (Simulation.firm_Share_Price(Simulation.firm_User) * Simulation.firm_Shares_Out(Simulation.firm_User) + (Convert.ToDouble(StockNumericUpDown.Value)) * Simulation.firm_Share_Price(Simulation.firm_User)) / Convert.ToDouble(StockNumericUpDown.Value + Simulation.firm_Shares_Out(Simulation.firm_User))
        Else
            exPostPrice = Simulation.firm_Share_Price(Simulation.firm_User) / Math.Max(1, Convert.ToDouble(StockNumericUpDown.Value))
        End If
        Stocklabel2.Text = "Par value: " & Convert.ToString(parValue)
        If Simulation.firm_Shares_Out(Simulation.firm_User) <> 0 Then
            ' The two Ifs below choose between the existing-shares wording and the IPO wording,
            ' based only on whether any shares are outstanding.
            stocklabel3.Text = "Share price (ex-ante/ex-post) " & String.Format("${0:#,#.00#}", Simulation.firm_Share_Price(Simulation.firm_User)) & "/" & String.Format("${0:#,#.00#}", exPostPrice)
        ElseIf Simulation.firm_Shares_Out(Simulation.firm_User) = 0 Then
            stocklabel3.Text = "Share price (IPO) " & String.Format("${0:#,#.00#}", exPostPrice)
        End If
        If Simulation.firm_Shares_Out(Simulation.firm_User) <> 0 Then
            Stocklabel6.Text = "Inflow from stock issue:" & String.Format("${0:#,#}", Convert.ToDouble(StockNumericUpDown.Value) * Simulation.firm_Share_Price(Simulation.firm_User))
        ElseIf Simulation.firm_Shares_Out(Simulation.firm_User) = 0 Then
            Stocklabel6.Text = "Inflow from stock issue:" & String.Format("${0:#,#}", Simulation.firm_Share_Price(Simulation.firm_User))
        End If
        StockNumericUpDown.Visible = True

    End Sub

    Private Sub BondNumericUpDown_ValueChanged(sender As Object, e As EventArgs) Handles BondNumericUpDownQty.ValueChanged
        ' Each bond adds $10,000 on top of the existing bond total. Example: 25 bonds on 300,000
        ' give 550,000 for the chart; the inflow is the new issue alone, 250,000.
        Debt = DebtReset + (BondNumericUpDownQty.Value * 10000)
        Equity = Simulation.firm_RetainedEarnings(Simulation.firm_User) + Simulation.firm_CommonStock(Simulation.firm_User) + Simulation.firm_AdditionalPIC(Simulation.firm_User)
        ' The label shows only the new issue, not the combined Debt plotted in the chart.
        Bondlabel5.Text = "Inflow from bond issue:" & String.Format("${0:#,#}", BondNumericUpDownQty.Value * 10000)
        updateChart()
    End Sub

    Private Sub StockNumericUpDown_ValueChanged(sender As Object, e As EventArgs) Handles StockNumericUpDown.ValueChanged
        ' Equity grows by the cash the issue raises: shares times price, or the whole price at an IPO.
        Equity = EquityReset + If(Simulation.firm_Shares_Out(Simulation.firm_User) = 0, Simulation.firm_Share_Price(Simulation.firm_User), StockNumericUpDown.Value * Simulation.firm_Share_Price(Simulation.firm_User))
        ' The share count and ex-post price are recomputed exactly as in
        ' StockRadioButton_CheckedChanged, so the labels match whichever handler ran last.
        totalSharesOut = Simulation.firm_Shares_Out(Simulation.firm_User) + StockNumericUpDown.Value
        totalSharesString = "Shares outstanding after issue: " & Convert.ToString(totalSharesOut)
        If Simulation.firm_Shares_Out(Simulation.firm_User) = 0 Then
            StockSharesoutLabel.Text = "No shares currently outstanding."
        Else
            StockSharesoutLabel.Text = totalSharesString
        End If

        If (StockNumericUpDown.Value + Simulation.firm_Shares_Out(Simulation.firm_User)) <> 0 Then
            exPostPrice = (Simulation.firm_Share_Price(Simulation.firm_User) * Simulation.firm_Shares_Out(Simulation.firm_User) + Convert.ToDouble(StockNumericUpDown.Value) * Simulation.firm_Share_Price(Simulation.firm_User)) / Convert.ToDouble(StockNumericUpDown.Value + Simulation.firm_Shares_Out(Simulation.firm_User))
        Else
            exPostPrice = Simulation.firm_Share_Price(Simulation.firm_User) / Math.Max(1, Convert.ToDouble(StockNumericUpDown.Value))
        End If

        If Simulation.firm_Shares_Out(Simulation.firm_User) <> 0 Then
            stocklabel3.Text = "Share price (ex-ante/ex-post) " & String.Format("${0:#,#.00#}", Simulation.firm_Share_Price(Simulation.firm_User)) & "/" & String.Format("${0:#,#.00#}", exPostPrice)
        ElseIf Simulation.firm_Shares_Out(Simulation.firm_User) = 0 Then
            ' For an IPO the shown price is the current price divided by the shares offered, with
            ' at least 1 as the divisor. Example: price 50,000 and 20,000 shares show $2.50.
            stocklabel3.Text = "Share price (IPO) " & String.Format("${0:#,#.00#}", (Simulation.firm_Share_Price(Simulation.firm_User) / Math.Max(1, Convert.ToDouble(StockNumericUpDown.Value))))
        End If

        If Simulation.firm_Shares_Out(Simulation.firm_User) <> 0 Then
            Stocklabel6.Text = "Inflow from stock issue:" & String.Format("${0:#,#}", Convert.ToDouble(StockNumericUpDown.Value) * Simulation.firm_Share_Price(Simulation.firm_User))
        ElseIf Simulation.firm_Shares_Out(Simulation.firm_User) = 0 Then
            Stocklabel6.Text = "Inflow from stock issue:" & String.Format("${0:#,#}", Simulation.firm_Share_Price(Simulation.firm_User))
        End If

        updateChart()

    End Sub

    ''' <summary>
    ''' Replaces the two pie points with the current Debt and Equity fields. If the series is
    ''' missing or another error occurs, a message box is shown and the exception goes no further.
    ''' </summary>
    Private Sub updateChart()
        'Update Chart
        Try
            CapitalStructureChart.Series("Capital Structure").Points.Clear()
            CapitalStructureChart.Series("Capital Structure").Points.AddXY("Debt", Debt)
            CapitalStructureChart.Series("Capital Structure").Points.AddXY("Equity", Equity)
        Catch ex As Exception
            MsgBox("Error clearing Capital Structure Series Chart")
        End Try
    End Sub

    Private Sub RaiseCapitalButton_Click(sender As Object, e As EventArgs) Handles RaiseCapitalButton.Click
        ' The slot number for the new bond; it is used only on the bond path.
        Dim idxDebt As Integer = 0

        If BondRadioButton.Checked = True Then
            'Class variable for the particular loan
            Simulation.firm_No_Debts(Simulation.firm_User) = Simulation.firm_No_Debts(Simulation.firm_User) + 1
            idxDebt = Simulation.firm_No_Debts(Simulation.firm_User)

            ' Records the parity of the quarter the bond was issued in, for each bond.
            If Simulation.simulation_Quarter Mod 2 = 0 Then
                Simulation.firm_Debt_EvenQuarterIssued(Simulation.firm_User, idxDebt) = True
            Else
                Simulation.firm_Debt_EvenQuarterIssued(Simulation.firm_User, idxDebt) = False
            End If
            ' Face value, new-debt cash flow and cash each increase by the same amount, quantity ×
            ' 10,000.
            Simulation.firm_Debt_Facevalue(Simulation.firm_User, idxDebt) = BondNumericUpDownQty.Value * 10000
            Simulation.cashFlows_FA_NewDebt(Simulation.firm_User) = Simulation.cashFlows_FA_NewDebt(Simulation.firm_User) + BondNumericUpDownQty.Value * 10000
            ' The rate is half of firm_COD, matching a term stored as twice the chosen duration.
            ' Example: COD 0.08 and 5 gives rate 0.04 over 10 periods.
            Simulation.firm_Debt_Rate(Simulation.firm_User, idxDebt) = Simulation.firm_COD(Simulation.firm_User) / 2 'Market Rates
            Simulation.firm_Debt_TermInitial(Simulation.firm_User, idxDebt) = BondNumericUpdownDuration.Value * 2
            Simulation.firm_Debt_TermRemaining(Simulation.firm_User, idxDebt) = BondNumericUpdownDuration.Value * 2
            ' Type 1 is the type the Load scan adds into DebtReset, so the next time the form
            ' opens this bond is counted.
            Simulation.firm_Debt_Type(Simulation.firm_User, idxDebt) = 1
            Simulation.firm_Cash(Simulation.firm_User) = Simulation.firm_Cash(Simulation.firm_User) + BondNumericUpDownQty.Value * 10000
            ' The form closes after a single issue, so a second issue means opening it again.
            Me.Dispose()
        Else
            'Issuing Equity (Assumes all new equity is issued at current market price 

            'Cannot issue equity unless has a value in the market to begin with (not unlimited shares)
            If Simulation.firm_IssuedEquityThisTurn(Simulation.firm_User) Then
                MsgBox("The board of directors will only permit one equity issue per quarter.")
            ElseIf Simulation.firm_Share_Price(Simulation.firm_User) <= 0 Or Simulation.firm_MarketCap(Simulation.firm_User) <= 0 Then
                MsgBox("The market will not be receptive to an equity issue at this time, given recent performance.")
            Else

                ' The flag is set before any shares are counted, so this turn's single issue is
                ' used up even if no shares sell.
                Simulation.firm_IssuedEquityThisTurn(Simulation.firm_User) = True
                sharesSold = 0
                curEquity = Simulation.balanceSheet_RetainedEarnings(Simulation.firm_User) + Simulation.balanceSheet_ShareholdersEquity(Simulation.firm_User)
                maxIssue = Simulation.firm_TotalAssets(Simulation.firm_User) * 1.5

                Dim pdx As Decimal
                ' Shares are counted in blocks of 10,000. A block is accepted while curEquity plus
                ' the block's running total times the price stays below maxIssue and shares are
                ' already outstanding, and an offer part below 10,000 is never counted. Example:
                ' curEquity 1,000,000, price 20 and maxIssue 3,000,000 accept blocks up to 90,000
                ' shares, because at 100,000 the sum equals 3,000,000 exactly.
                For pdx = 10000 To StockNumericUpDown.Value Step 10000
                    If curEquity + Convert.ToDouble(pdx) * Simulation.firm_Share_Price(Simulation.firm_User) < maxIssue And Simulation.firm_Shares_Out(Simulation.firm_User) <> 0 Then
                        sharesSold = sharesSold + 10000
                    End If
                Next
                ' A firm not yet marked public sells the whole offer, regardless of the cap or the
                ' loop result.
                If Simulation.firm_Public(Simulation.firm_User) = False Then
                    sharesSold = StockNumericUpDown.Value
                End If
                ' The shortfall warning is shown only for firms that were already public.
                If sharesSold < StockNumericUpDown.Value And Simulation.firm_Public(Simulation.firm_User) = True Then
                    MsgBox("Not all shares sold in offering!  Sold " & Convert.ToString(sharesSold) & " of " & Convert.ToString(StockNumericUpDown.Value) & " offered.  Market appetite was insufficient.")
                End If
                ' After any equity issue the firm is treated as public.
                Simulation.firm_Public(Simulation.firm_User) = True
                ' Cash rises by shares sold times price, or by the price alone when no shares were
                ' outstanding before.
                If Simulation.firm_Shares_Out(Simulation.firm_User) <> 0 Then
                    Simulation.firm_Cash(Simulation.firm_User) = Simulation.firm_Cash(Simulation.firm_User) + (sharesSold * Simulation.firm_Share_Price(Simulation.firm_User))
                ElseIf Simulation.firm_Shares_Out(Simulation.firm_User) = 0 Then
                    Simulation.firm_Cash(Simulation.firm_User) = Simulation.firm_Cash(Simulation.firm_User) + Simulation.firm_Share_Price(Simulation.firm_User)
                End If
                ' Each sold share adds par to common stock and, when shares already exist, the
                ' rest of the price to paid-in capital. Example: price 20, par 1 and 90,000 shares
                ' add 90,000 and 1,710,000, and the cash line above adds 1,800,000.
                Simulation.firm_CommonStock(Simulation.firm_User) = Simulation.firm_CommonStock(Simulation.firm_User) + (sharesSold * parValue)
                If Simulation.firm_Shares_Out(Simulation.firm_User) <> 0 Then
                    Simulation.firm_AdditionalPIC(Simulation.firm_User) = Simulation.firm_AdditionalPIC(Simulation.firm_User) + sharesSold * (Simulation.firm_Share_Price(Simulation.firm_User) - parValue)
                ElseIf Simulation.firm_Shares_Out(Simulation.firm_User) = 0 Then
                    Simulation.firm_AdditionalPIC(Simulation.firm_User) = Simulation.firm_AdditionalPIC(Simulation.firm_User) + (Simulation.firm_Share_Price(Simulation.firm_User) - parValue * sharesSold)
                End If
                If Simulation.firm_Shares_Out(Simulation.firm_User) <> 0 Then
                    Simulation.cashFlows_FA_NewEquity(Simulation.firm_User) = Simulation.cashFlows_FA_NewEquity(Simulation.firm_User) + sharesSold * Simulation.firm_Share_Price(Simulation.firm_User)
                ElseIf Simulation.firm_Shares_Out(Simulation.firm_User) = 0 Then
                    Simulation.cashFlows_FA_NewEquity(Simulation.firm_User) = Simulation.cashFlows_FA_NewEquity(Simulation.firm_User) + Simulation.firm_Share_Price(Simulation.firm_User)
                End If
                ' The share count changes only after the branches above, because each of them
                ' tests firm_Shares_Out = 0 to pick the IPO case. Updating it earlier would change
                ' which branch runs.
                Simulation.firm_Shares_Out(Simulation.firm_User) = Simulation.firm_Shares_Out(Simulation.firm_User) + sharesSold
                Me.Dispose()
            End If
        End If


    End Sub
End Class
