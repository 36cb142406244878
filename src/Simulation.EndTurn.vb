' Sets up the starting state of the player's firm and of the computer-run firms, closes the
' simulation's forms on exit, and runs the end-of-turn sequence. At the end of a turn, the AI acts
' first. Projects then run, costs and taxes are booked, and financial statements are produced and
' checked for bankruptcy. Next the per-turn statement arrays are cleared and the calendar
' advances. Finally the economy is simulated, firms are revalued and the player's project messages
' are collected. All of this state lives in firm-indexed arrays that are shared across the class.
Partial Public Class Simulation
    Inherits System.Windows.Forms.Form

    'Firm database




    'AI settings

    Public Sub initialize_User_Firm(ByVal firm As Integer)



        ' The player's firm gets a fixed cash cushion of 6,000,000, while AI firms scale theirs by
        ' risk appetite.
        ai_CashCshn(firm) = 6000000
        firm_Share_Price(firm) = 0.0#


        firm_User = firm


        ' firm_Control is set to 1 only for the player's firm; the AI initializer does not set it.
        firm_Control(firm) = 1
        firm_Name(firm) = NewSimulation.UserFirmName.Text
        firm_Ticker(firm) = NewSimulation.UserTickerSymbol.Text
        firm_Paint_Scheme(firm) = NewSimulation.UserPaintScheme.Text
        firm_Cash(firm) = start_Cash
        ' Common stock equals starting cash, so opening equity is all stock, matching the three
        ' equity-history slots seeded below.
        firm_CommonStock(firm) = firm_Cash(firm)
        firm_COD(firm) = wildCatterCOD
        firm_WACC(firm) = wildCatterCOD


        firm_Techlevel(firm) = 0

        If firm_Paint_Scheme(firm) = "" Then firm_Paint_Scheme(firm) = "White"

        Firm_EquityHistory(firm, 1) = start_Cash
        Firm_EquityHistory(firm, 2) = start_Cash
        Firm_EquityHistory(firm, 3) = start_Cash

    End Sub

    Public Sub initialize_AI_Firm(ByVal firm As Integer)

        ' The cushion is appetite times 1,000,000, so an appetite of 3 gives a cushion of
        ' 3,000,000.
        ai_RiskAppetite(firm) = Rand(1, 5)
        ai_CashCshn(firm) = ai_RiskAppetite(firm) * 1000000
        firm_Share_Price(firm) = 0.0#

        Firm_EquityHistory(firm, 1) = start_Cash
        Firm_EquityHistory(firm, 2) = start_Cash
        Firm_EquityHistory(firm, 3) = start_Cash


        ' Firm numbers 1 to 5 get a fixed identity; any other number keeps its earlier values,
        ' with the paint fallback below filling in a blank scheme.
        Select Case firm
            Case 1
                firm_Paint_Scheme(firm) = "White"
                firm_Ticker(firm) = "EFS"
                firm_Name(firm) = "Energy Frontiers"
            Case 2
                firm_Paint_Scheme(firm) = "Grey"
                firm_Ticker(firm) = "VKG"
                firm_Name(firm) = "Viking Energy"
            Case 3
                firm_Paint_Scheme(firm) = "Brown"
                firm_Ticker(firm) = "GOG"
                firm_Name(firm) = "General Oil & Gas"
            Case 4
                firm_Paint_Scheme(firm) = "Green"
                firm_Ticker(firm) = "BGD"
                firm_Name(firm) = "Blackgold Partners"
            Case 5
                firm_Paint_Scheme(firm) = "Lilac"
                firm_Ticker(firm) = "STE"
                firm_Name(firm) = "Stronghold Energy"
        End Select

        firm_Cash(firm) = start_Cash


        firm_COD(firm) = wildCatterCOD
        firm_WACC(firm) = wildCatterCOD
        firm_CommonStock(firm) = firm_Cash(firm)

        firm_Techlevel(firm) = 0

        If firm_Paint_Scheme(firm) = "" Then firm_Paint_Scheme(firm) = "White"
    End Sub

    ''' <summary>
    ''' NewSimulation is disposed before the exit flag is set, and this form is disposed last.
    ''' </summary>
    Private Sub exit_Simulation()

        NewSimulation.Dispose()
        ExitSimulation = True
        surface.Dispose()
        Me.Dispose()


    End Sub

    Private Sub simulation_End_Turn()
        Dim a As Integer
        Dim i As Integer

        If checkOpenWindows() = True Then
            MsgBox("Close any other simulation windows before ending turn.")
            Exit Sub 'If any other application windows are open, dont allow the turn to end
        End If

        ' Years 2126 to 2134 give a warning each turn. At 2135 this warning also shows before the
        ' final message and exit.
        If simulation_Year > 2125 Then
            autorun = False
            MsgBox("You are nearing the end of the simulation.  Simulation ends in 2135")

        End If
        If simulation_Year = 2135 Then
            autorun = False
            MsgBox("You have reached the end of the simulation.  Thank you for playing Wildcatter.")
            exit_Simulation()
            Exit Sub
        End If

        msgstring = ""


        ' firm_User is 0 only while executeAI runs during autorun, and it is restored to
        ' autorunUserfirm right after.
        If autorun = True Then firm_User = 0

        executeAI()

        If autorun = True Then firm_User = autorunUserfirm

        executeProjects()
        expenseProjectCosts()
        deductTaxes()

        ' Equity-issue flags are reset each turn, so a firm can issue again next turn.
        For a = 1 To no_Firms
            firm_IssuedEquityThisTurn(a) = False
        Next

        simulation_QuartersExpired = simulation_QuartersExpired + 1
        end_TurnSequence = True
        userExpThisTurn = 0

        FinancialStatementsForm.Show()
        generate_AIFinStatements() 'call this here so that it can use the income statement and update accordingly before updating composite company income sheet

        bankruptcyCheck()
        ' The player's own Chapter 7 has ended the game.
        If IsDisposed Then Exit Sub

        If audit Then auditor()


        calculatePerfMeasures()

        For a = 1 To no_Firms
            ' The recent cash-flow change is saved before the statements are nulled, so it
            ' survives into the next turn.
            cashflows_ChangeRecent(a) = cashflows_Change(a)

            nullIncomeStatement(a)
            nullCashFlows(a)
            nullBalanceSheet(a)

        Next


        end_TurnSequence = False
        ' Quarter 4 ages projects and rolls over to quarter 1 of the next year. Other quarters add
        ' one to the existence count of each of the 5000 slots whose project type is nonzero; for
        ' example, quarter 2 becomes quarter 3.
        Select Case simulation_Quarter
            Case 4
                ageProjects()
                simulation_Year = simulation_Year + 1
                simulation_Quarter = 1
            Case Else
                simulation_Quarter = simulation_Quarter + 1

                For i = 1 To 5000 'update project end times
                    If firm_Project_Type(i) <> 0 Then
                        firm_Project_Existence(i) = (firm_Project_Existence(i) + 1)
                    End If
                Next i

        End Select

        tax_HikeorHoliday()

        simulate_GDP()
        simulate_OilGasDemand()
        simulate_Index()

        valuateFirms()
        generate_Weather()

        ' For each active project owned by the player, the message in its last slot
        ' (maxProjectMessages) is gathered, one per line.
        For i = 1 To 5000
            If firm_Project_Owner(i) = firm_User And firm_Project_Active(i) = True Then msgstring = msgstring & vbNewLine & firm_Project_Message(i, maxProjectMessages)
        Next

        If msgstring <> "" And autorun = False Then MessagesForm.Show()

    End Sub


End Class
