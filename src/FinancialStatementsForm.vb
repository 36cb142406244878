''' <summary>
''' Builds a player firm's quarterly income statement, cash flow statement and balance sheet from
''' the Simulation module's figures. It shows one statement at a time in a label and two text boxes,
''' and can export all three to a new Excel workbook. After a turn, the three generators run in a
''' fixed order. The income statement settles bond interest and maturities and rolls net income into
''' retained earnings. The cash flow statement then reads that net income and the debt repaid, and
''' the balance sheet reads the updated retained earnings and the bonds still outstanding. Each
''' generator copies its rows into a shared two-column array for export and stores joined title,
''' description and amount strings per firm in Simulation, which the display methods read back, so a
''' later opening shows the last statements without regenerating them.
''' </summary>
Public Class FinancialStatementsForm
    ''' <summary>
    ''' Late-bound Excel objects: calls on them are resolved at run time, so a misspelled member
    ''' fails only when the export runs. They are set by ExportButton_Click and dropped when the
    ''' form closes.
    ''' </summary>
    Dim obj_Excel As Object
    Dim obj_Book As Object
    Dim obj_Sheet As Object
    ''' <summary>
    ''' Row buffers used only by generateIncomeStatement; the other two generators use local arrays.
    ''' Rows 1 to 16 are filled, and index 0 is never written.
    ''' </summary>
    Dim descStr(0 To 50) As String, amtStr(0 To 50) As String
    ' Shared, so the last statements survive the window's disposal for an export from View Financials.
    Shared BalanceSheet(0 To 50, 0 To 2) As Object
    ''' <summary>
    ''' In each statement array, column 0 holds the description and column 1 the formatted amount
    ''' for rows 1 to 50. Row 0 and column 2 are never written by the generators.
    ''' </summary>
    Shared IncomeStatement(0 To 50, 0 To 2) As Object
    Shared CashFlowStatement(0 To 50, 0 To 2) As Object

    ''' <summary>
    ''' Clears the three Excel references and disposes the form, so the form is not reused after
    ''' closing. The Shared arrays and the Simulation buffers stay.
    ''' </summary>
    Private Sub FinancialStatementsForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyClass.FormClosed
        obj_Excel = Nothing
        obj_Book = Nothing
        obj_Sheet = Nothing
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Regenerates the statements only when Simulation.end_TurnSequence is set. Otherwise it just
    ''' shows what is already in the per-firm buffers.
    ''' </summary>
    Private Sub FinancialStatementsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The order matters. The income statement retires matured bonds, books debt repaid and
        ' updates retained earnings, and generateCashFlows and generateBalanceSheet both read
        ' those results.
        If Simulation.end_TurnSequence = True Then
            generateIncomeStatement()
            generateCashFlows()
            generateBalanceSheet()
        End If
        ' The balance sheet is the view shown first. The radio-button handlers switch to the other
        ' two statements.
        displayBalanceSheet()
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        ' In autorun the statements are still generated into the buffers and arrays above, but the
        ' window is disposed before it is shown.
        If Simulation.autorun = True Then
            Me.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Builds balance sheet rows 1 to 23 and adds the firm's owned project book values and bond
    ''' face values onto the Simulation balance sheet totals. This method never zeroes those totals
    ''' first, so each call adds to whatever they already hold. It must run after
    ''' generateIncomeStatement, whose bond retirements and retained earnings it reads.
    ''' </summary>
    Sub generateBalanceSheet()
        'Description and Amount Strings that are now populated into a 2D Array
        Dim descStringArray(0 To 50), amtStringArray(0 To 50) As String
        'Populates arrays with statement data

        Dim i As Integer = 1
        Dim amtString, descString, titleString As String
        descString = ""
        amtString = ""
        Dim quarter As Integer = 0
        'Grabs Current Quarter
        quarter = Simulation.simulation_Quarter
        'Set Quarter to 4 if currently 0 (year-end and Q1=0)
        If quarter = 0 Then
            ' A stored quarter of 0 is treated as Q4 of the current simulation_Year. Any value
            ' outside 0 to 4 matches no case below, and the heading then ends with "on ".
            quarter = 4
        End If
        'Generates the statement heading, based on what quarter we're doing
        titleString = Simulation.firm_Name(Simulation.firm_User) + vbCrLf + "Balance Sheet" + vbCrLf + "on "
        ' Only the balance sheet heading names a calendar date. The other two statements use just
        ' the year and quarter number.
        Select Case quarter
            Case 1
                titleString = titleString + "March 31, " + Convert.ToString(Simulation.simulation_Year) + " Q1"
            Case 2
                titleString = titleString + "June 30, " + Convert.ToString(Simulation.simulation_Year) + " Q2"
            Case 3
                titleString = titleString + "September 30, " + Convert.ToString(Simulation.simulation_Year) + " Q3"
            Case 4
                titleString = titleString + " December 31, " + Convert.ToString(Simulation.simulation_Year) + " Q4"
        End Select
        descStringArray(1) = "Current Assets"
        amtStringArray(1) = ""
        descStringArray(2) = "Cash"
        ' The "#,#" format puts in thousands separators and drops decimals, so 1234567.4 shows as
        ' 1,234,567. A value of exactly zero formats as an empty string, so a zero amount shows as
        ' a blank line.
        amtStringArray(2) = String.Format("{0:#,#}", Simulation.firm_Cash(Simulation.firm_User))
        descStringArray(3) = ""
        amtStringArray(3) = ""
        descStringArray(4) = ""
        amtStringArray(4) = ""
        descStringArray(5) = "Total Current Assets"
        amtStringArray(5) = String.Format("{0:#,#}", Simulation.firm_Cash(Simulation.firm_User))
        'Loop through the firm_non_ppe_asset_array and add up book value by category to the three relevant BS items.
        i = 1
        ' Scans project slots 1 to 5000 for projects owned by the current firm that are not
        ' leased. Leased and other firms' projects add nothing.
        Do While i <= 5000
            If Simulation.firm_Project_Asset_Lease(i) = False And Simulation.firm_Project_Owner(i) = Simulation.firm_User Then
                ' Two type codes share each equipment line. For example, a type 1 project at book
                ' value 100 and a type 4 at 50 add 150 to exploration equipment. Types outside 1
                ' to 7 are skipped.
                Select Case Simulation.firm_Project_Type(i)
                    Case 1, 4
                        Simulation.balanceSheet_FixedAssets_Exp(Simulation.firm_User) = Simulation.balanceSheet_FixedAssets_Exp(Simulation.firm_User) + Simulation.firm_Project_Asset_Bookvalue(i)
                    Case 2, 5
                        Simulation.balanceSheet_FixedAssets_Dev(Simulation.firm_User) = Simulation.balanceSheet_FixedAssets_Dev(Simulation.firm_User) + Simulation.firm_Project_Asset_Bookvalue(i)
                    Case 3, 6
                        Simulation.balanceSheet_FixedAssets_Pro(Simulation.firm_User) = Simulation.balanceSheet_FixedAssets_Pro(Simulation.firm_User) + Simulation.firm_Project_Asset_Bookvalue(i)
                    Case 7
                        Simulation.balanceSheet_FixedAssets_RnD(Simulation.firm_User) = Simulation.balanceSheet_FixedAssets_RnD(Simulation.firm_User) + Simulation.firm_Project_Asset_Bookvalue(i)
                End Select
            End If
            i = i + 1
        Loop
        descStringArray(6) = "Fixed Assets (NAV)"
        amtStringArray(6) = ""
        descStringArray(7) = "Exploration Equipment "
        amtStringArray(7) = String.Format("{0:#,#} ", Simulation.balanceSheet_FixedAssets_Exp(Simulation.firm_User))
        descStringArray(8) = "Development Equipment "
        amtStringArray(8) = String.Format("{0:#,#}", Simulation.balanceSheet_FixedAssets_Dev(Simulation.firm_User))
        descStringArray(9) = "Proven Reserves PP & E "
        amtStringArray(9) = String.Format("{0:#,#}", Simulation.balanceSheet_FixedAssets_Pro(Simulation.firm_User))
        descStringArray(10) = "Research and Development PP & E "
        amtStringArray(10) = String.Format("{0:#,#}", Simulation.balanceSheet_FixedAssets_RnD(Simulation.firm_User))
        descStringArray(11) = "Total Fixed Assets "
        amtStringArray(11) = String.Format("{0:#,#}", Simulation.balanceSheet_FixedAssets_Exp(Simulation.firm_User) + Simulation.balanceSheet_FixedAssets_Dev(Simulation.firm_User) + Simulation.balanceSheet_FixedAssets_Pro(Simulation.firm_User) + Simulation.balanceSheet_FixedAssets_RnD(Simulation.firm_User))
        ' Stores the same four-way sum shown in row 11, so other code can read total fixed assets
        ' without re-adding.
        Simulation.balanceSheet_FixedAssets_Total(Simulation.firm_User) = Simulation.balanceSheet_FixedAssets_Exp(Simulation.firm_User) + Simulation.balanceSheet_FixedAssets_Dev(Simulation.firm_User) + Simulation.balanceSheet_FixedAssets_Pro(Simulation.firm_User) + Simulation.balanceSheet_FixedAssets_RnD(Simulation.firm_User)
        'Debt Type 1 = Bond, then add to bond payable if term remaining <=2, otherwise add to non-current bonds payable
        i = 1
        ' Scans debt slots 1 to 500. Only type 1 entries count, and slots that
        ' generateIncomeStatement has just set to type 0 at maturity no longer appear.
        Do While i <= 500
            If Simulation.firm_Debt_Type(Simulation.firm_User, i) = 1 Then
                ' The split is on remaining term: a bond with 2 terms left goes to the current
                ' portion, while one with 3 goes to non-current bonds payable. The two tests cover
                ' every term value, so each bond lands in exactly one line.
                If Simulation.firm_Debt_TermRemaining(Simulation.firm_User, i) <= 2 Then
                    Simulation.balanceSheet_CurLiabilities_BondPbl(Simulation.firm_User) = Simulation.balanceSheet_CurLiabilities_BondPbl(Simulation.firm_User) + Simulation.firm_Debt_Facevalue(Simulation.firm_User, i)
                End If
                If Simulation.firm_Debt_TermRemaining(Simulation.firm_User, i) > 2 Then
                    Simulation.balanceSheet_LongTerm_BondPbl(Simulation.firm_User) = Simulation.balanceSheet_LongTerm_BondPbl(Simulation.firm_User) + Simulation.firm_Debt_Facevalue(Simulation.firm_User, i)
                End If
            End If
            i = i + 1
        Loop
        descStringArray(12) = ""
        amtStringArray(12) = ""
        descStringArray(13) = "Liabilities"
        amtStringArray(13) = ""
        descStringArray(14) = "Current Liabilities"
        amtStringArray(14) = ""
        descStringArray(15) = "Current portion of long-term debt"
        amtStringArray(15) = String.Format("{0:#,#}", Simulation.balanceSheet_CurLiabilities_BondPbl(Simulation.firm_User))
        descStringArray(16) = ""
        amtStringArray(16) = ""
        descStringArray(17) = "Non-current liabilities"
        amtStringArray(17) = ""
        descStringArray(18) = "Bonds Payable"
        amtStringArray(18) = String.Format("{0:#,#}", Simulation.balanceSheet_LongTerm_BondPbl(Simulation.firm_User))
        descStringArray(19) = ""
        amtStringArray(19) = ""
        ' The stored shareholders' equity is common stock plus capital surplus only. Row 23 below
        ' adds retained earnings for the figure that is displayed.
        Simulation.balanceSheet_ShareholdersEquity(Simulation.firm_User) = Simulation.firm_CommonStock(Simulation.firm_User) + Simulation.firm_AdditionalPIC(Simulation.firm_User)
        Simulation.balanceSheet_RetainedEarnings(Simulation.firm_User) = Simulation.firm_RetainedEarnings(Simulation.firm_User)
        ' Only the label depends on whether the firm is public. The amount is firm_CommonStock
        ' either way.
        If Simulation.firm_Public(Simulation.firm_User) = False Then
            descStringArray(20) = "Contributed Capital"
        Else : descStringArray(20) = "Common Stock"
        End If
        amtStringArray(20) = String.Format("{0:#,#}", Simulation.firm_CommonStock(Simulation.firm_User))
        descStringArray(21) = "Capital Surplus"
        amtStringArray(21) = String.Format("{0:#,#}", Simulation.firm_AdditionalPIC(Simulation.firm_User))
        descStringArray(22) = "Retained Earnings"
        amtStringArray(22) = String.Format("{0:#,#}", Simulation.balanceSheet_RetainedEarnings(Simulation.firm_User))
        descStringArray(23) = "Total Shareholders Equity"
        amtStringArray(23) = String.Format("{0:#,#}", Simulation.firm_CommonStock(Simulation.firm_User) + Simulation.firm_AdditionalPIC(Simulation.firm_User) + Simulation.balanceSheet_RetainedEarnings(Simulation.firm_User))
        Dim i2 As Integer
        i2 = 1
        ' Copies all 50 rows into the shared export array. Rows 24 to 50 are never assigned here,
        ' so they carry Nothing.
        Do While i2 <= 50
            'Creates a 2D array that holds the description and amount in the same row
            BalanceSheet(i2, 0) = descStringArray(i2)
            BalanceSheet(i2, 1) = amtStringArray(i2)
            i2 = i2 + 1
        Loop
        'Creates two strings from the description and amount array.  These two strings will then be unified in the global array to be displayed in the messagebox.
        Dim j As Integer
        j = 1
        ' Joins rows 1 to 23 with one line break each, so the description box and the amount box
        ' line up row for row. Empty rows keep the spacing.
        Do While j <= 23
            descString = descString + descStringArray(j) + vbNewLine
            amtString = amtString + amtStringArray(j) + vbNewLine
            j = j + 1
        Loop
        'Set Balance Sheet Title, Description, and Amount Global Strings to these respective buffer strings.
        Simulation.BS_buffer_title(Simulation.firm_User) = titleString
        Simulation.BS_desc(Simulation.firm_User) = descString
        Simulation.BS_amt(Simulation.firm_User) = amtString
    End Sub
    ''' <summary>
    ''' Reads only the stored buffers and does no recalculation, so it shows the last balance sheet
    ''' generated for this firm.
    ''' </summary>
    Private Sub displayBalanceSheet()
        StatementLabel.Text = Simulation.BS_buffer_title(Simulation.firm_User)
        DescTextBox.Text = Simulation.BS_desc(Simulation.firm_User)
        AmtTextBox.Text = Simulation.BS_amt(Simulation.firm_User)
    End Sub
    ''' <summary>
    ''' CheckedChanged fires when the button is checked and again when it is unchecked, so this
    ''' display call can run on either change.
    ''' </summary>
    Private Sub IncomeStatementButton_CheckedChanged(sender As Object, e As EventArgs) Handles IncomeStatementButton.CheckedChanged
        displayIncomeStatement()
    End Sub
    ''' <summary>
    ''' Builds cash flow rows 1 to 12 from figures that generateIncomeStatement has already set,
    ''' namely net income and debt repaid, plus the investing and equity figures held in Simulation.
    ''' It stores the three section totals and the change in cash back into Simulation.
    ''' </summary>
    Sub generateCashFlows()
        'Description and Amount Strings that are now populated into a 2D Array
        Dim descStringArray(0 To 50), amtStringArray(0 To 50) As String
        'Populates arrays with statement data

        Dim i As Integer = 1
        Dim amtString, descString, titleString As String
        descString = ""
        amtString = ""
        Dim quarter As Integer = 0
        'Grabs Current Quarter
        quarter = Simulation.simulation_Quarter
        'Set Quarter to 4 if currently 0 (year-end and Q1=0)
        If quarter = 0 Then
            quarter = 4
        End If
        'Generates the statement heading, based on what quarter we're doing
        titleString = Simulation.firm_Name(Simulation.firm_User) + vbCrLf + "Statement of Cash Flows" + vbCrLf + "For "
        ' The four cases give the same text. Any quarter outside 1 to 4 leaves the heading ending
        ' with "For ".
        Select Case quarter
            Case 1
                titleString = titleString + Convert.ToString(Simulation.simulation_Year) + " Q" + Convert.ToString(quarter)
            Case 2
                titleString = titleString + Convert.ToString(Simulation.simulation_Year) + " Q" + Convert.ToString(quarter)
            Case 3
                titleString = titleString + Convert.ToString(Simulation.simulation_Year) + " Q" + Convert.ToString(quarter)
            Case 4
                titleString = titleString + Convert.ToString(Simulation.simulation_Year) + " Q" + Convert.ToString(quarter)
        End Select
        descStringArray(1) = "Net Income"
        amtStringArray(1) = String.Format("{0:#,#}", Simulation.incomeStatement_NetIncome(Simulation.firm_User))
        descStringArray(2) = "Depreciation"
        amtStringArray(2) = String.Format("{0:#,#}", Simulation.incomeStatement_DeprExpense(Simulation.firm_User))
        descStringArray(3) = "Depreciation, depletion and amortization"
        amtStringArray(3) = String.Format("{0:#,#}", Simulation.incomeStatement_ProDDnA(Simulation.firm_User))
        ' Operating cash flow adds the two non-cash charges back to net income. For example, net
        ' income 1,000 plus depreciation 200 plus DD&A 300 gives 1,500.
        Simulation.cashFlows_OA(Simulation.firm_User) = Simulation.incomeStatement_NetIncome(Simulation.firm_User) + Simulation.incomeStatement_DeprExpense(Simulation.firm_User) + Simulation.incomeStatement_ProDDnA(Simulation.firm_User)
        descStringArray(4) = "Cash flow from operating activities"
        amtStringArray(4) = String.Format("{0:#,#}", Simulation.cashFlows_OA(Simulation.firm_User))
        descStringArray(5) = "Capital Expenditures"
        amtStringArray(5) = String.Format("{0:#,#}", Simulation.cashFlows_IA_AssetPurchases(Simulation.firm_User))
        descStringArray(6) = "Sale of PP & E"
        amtStringArray(6) = String.Format("{0:#,#}", Simulation.cashFlows_IA_AssetSales(Simulation.firm_User))
        descStringArray(7) = "Cash flow from investing activities"
        ' Purchases and sales are summed as stored, so any outflow must already carry a negative
        ' sign for the total to net correctly.
        Simulation.cashFlows_IA(Simulation.firm_User) = Simulation.cashFlows_IA_AssetPurchases(Simulation.firm_User) + Simulation.cashFlows_IA_AssetSales(Simulation.firm_User)
        amtStringArray(7) = String.Format("{0:#,#}", Simulation.cashFlows_IA(Simulation.firm_User))
        descStringArray(8) = "Cash from new equity issues"
        amtStringArray(8) = String.Format("{0:#,#}", Simulation.cashFlows_FA_NewEquity(Simulation.firm_User))
        descStringArray(9) = "New Debt"
        amtStringArray(9) = String.Format("{0:#,#}", Simulation.cashFlows_FA_NewDebt(Simulation.firm_User))
        descStringArray(10) = "Debt Repaid"
        amtStringArray(10) = String.Format("{0:#,#}", Simulation.cashFlows_FA_DebtRpd(Simulation.firm_User))
        descStringArray(11) = "Cash flow from financing operations"
        ' Debt repaid is stored as a negative amount by generateIncomeStatement, so adding it
        ' lowers financing cash flow. Repaying 1,000,000 against 400,000 of new debt and no new
        ' equity gives -600,000.
        Simulation.cashFlows_FA(Simulation.firm_User) = Simulation.cashFlows_FA_NewDebt(Simulation.firm_User) + Simulation.cashFlows_FA_DebtRpd(Simulation.firm_User) + Simulation.cashFlows_FA_NewEquity(Simulation.firm_User)
        amtStringArray(11) = String.Format("{0:#,#}", Simulation.cashFlows_FA(Simulation.firm_User))
        descStringArray(12) = "Change in cash"
        ' The change in cash is the plain sum of the three section totals.
        Simulation.cashflows_Change(Simulation.firm_User) = Simulation.cashFlows_OA(Simulation.firm_User) + Simulation.cashFlows_IA(Simulation.firm_User) + Simulation.cashFlows_FA(Simulation.firm_User)
        amtStringArray(12) = String.Format("{0:#,#}", Simulation.cashflows_Change(Simulation.firm_User))

        Dim i2 As Integer
        i2 = 1
        Do While i2 <= 50
            'Creates a 2D array that holds the description and amount in the same row
            CashFlowStatement(i2, 0) = descStringArray(i2)
            CashFlowStatement(i2, 1) = amtStringArray(i2)
            i2 = i2 + 1
        Loop
        'Creates two strings from the description and amount array.  These two strings will then be unified in the global array to be displayed in the messagebox.
        Dim j As Integer
        j = 1
        ' Only rows 1 to 12 go into the display strings; the export array above carries all 50.
        Do While j <= 12
            descString = descString + descStringArray(j) + vbNewLine
            amtString = amtString + amtStringArray(j) + vbNewLine
            j = j + 1
        Loop
        'Set Cash Flow Title, Description, and Amount Global Strings to these respective buffer strings.
        Simulation.CF_buffer_title(Simulation.firm_User) = titleString
        Simulation.CF_desc(Simulation.firm_User) = descString
        Simulation.CF_amt(Simulation.firm_User) = amtString
    End Sub
    Sub displayCashFlows()
        StatementLabel.Text = Simulation.CF_buffer_title(Simulation.firm_User)
        DescTextBox.Text = Simulation.CF_desc(Simulation.firm_User)
        AmtTextBox.Text = Simulation.CF_amt(Simulation.firm_User)
    End Sub


    ''' <summary>
    ''' Builds income statement rows 1 to 16 and pays bond interest and maturities in the same pass.
    ''' It changes firm cash, interest expense, debt repaid, debt terms and types, and the equity
    ''' accounts, so calling it twice in one turn pays the bonds twice. Tax expense is read as
    ''' already set.
    ''' </summary>
    Sub generateIncomeStatement()
        Dim amtString, descString, titleString As String
        titleString = ""
        Dim i As Integer = 1
        descString = ""
        amtString = ""
        Dim quarter As Integer = 0
        'Grabs Current Quarter
        quarter = Simulation.simulation_Quarter
        'Set Quarter to 4 if currently 0 (year-end and Q1=0)
        If quarter = 0 Then
            quarter = 4

        End If
        'Generates the statement heading, based on what quarter we're doing
        titleString = Simulation.firm_Name(Simulation.firm_User) + vbCrLf + "Income Statement" + vbCrLf + "For "
        Select Case quarter
            Case 1
                titleString = titleString + Convert.ToString(Simulation.simulation_Year) + " Q" + Convert.ToString(quarter)
            Case 2
                titleString = titleString + Convert.ToString(Simulation.simulation_Year) + " Q" + Convert.ToString(quarter)
            Case 3
                titleString = titleString + Convert.ToString(Simulation.simulation_Year) + " Q" + Convert.ToString(quarter)
            Case 4
                titleString = titleString + Convert.ToString(Simulation.simulation_Year) + " Q" + Convert.ToString(quarter)
        End Select
        ' Writes the form-level descStr and amtStr buffers instead of locals.
        descStr(1) = "Revenue"
        amtStr(1) = String.Format("{0:#,#}", Simulation.incomeStatement_Revenue(Simulation.firm_User))
        descStr(2) = "Operating Expenses"
        amtStr(2) = ""
        descStr(3) = "Exploration Expenses"
        amtStr(3) = String.Format("{0:#,#}", Simulation.incomeStatement_ExpExpense(Simulation.firm_User))
        descStr(4) = "Development Expenses"
        amtStr(4) = String.Format("{0:#,#}", Simulation.incomeStatement_DevExpense(Simulation.firm_User))
        descStr(5) = "Production Expenses"
        amtStr(5) = String.Format("{0:#,#}", Simulation.incomeStatement_ProExpense(Simulation.firm_User))
        descStr(6) = "R & D Expense"
        amtStr(6) = String.Format("{0:#,#}", Simulation.incomeStatement_RandDExpense(Simulation.firm_User))
        descStr(7) = "DD&A of Proven Reserves"
        amtStr(7) = String.Format("{0:#,#}", Simulation.incomeStatement_ProDDnA(Simulation.firm_User))
        descStr(8) = "Other Depreciation Expense"
        amtStr(8) = String.Format("{0:#,#}", Simulation.incomeStatement_DeprExpense(Simulation.firm_User))
        descStr(9) = "Total Operating Expenses"
        ' Adds all six expense lines, including the two non-cash ones (DD&A and other
        ' depreciation).
        Simulation.incomeStatement_OperExpense(Simulation.firm_User) = Simulation.incomeStatement_ExpExpense(Simulation.firm_User) + Simulation.incomeStatement_DevExpense(Simulation.firm_User) + Simulation.incomeStatement_ProExpense(Simulation.firm_User) + Simulation.incomeStatement_ProDDnA(Simulation.firm_User) + Simulation.incomeStatement_RandDExpense(Simulation.firm_User) + Simulation.incomeStatement_DeprExpense(Simulation.firm_User)
        amtStr(9) = String.Format("{0:#,#}", Simulation.incomeStatement_OperExpense(Simulation.firm_User))
        descStr(10) = "Operating Profit/Loss"
        ' Subtracts the same six expenses directly from revenue. Because this does not reuse the
        ' total above, the two formulas have to be changed together.
        Simulation.incomeStatement_OperatingProfit(Simulation.firm_User) = Simulation.incomeStatement_Revenue(Simulation.firm_User) - Simulation.incomeStatement_ExpExpense(Simulation.firm_User) - Simulation.incomeStatement_DevExpense(Simulation.firm_User) - Simulation.incomeStatement_ProExpense(Simulation.firm_User) - Simulation.incomeStatement_RandDExpense(Simulation.firm_User) - Simulation.incomeStatement_ProDDnA(Simulation.firm_User) - Simulation.incomeStatement_DeprExpense(Simulation.firm_User)
        amtStr(10) = String.Format("{0:#,#}", Simulation.incomeStatement_OperatingProfit(Simulation.firm_User))
        descStr(11) = "Non-operating Expenses"
        amtStr(11) = ""
        descStr(12) = "Extraordinary expenses (Nat Disasters)"
        amtStr(12) = String.Format("{0:#,#}", Simulation.incomeStatement_ExtraordExp(Simulation.firm_User))

        Dim i2 As Integer
        i2 = 1

        ' Bonds (type 1) pay every second quarter, depending on the parity of the quarter they
        ' were issued in. Bonds issued in an even quarter pay when simulation_Quarter is odd, and
        ' the rest pay when it is even; quarter 0 counts as even.
        Do While i2 <= 500
            Select Case Simulation.firm_Debt_Type(Simulation.firm_User, i2)
                Case 1
                    ' With more than one term left, a payment uses up one term and costs face
                    ' value times rate in interest. For example, 1,000,000 at 0.03 takes 30,000
                    ' from cash and adds 30,000 to interest expense.
                    If Simulation.firm_Debt_TermRemaining(Simulation.firm_User, i2) > 1 And Simulation.firm_Debt_EvenQuarterIssued(Simulation.firm_User, i2) = True And Simulation.simulation_Quarter Mod 2 <> 0 Then
                        Simulation.firm_Debt_TermRemaining(Simulation.firm_User, i2) = Simulation.firm_Debt_TermRemaining(Simulation.firm_User, i2) - 1
                        Simulation.firm_Cash(Simulation.firm_User) = Simulation.firm_Cash(Simulation.firm_User) - Simulation.firm_Debt_Facevalue(Simulation.firm_User, i2) * Simulation.firm_Debt_Rate(Simulation.firm_User, i2)
                        Simulation.incomeStatement_InterestExp(Simulation.firm_User) = Simulation.incomeStatement_InterestExp(Simulation.firm_User) + (Simulation.firm_Debt_Facevalue(Simulation.firm_User, i2) * Simulation.firm_Debt_Rate(Simulation.firm_User, i2))
                    ElseIf Simulation.firm_Debt_TermRemaining(Simulation.firm_User, i2) = 1 And Simulation.firm_Debt_EvenQuarterIssued(Simulation.firm_User, i2) = True And Simulation.simulation_Quarter Mod 2 <> 0 Then
                        ' On the last term the firm pays back the face value plus the final
                        ' interest. With 1,000,000 at 0.03, cash falls by 1,030,000 and interest
                        ' expense rises by 30,000.
                        Simulation.firm_Cash(Simulation.firm_User) = Simulation.firm_Cash(Simulation.firm_User) - Simulation.firm_Debt_Facevalue(Simulation.firm_User, i2)
                        Simulation.firm_Cash(Simulation.firm_User) = Simulation.firm_Cash(Simulation.firm_User) - (Simulation.firm_Debt_Facevalue(Simulation.firm_User, i2) * Simulation.firm_Debt_Rate(Simulation.firm_User, i2))
                        Simulation.incomeStatement_InterestExp(Simulation.firm_User) = Simulation.incomeStatement_InterestExp(Simulation.firm_User) + (Simulation.firm_Debt_Facevalue(Simulation.firm_User, i2) * Simulation.firm_Debt_Rate(Simulation.firm_User, i2))
                        ' Repaid principal is recorded as a negative financing flow for
                        ' generateCashFlows.
                        Simulation.cashFlows_FA_DebtRpd(Simulation.firm_User) = Simulation.cashFlows_FA_DebtRpd(Simulation.firm_User) + (-1) * (Simulation.firm_Debt_Facevalue(Simulation.firm_User, i2))
                        ' Setting the type to 0 retires the bond, so later scans here and in
                        ' generateBalanceSheet skip it.
                        Simulation.firm_Debt_Type(Simulation.firm_User, i2) = 0
                    ElseIf Simulation.firm_Debt_TermRemaining(Simulation.firm_User, i2) > 1 And Simulation.firm_Debt_EvenQuarterIssued(Simulation.firm_User, i2) = False And Simulation.simulation_Quarter Mod 2 = 0 Then
                        ' This branch and the next one repeat the two cases above for bonds issued
                        ' in an odd quarter, paying in even quarters.
                        Simulation.firm_Debt_TermRemaining(Simulation.firm_User, i2) = Simulation.firm_Debt_TermRemaining(Simulation.firm_User, i2) - 1
                        Simulation.firm_Cash(Simulation.firm_User) = Simulation.firm_Cash(Simulation.firm_User) - Simulation.firm_Debt_Facevalue(Simulation.firm_User, i2) * Simulation.firm_Debt_Rate(Simulation.firm_User, i2)
                        Simulation.incomeStatement_InterestExp(Simulation.firm_User) = Simulation.incomeStatement_InterestExp(Simulation.firm_User) + (Simulation.firm_Debt_Facevalue(Simulation.firm_User, i2) * Simulation.firm_Debt_Rate(Simulation.firm_User, i2))
                    ElseIf Simulation.firm_Debt_TermRemaining(Simulation.firm_User, i2) = 1 And Simulation.firm_Debt_EvenQuarterIssued(Simulation.firm_User, i2) = False And Simulation.simulation_Quarter Mod 2 = 0 Then
                        Simulation.firm_Cash(Simulation.firm_User) = Simulation.firm_Cash(Simulation.firm_User) - Simulation.firm_Debt_Facevalue(Simulation.firm_User, i2)
                        Simulation.firm_Cash(Simulation.firm_User) = Simulation.firm_Cash(Simulation.firm_User) - (Simulation.firm_Debt_Facevalue(Simulation.firm_User, i2) * Simulation.firm_Debt_Rate(Simulation.firm_User, i2))
                        Simulation.incomeStatement_InterestExp(Simulation.firm_User) = Simulation.incomeStatement_InterestExp(Simulation.firm_User) + (Simulation.firm_Debt_Facevalue(Simulation.firm_User, i2) * Simulation.firm_Debt_Rate(Simulation.firm_User, i2))
                        Simulation.cashFlows_FA_DebtRpd(Simulation.firm_User) = Simulation.cashFlows_FA_DebtRpd(Simulation.firm_User) + (-1) * (Simulation.firm_Debt_Facevalue(Simulation.firm_User, i2))
                        Simulation.firm_Debt_Type(Simulation.firm_User, i2) = 0
                    End If
            End Select
            i2 = i2 + 1
        Loop

        descStr(13) = "Interest Expense"
        amtStr(13) = String.Format("{0:#,#}", Simulation.incomeStatement_InterestExp(Simulation.firm_User))
        descStr(14) = "Net Profit"
        ' Net profit is read only after the bond loop, so the interest paid this quarter is
        ' included.
        Simulation.incomeStatement_NetProfit(Simulation.firm_User) = Simulation.incomeStatement_OperatingProfit(Simulation.firm_User) - Simulation.incomeStatement_ExtraordExp(Simulation.firm_User) - Simulation.incomeStatement_InterestExp(Simulation.firm_User)
        amtStr(14) = String.Format("{0:#,#}", Simulation.incomeStatement_NetProfit(Simulation.firm_User))
        descStr(15) = "Tax Expense"
        amtStr(15) = String.Format("{0:#,#}", Simulation.incomeStatement_TaxExp(Simulation.firm_User))
        descStr(16) = "Net Income"
        ' Net income is what generateCashFlows starts from and what is rolled into retained
        ' earnings below.
        Simulation.incomeStatement_NetIncome(Simulation.firm_User) = Simulation.incomeStatement_NetProfit(Simulation.firm_User) - Simulation.incomeStatement_TaxExp(Simulation.firm_User)
        amtStr(16) = String.Format("{0:#,#}", Simulation.incomeStatement_NetIncome(Simulation.firm_User))
        Dim i3 As Integer
        i3 = 1

        Do While i3 <= 50
            'Creates a 2D array that holds the description and amount in the same row
            IncomeStatement(i3, 0) = descStr(i3)
            IncomeStatement(i3, 1) = amtStr(i3)
            i3 = i3 + 1
        Loop
        'Creates two strings from the description and amount array.  These two strings will then be unified in the global array to be displayed in the messagebox.
        Dim j As Integer
        j = 1

        ' Only rows 1 to 16 are joined for the text boxes.
        Do While j <= 16
            descString = descString + descStr(j) + vbNewLine
            amtString = amtString + amtStr(j) + vbNewLine
            j = j + 1
        Loop

        ' Losses flow down through the equity accounts. For example, retained earnings of 500 with
        ' a net income of -800 go to -300. That deficit cuts capital surplus from 2,000 to 1,700
        ' and leaves retained earnings at 0. Any shortfall left in capital surplus then reduces
        ' common stock in the same way.
        Simulation.firm_RetainedEarnings(Simulation.firm_User) = Simulation.firm_RetainedEarnings(Simulation.firm_User) + Simulation.incomeStatement_NetIncome(Simulation.firm_User)
        If Simulation.firm_RetainedEarnings(Simulation.firm_User) < 0 Then
            Simulation.firm_AdditionalPIC(Simulation.firm_User) = Simulation.firm_AdditionalPIC(Simulation.firm_User) + Simulation.firm_RetainedEarnings(Simulation.firm_User)
            Simulation.firm_RetainedEarnings(Simulation.firm_User) = 0
        End If
        If Simulation.firm_AdditionalPIC(Simulation.firm_User) < 0 Then
            Simulation.firm_CommonStock(Simulation.firm_User) = Simulation.firm_CommonStock(Simulation.firm_User) + Simulation.firm_AdditionalPIC(Simulation.firm_User)
            Simulation.firm_AdditionalPIC(Simulation.firm_User) = 0
        End If
        'Set Income Statement Title, Description, and Amount Global Strings to these respective buffer strings.
        Simulation.IS_buffer_title(Simulation.firm_User) = titleString
        Simulation.IS_desc(Simulation.firm_User) = descString
        Simulation.IS_amt(Simulation.firm_User) = amtString
    End Sub
    ''' <summary>
    ''' Shows the stored income statement buffers for the current firm.
    ''' </summary>
    Sub displayIncomeStatement()
        StatementLabel.Text = Simulation.IS_buffer_title(Simulation.firm_User)
        DescTextBox.Text = Simulation.IS_desc(Simulation.firm_User)
        AmtTextBox.Text = Simulation.IS_amt(Simulation.firm_User)

    End Sub
    ''' <summary>
    ''' Switches the view to the stored cash flow statement.
    ''' </summary>
    Private Sub CashFlowButton_CheckedChanged(sender As Object, e As EventArgs) Handles CashFlowButton.CheckedChanged
        displayCashFlows()

    End Sub

    ''' <summary>
    ''' Switches back to the stored balance sheet.
    ''' </summary>
    Private Sub balanceSheetRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles balanceSheetRadioButton.CheckedChanged
        displayBalanceSheet()
    End Sub

    ''' <summary>
    ''' Opens a visible Excel instance and writes all three statement arrays into a new three-sheet
    ''' workbook. The data comes from the Shared arrays, so it reflects the last generation even if
    ''' this window did not regenerate.
    ''' </summary>
    Private Sub ExportButton_Click(sender As Object, e As EventArgs) Handles ExportButton.Click
        'Open an Excel workbook
        Dim quarter As Integer = Simulation.simulation_Quarter - 1

        obj_Excel = CreateObject("Excel.Application")
        obj_Excel.visible = True
        ' Worksheets 2 and 3 are used further down, so the new workbook is made with three sheets;
        ' the player's own setting is put back afterwards.
        Dim sheetsInNewWorkbook As Object = obj_Excel.SheetsInNewWorkbook
        obj_Excel.SheetsInNewWorkbook = 3
        obj_Book = obj_Excel.Workbooks.Add
        obj_Excel.SheetsInNewWorkbook = sheetsInNewWorkbook
        obj_Sheet = obj_Book.Worksheets(1)
        obj_Book.worksheets(1).Name = "Balance Sheet"

        Dim titleString As String
        'Set Quarter to 4 if currently 0 (year-end and Q1=0)
        If quarter = 0 Then
            quarter = 4
        End If
        'Generates the statement heading, based on what quarter we're doing
        titleString = Simulation.firm_Name(Simulation.firm_User) + vbCrLf + "Balance Sheet" + vbCrLf + "on "
        ' The select is on quarter minus 1, so case 0 is Q1. Q4 is dated December 31 of the
        ' previous year. A simulation_Quarter of 0 gives -1 here, which matches no case and leaves
        ' the heading without a date.
        Select Case quarter - 1
            Case 0
                titleString = titleString + "March 31, " + Convert.ToString(Simulation.simulation_Year) + " Q1"
            Case 1
                titleString = titleString + "June 30, " + Convert.ToString(Simulation.simulation_Year) + " Q2"
            Case 2
                titleString = titleString + "September 30, " + Convert.ToString(Simulation.simulation_Year) + " Q3"
            Case 3
                titleString = titleString + " December 31, " + Convert.ToString(Simulation.simulation_Year - 1) + " Q4"
        End Select
        ' One value assigned to a two-cell range fills both A1 and A2 with the heading. The
        ' 45-point width and the bold font apply to column A and to both cells.
        Dim r As Object = obj_Sheet.Range("A1", "A2")
        r.columnwidth = 45
        r.font.bold = True
        r.value = titleString
        r = Nothing
        ' A2:B51 is 50 rows by 2 columns, so Excel takes array rows 0 to 49 and columns 0 and 1.
        ' Row 0 is never set, so statement row 1 lands in sheet row 3 and row 50 is not written.
        obj_Sheet.Range("A2", "B51") = BalanceSheet
        obj_Sheet = obj_Book.worksheets(2)
        obj_Book.worksheets(2).Name = "Income Statement"

        'Set Quarter to 4 if currently 0 (year-end and Q1=0)
        If quarter = 0 Then
            quarter = 4

        End If

        titleString = Simulation.firm_Name(Simulation.firm_User) + vbCrLf + "Income Statement" + vbCrLf + "For "
        Select Case quarter - 1
            Case 0
                titleString = titleString + Convert.ToString(Simulation.simulation_Year) + " Q" + Convert.ToString(quarter)
            Case 1
                titleString = titleString + Convert.ToString(Simulation.simulation_Year) + " Q" + Convert.ToString(quarter)
            Case 2
                titleString = titleString + Convert.ToString(Simulation.simulation_Year) + " Q" + Convert.ToString(quarter)
            Case 3
                ' As on the balance sheet, Q4 is labelled with the previous year.
                titleString = titleString + Convert.ToString(Simulation.simulation_Year - 1) + " Q" + Convert.ToString(quarter)
        End Select
        Dim r2 As Object = obj_Sheet.Range("A1", "A2")
        r2.columnwidth = 45
        r2.font.bold = True
        r2.value = titleString
        r2 = Nothing
        obj_Sheet.Range("A2", "B51") = IncomeStatement
        ' Switches to the third sheet, which exists because the workbook was created with three
        ' sheets above.
        obj_Sheet = obj_Book.worksheets(3)
        obj_Book.worksheets(3).Name = "Cash Flow Statement"

        'Set Quarter to 4 if currently 0 (year-end and Q1=0)
        If quarter = 0 Then
            quarter = 4

        End If
        titleString = Simulation.firm_Name(Simulation.firm_User) + vbCrLf + "Statement of Cash Flows" + vbCrLf + "For "
        Select Case quarter - 1
            Case 0
                titleString = titleString + Convert.ToString(Simulation.simulation_Year) + " Q" + Convert.ToString(quarter)
            Case 1
                titleString = titleString + Convert.ToString(Simulation.simulation_Year) + " Q" + Convert.ToString(quarter)
            Case 2
                titleString = titleString + Convert.ToString(Simulation.simulation_Year) + " Q" + Convert.ToString(quarter)
            Case 3
                titleString = titleString + Convert.ToString(Simulation.simulation_Year - 1) + " Q" + Convert.ToString(quarter)
        End Select

        Dim r3 As Object = obj_Sheet.Range("A1", "A2")
        r3.columnwidth = 45
        r3.font.bold = True
        r3.value = titleString
        r3 = Nothing
        ' The cash flow array is placed the same way as the other two, with statement row 1 in
        ' sheet row 3.
        obj_Sheet.Range("A2", "B51") = CashFlowStatement
    End Sub
End Class
