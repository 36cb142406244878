' Runs the game window: a fixed-size form whose picture box carries a right-click menu for new
' projects, financials, capital, market info, charts and ending the turn. Load shows the
' instructions, sets up the simulation and land, starts a 250 ms timer and seeds the chart
' history. It then stays in main_Engine, which handles window messages, refreshes the title and
' redraws the map until ExitSimulation is set. Dispose frees the drawing surface before the
' designer components.
Partial Public Class Simulation
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The surface is disposed on every call, whatever disposing is, and before the component
        ' container.
        surface.Dispose()
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally makes the base disposal run even if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.AnimateTimer = New System.Windows.Forms.Timer(Me.components)
        Me.pb = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExplorationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExlporationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DevelopmentToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProductionToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManageProjectsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewFinancialsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DevelopmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarketInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EndTurnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OilGasPricesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EquityByFirmToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NetIncomeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarketShareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CashHoldingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarketCapitalizationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EndTurnToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.pb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'AnimateTimer
        '
        Me.AnimateTimer.Interval = 500
        '
        'pb
        '
        Me.pb.ContextMenuStrip = Me.ContextMenuStrip1
        Me.pb.Location = New System.Drawing.Point(0, 0)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(1200, 740)
        Me.pb.TabIndex = 0
        Me.pb.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExplorationToolStripMenuItem, Me.ManageProjectsToolStripMenuItem, Me.ViewFinancialsToolStripMenuItem, Me.DevelopmentToolStripMenuItem, Me.MarketInformationToolStripMenuItem, Me.EndTurnToolStripMenuItem, Me.EndTurnToolStripMenuItem1})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(163, 158)
        '
        'ExplorationToolStripMenuItem
        '
        Me.ExplorationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExlporationToolStripMenuItem, Me.DevelopmentToolStripMenuItem1, Me.ProductionToolStripMenuItem1, Me.ResearchToolStripMenuItem})
        Me.ExplorationToolStripMenuItem.Name = "ExplorationToolStripMenuItem"
        Me.ExplorationToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.ExplorationToolStripMenuItem.Text = "New Project"
        '
        'ExlporationToolStripMenuItem
        '
        Me.ExlporationToolStripMenuItem.Name = "ExlporationToolStripMenuItem"
        Me.ExlporationToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.ExlporationToolStripMenuItem.Text = "Exploration"
        '
        'DevelopmentToolStripMenuItem1
        '
        Me.DevelopmentToolStripMenuItem1.Name = "DevelopmentToolStripMenuItem1"
        Me.DevelopmentToolStripMenuItem1.Size = New System.Drawing.Size(145, 22)
        Me.DevelopmentToolStripMenuItem1.Text = "Development"
        '
        'ProductionToolStripMenuItem1
        '
        Me.ProductionToolStripMenuItem1.Name = "ProductionToolStripMenuItem1"
        Me.ProductionToolStripMenuItem1.Size = New System.Drawing.Size(145, 22)
        Me.ProductionToolStripMenuItem1.Text = "Production"
        '
        'ResearchToolStripMenuItem
        '
        Me.ResearchToolStripMenuItem.Name = "ResearchToolStripMenuItem"
        Me.ResearchToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.ResearchToolStripMenuItem.Text = "Research"
        '
        'ManageProjectsToolStripMenuItem
        '
        Me.ManageProjectsToolStripMenuItem.Name = "ManageProjectsToolStripMenuItem"
        Me.ManageProjectsToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.ManageProjectsToolStripMenuItem.Text = "Manage Projects"
        '
        'ViewFinancialsToolStripMenuItem
        '
        Me.ViewFinancialsToolStripMenuItem.Name = "ViewFinancialsToolStripMenuItem"
        Me.ViewFinancialsToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.ViewFinancialsToolStripMenuItem.Text = "View Financials"
        '
        'DevelopmentToolStripMenuItem
        '
        Me.DevelopmentToolStripMenuItem.Name = "DevelopmentToolStripMenuItem"
        Me.DevelopmentToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.DevelopmentToolStripMenuItem.Text = "Raise Capital"
        '
        'MarketInformationToolStripMenuItem
        '
        Me.MarketInformationToolStripMenuItem.Name = "MarketInformationToolStripMenuItem"
        Me.MarketInformationToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.MarketInformationToolStripMenuItem.Text = "Market Info"
        '
        'EndTurnToolStripMenuItem
        '
        Me.EndTurnToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OilGasPricesToolStripMenuItem, Me.EquityByFirmToolStripMenuItem, Me.NetIncomeToolStripMenuItem, Me.MarketShareToolStripMenuItem, Me.CashHoldingsToolStripMenuItem, Me.MarketCapitalizationToolStripMenuItem})
        Me.EndTurnToolStripMenuItem.Name = "EndTurnToolStripMenuItem"
        Me.EndTurnToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.EndTurnToolStripMenuItem.Text = "Charts"
        '
        'OilGasPricesToolStripMenuItem
        '
        Me.OilGasPricesToolStripMenuItem.Name = "OilGasPricesToolStripMenuItem"
        Me.OilGasPricesToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.OilGasPricesToolStripMenuItem.Text = "Oil/Gas Prices"
        '
        'EquityByFirmToolStripMenuItem
        '
        Me.EquityByFirmToolStripMenuItem.Name = "EquityByFirmToolStripMenuItem"
        Me.EquityByFirmToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.EquityByFirmToolStripMenuItem.Text = "Equity"
        '
        'NetIncomeToolStripMenuItem
        '
        Me.NetIncomeToolStripMenuItem.Name = "NetIncomeToolStripMenuItem"
        Me.NetIncomeToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.NetIncomeToolStripMenuItem.Text = "Net Income"
        '
        'MarketShareToolStripMenuItem
        '
        Me.MarketShareToolStripMenuItem.Name = "MarketShareToolStripMenuItem"
        Me.MarketShareToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.MarketShareToolStripMenuItem.Text = "Market Share"
        '
        'CashHoldingsToolStripMenuItem
        '
        Me.CashHoldingsToolStripMenuItem.Name = "CashHoldingsToolStripMenuItem"
        Me.CashHoldingsToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.CashHoldingsToolStripMenuItem.Text = "Cash Holdings"
        '
        'MarketCapitalizationToolStripMenuItem
        '
        Me.MarketCapitalizationToolStripMenuItem.Name = "MarketCapitalizationToolStripMenuItem"
        Me.MarketCapitalizationToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.MarketCapitalizationToolStripMenuItem.Text = "Market Capitalization"
        '
        'EndTurnToolStripMenuItem1
        '
        Me.EndTurnToolStripMenuItem1.Name = "EndTurnToolStripMenuItem1"
        Me.EndTurnToolStripMenuItem1.Size = New System.Drawing.Size(162, 22)
        Me.EndTurnToolStripMenuItem1.Text = "End Turn"
        '
        'Simulation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1184, 701)
        Me.Controls.Add(Me.pb)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Simulation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "Wildcatter Simulation"
        CType(Me.pb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private Sub Simulation_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        MsgBox("The simulation is turn based, with each turn representing a quarter." & vbCrLf _
               & "Right click on the map to explore, then develop, and finally produce." & vbCrLf _
               & "Create projects and then end the quarter to let them run." & vbCrLf _
               & "Once you have cash flow, begin research projects in cities to expand your drilling capabilities." & vbCrLf _
               & "Use the reserve map to help you see where oil and gas may be, and to keep track of what you have explored." & vbCrLf _
               & vbCrLf _
               & "Quickkeys:" & vbCrLf _
               & "A - autorun simulation" & vbCrLf _
               & "SPACEBAR - global map on/off" & vbCrLf _
               & "R - suspected reserves map on/off" & vbCrLf _
               & "Z - ends turn" & vbCrLf _
               & vbCrLf _
               & "See youtube site and blog for documentation (links on startup menu)")

        ' The outer size matches the picture box's 1200 by 740.
        Me.Width = 1200
        Me.Height = 740

        Call Initiate_Simulation()
        Call Generate_Land()

        ' This replaces the 500 ms interval set by the designer.
        AnimateTimer.Interval = 250
        AnimateTimer.Enabled = True

        ' Under Mono the window is mapped only after Load returns, which main_Engine prevents;
        ' hiding and showing it again maps it now.
        Me.Hide()
        Me.Show()

        'set chart index history artificially
        weightedFirmIndexHistory(3) = 230
        weightedFirmIndexHistory(2) = 230
        weightedFirmIndexHistory(1) = 230

        ' Control stays inside this loop until ExitSimulation is set, so Load does not return while
        ' the game runs.
        Call main_Engine()

    End Sub

    Private Sub main_Engine()
        Me.Focus()
        Do Until ExitSimulation
            Application.DoEvents()
            ' Closing the window disposes the drawing surface inside DoEvents.
            If ExitSimulation Then Exit Do
            ' The format puts in group separators, so 1234567 shows as $1,234,567; a cash of zero
            ' shows as "$" alone, since "#" prints no digit for zero.
            TitleBar = "Wildcatter - " & firm_Name(firm_User) & " " & firm_Ticker(firm_User) & " Q" & Convert.ToString(simulation_Quarter) & " Year " & Convert.ToString(simulation_Year) & " Cash: " & String.Format("${0:#,#}", firm_Cash(firm_User))
            Me.Text = TitleBar
            ' The map is redrawn on every pass of the loop rather than by the timer.
            Draw_Map()
        Loop
        ' Under Mono an Application.Exit made inside DoEvents ends only that loop and disposes the
        ' main menu, so the quit never reaches the main loop; the program ends here instead, once
        ' exit_Simulation has disposed the map and its loop is left.
        If IsDisposed Then Application.Exit()
    End Sub

End Class
