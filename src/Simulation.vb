Imports System.Math

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Simulation
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents AnimateTimer As System.Windows.Forms.Timer
    Friend WithEvents pb As System.Windows.Forms.PictureBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExplorationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExlporationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DevelopmentToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductionToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DevelopmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewFinancialsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarketInformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EndTurnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EndTurnToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManageProjectsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OilGasPricesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EquityByFirmToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NetIncomeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarketShareToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CashHoldingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarketCapitalizationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    'SIMULATION SETUP AND ENVIRONMENTAL VARIABLES
    Public TitleBar As String
    Public debugMode As Boolean = False
    Public debugO As Boolean = False
    Public debugs As Boolean = False
    Public debugu As Boolean = False
    Public msgstring As String
    'PROJECT VARIABLES
    Public projectNameOld(5000) As String
    Public projectT1runs(5000) As Integer
    'AUDIT VARIABLES
    Public audit As Boolean
    'TIME VARIABLES
    Public simulation_Quarter As Integer = 1
    ''' <summary>
    ''' Time starts at quarter 1 of this year, and simulation_QuartersExpired counts up from 0.
    ''' </summary>
    Public simulation_Year As Integer = 1859
    Public simulation_QuartersExpired As Integer = 0
    Public new_Turn As Boolean = False
    Public end_TurnSequence As Boolean
    'OIL AND GAS SUPPLY VARIABLES
    Public currentOilSupplyBase As Int64
    Public currentGassupplyBase As Int64
    'USER INTERFACE VARIABLES
    Public autorun As Boolean = False                               'When pressed F4, the simulation runs indefinitely until the user presses F4 again.
    'BUDGET VARIABLES
    Public userExpThisTurn As Integer = 0                           'Keeps track of budget so we can adjust AI budget.
    Public proHRBcostOnsh As Integer = 50000                         'Onshore base HR cost for production.
    Public proHRIcostOnsh As Integer = 2000                          'Onshore human capital per quarter incentive for production.
    Public proHRBcostOffsh As Integer = 50000                        'Offshore base HR cost for production.
    Public proHRIcostOffsh As Integer = 2000                         'Offshore human capital per quarter incentive for production.
    Public proEQBcostOnsh As Integer = 2000000                       'Onshore base equipment cost.
    Public proEQIcostOnsh As Integer = 250000                        'Onshore quarterly upkeep of equipment.
    ''' <summary>
    ''' Offshore base equipment costs 15 times the onshore figure: 30,000,000 against 2,000,000.
    ''' </summary>
    Public proEQBcostOffsh As Integer = 30000000                     'Offshore base equipment cost.
    Public proEQIcostOffsh As Integer = 750000                       'Offshore quarterly upkeep of equipment.

    'PRODUCTION (UPKEEP, LIFTING COSTS, DEPLETION, TAXES, AND ROYALTIES) COSTS
    Public liftCostOnshore As Double = 11        '6.7/barrel; includes tax.  Add, upkeep of wells and well pump equipment complex, grid electricity use, cyclical instrumentation servicing, fuel, and supplies.  (Wildcatter original was 11)
    Public liftCostOffshore As Double = 9        '9.1/barrel; includes tax.  Add, upkeep of wells and well pump equipment complex, grid electricity use, cyclical instrumentation servicing, fuel, and supplies.  (Wildcatter original was 9)
    Public liftCostOnshoreGas As Double = 1.57       '0.35/Mcf or 0.0076/MMBTU; Onshore lifting cost includes: pipe grid electricity use, cyclical instrumentation servicing, fuel, supplies, tax.
    ''' <summary>
    ''' 15.7 / 12 ≈ 1.3083.
    ''' </summary>
    Public liftCostOffShoreGas As Double = (15.7 / 12) 'Number changed to match balance of cash position.  Original Number was: (11.2 / 100 / 7)
    ''' <summary>
    ''' This is declared without a type, so it holds an Object boxing the Integer 4, and arithmetic
    ''' on it is late-bound.
    ''' </summary>
    Public productionConsignmentFeeMultiple = 4         'Onshore geographic modifier to development consignment fee.  This is multiplied by regional factor.

    'DEVELOPMENT CONSIGNMENT COSTS
    Public devHRBcostOnsh As Integer = 250000       'Onshore base HR cost for the development of LRR oil wells. (1/4 year yield)
    Public devHRIcostOnsh As Integer = 10000        'Onshore human capital per quarter incentive for the development of LRR oil wells.
    Public devHRBcostOffsh As Integer = 500000      'Offshore base HR cost for the development of LRR oil wells. (1/4 year yield)
    Public devHRIcostOffsh As Integer = 20000      'Offshore human capital per quarter incentive for the development of LRR oil wells.
    Public devEQBcostOnsh As Integer = 10000000     'Onshore base Equipment cost for the development of LRR oil wells. (1/10 year yield)
    Public devEQIcostOnsh As Integer = 250000      'Onshore Equipment per quarter incentive for the development of LRR oil wells.      -now capitalized
    Public devEQBcostOffsh As Integer = 20000000    'Offshore base Equipment cost for the development of LRR oil wells. (1/10 year yield)
    Public devEQIcostOffsh As Integer = 500000                        'Offshore Equipment per quarter incentive for the development of LRR oil wells.   -Asset is no longer injected into here.
    Public drillRate As Integer = 500               'Performance measure for the development and exploration drilling.
    ''' <summary>
    ''' At a drillRate of 500 ft a quarter this comes to 500 × 230 = $115,000 per quarter onshore.
    ''' Offshore, at 460, it is $230,000.
    ''' </summary>
    Public drillCostOnshore As Integer = 230        '500 ft./quarter @ 230/ft. represents 1/8 the cost of a new working development drill rig.  New Wells are drilled and maintained by consignment, not by decrementing a fixed asset in the simulation.
    Public drillCostOffshore As Integer = 460       '500 ft./quarter @ 460/ft. represents 1/8 the cost of a new working development drill rig.  New Wells are drilled and maintained by consignment, not by decrementing a fixed asset in the simulation.
    ''' <summary>
    ''' 100 × 365 / 4.8 ≈ 7,604.17, so the rate works out to about 0.0001315.
    ''' </summary>
    Public accidentRate As Double = 1.0 / (100.0 * 365 / 4.8) 'NOTICE the inverse proportionality to drill rate.  Set at: 100*(365/4.8)
    Public baseNPT As Double = 0.15                     'Relating to down time.  Original Wildcatter tech-level determine variable: (1 - 1 / (5 * C2) / drillRate)
    Public maxDrillDepthTL0 As Integer = 5000      'equivalent to C17 in main.vb
    Public maxDrillDepthTL1 As Integer = 10000      'equivalent to D17 in main.vb
    Public maxDrillDepthTL2 As Integer = 17000      'equivalent to E17 in main.vb
    Public maxDrillDepthTL3 As Integer = 40200      'equivalent to F17 in main.vb
    Public natGasbyprodRatio As Double = 0.32                           '1 for 3 by-product of oil development.

    ''' <summary>
    ''' This has no declared type, so it is an Object boxing the Integer 2, and arithmetic on it is
    ''' late-bound.
    ''' </summary>
    Public developmentConsignmentFeeMultiple = 2        'Onshore geographic modifier to development consignment fee.  This is multiplied by regional factor.

    'EXPLORATION COSTS
    Public expHRBcost As Integer = 50000            'Base cost per 1/4 year of human resources.
    Public expHRIcost As Integer = 10000            'Incentive for human resources per 1/4 year.
    Public onshExpEqptBcost As Integer = 50000      'Base cost per 1/4 year of equipment.
    Public onshExpEqptIcost As Integer = 10000      'Incentive cost per 1/4 year of equipment.
    Public offshExpEqptBcost As Integer = 100000      'Base cost per 1/4 year of equipment.
    Public offshExpEqptIcost As Integer = 20000     'Incentive cost per 1/4 year of equipment.
    Public lndUseFeeBcost As Integer = 101000       'Land use fee for geology and reconnaisance.
    Public lndUseFeeIcost As Integer = 1000        '$1000 per turn for 100 turns to improve cost effectiveness of exploration.

    'RESEARCH COSTS
    Public resHRBcost As Integer = 100000           'Base cost per 1/4 year of human resources involved in research.
    Public resHRIcost As Integer = 10000            'Incentive cost per 1/4 year of human resources involved in research.
    Public resFLBcost As Integer = 100000          '$100,000/quarter for research-hardware.
    Public resFLIcost As Integer = 20000            'Incentive pay for equipment involved in research.
    Public resBuildingCost As Integer = 500000      '$500,000/quarter to maintain research lab/building.
    Public resTechMultiplier As Double = 0.00000125
    'OIL AND GAS PRICES AND VARIABLE
    Public riskFreeRt As Double = 0.01
    Public incTaxRt As Double = 0.34
    ''' <summary>
    ''' With riskFreeRt at 0.01 this gives 0.25 × 0.01 = 0.0025.
    ''' </summary>
    Public wildCatterCOD As Double = 0.25           'times riskfree rate to determine default risk premium for debt on top of economy
    Public parValue As Double = 10.0

    'OIL AND GAS PRICES AND VARIABLES
    Public oilPrice As Double = 60              'price per barrel prior to the first simulation quarter.
    Public gasPrice As Double = 3.57            'Quarterly average from Aug. 2011.
    Public oilPriceFloor As Double = 5.0
    Public gaspriceFloor As Double = 2.0
    ''' <summary>
    ''' The inclusive bound gives 101 entries, 0 to 100.
    ''' </summary>
    Public oilPriceHistory(100) As Double
    Public gaspriceHistory(100) As Double
    Public oilPriceEconDemEffect As Double = 0.0    'Oil Price effect on GDP
    Public gasPriceEconDemEffect As Double = 0.0

    'GLOBAL ECONOMY VARIABLES
    Public globalGDP As Double = 7832           'global gdp answer in billions of dollars.
    Public globalGDP_Growthrate As Double = 0.0221
    Public economyState As String = "Bull Market"
    Public economyStateLength As Integer = 16           '4 Years
    ''' <summary>
    ''' This starts equal to economyStateLength, so the first economy state begins with all 16
    ''' quarters remaining.
    ''' </summary>
    Public economyStateRemain As Integer = 16

    'OIL AND NATURAL GAS SUPPLY AND DEMAND VARIABLES
    Public oilSupplyBase As Int64 = 5000000      'users at 2010 averaging 85M/day * 365 * 53.25 * 4
    ''' <summary>
    ''' This copies oilSupplyBase once, at construction, and later changes to oilSupplyBase do not
    ''' flow into oilSupply. oilSupplyBase must stay declared above this line or the copy would be
    ''' 0.
    ''' </summary>
    Public oilSupply As Int64 = oilSupplyBase
    Public oilConsumptionasPcntGDP As Double = 0.00003
    Public oilConsumptionasPcntGDPGrowthrate As Double = 0.053421
    Public gasConsumptionasPcntGDP As Double = 0.000003
    Public gasConsumptionasPcntGDPGrowthrate As Double = 0.053421
    Public gasSupplybase As Int64 = 5000000
    ''' <summary>
    ''' This copies gasSupplybase once, at construction, and relies on it being declared on the line
    ''' above.
    ''' </summary>
    Public gasSupply As Int64 = gasSupplybase
    Public weightedFirmIndex As Double = 232        'Based on the average for all public firms at simulation start (=232). Starting at 100 cripples returns in early game.
    Public weightedFirmIndexHistory(100) As Double             'Represents the weighted returns of public firms.
    Public weightedFirmIndexPcntDelta As Double = 0.0
    ''' <summary>
    ''' The bound of 101 gives 102 slots, one more than weightedFirmIndexHistory has.
    ''' </summary>
    Public weightedFIDif(101) As Double
    Public weightedFIAvg As Double = 0.0
    Public oilShock As Double
    Public gasShock As Double


    'MAP SIZE CONSTANTS
    Public lx As Integer = 360           'Horizontal coverage in degrees.      Part 1 of 2 (Longitudes) for Merc-X
    Public ly As Integer = 180           'Vertical coverage in degrees.        Part 2 of 2 (Latitudes) for Merc-Y
    Public scx As Integer = 60          'this is 60that number * 60 arc minutes = degrees
    Public scy As Integer = 35        '* 60 =30 degree lat, * 60(normally, unless scales DD rather than degrees within the block of location for ld's) = minutes latitude (I think here)
    'arc minute per block orientation scale

    'MAP LANDMARKS
    Public northPolarCircle As Integer = 24      'Block Lat coordinate for circles and tropic boundaries.        Used also to adjust resource sub routine to show seasonal changes.
    ''' <summary>
    ''' Rows 24 and 156 add up to ly = 180, so the polar rows mirror each other about row 90. The
    ''' tropic rows 67 and 113 pair up the same way.
    ''' </summary>
    Public southPolarCircle As Integer = 156         'Block Lat coordinate for circles and tropic boundaries.   --This sim uses ASYMMETRY with  equatorial circumference of 43208 nautical miles in the X-axis
    Public northTropicCircle As Integer = 67         '70 is now the true latitude for the navigational mercator
    Public southTropicCircle As Integer = 113


    'LAND AND REFINED RESERVE DEPOSIT VARIABLES
    Public land_Type(lx, ly) As Integer              'Each type is a unique scenery blend. This controls color.
    Public land_OcnDepth(lx, ly) As Integer          'Variable for ocean depth expressed here in feet.
    Public land_Deposit_type(lx, ly) As Integer      'Variable determing what natural resource is present (0=oil+gas, 1=gas).
    Public land_Deposit_lndDepth(lx, ly) As Integer  'Depth in feet the current natural resource is located or depth of rock formation fragment.
    Public land_Deposit_feasibility(lx, ly) As Integer   'If overlain by rock and determined to be potentially feasible.
    Public land_Deposit_sulfur(lx, ly) As Integer
    ''' <summary>
    ''' Int64 holds totals above Integer's limit of 2,147,483,647.
    ''' </summary>
    Public land_Deposit_reserves(lx, ly) As Int64            'Max reserves from which all other production derives.
    Public land_Deposit_rate(lx, ly) As Double               'Estimate annualized rate of production for each particular well.
    Public land_Deposit_decay(lx, ly) As Double              'Represents the rate of decay downward in decimal form from an oil well plateau.
    Public land_Deposit_plateau(lx, ly) As Double        'in t1costs.vb Random process reduces the totals by a factor of 1 to 10 by doing (1company will not develop on the wrong exploration report and be surprised, much)
    Public land_CityName(lx, ly) As String              'Current site populated city name if applicable.
    Public land_WellDepth(lx, ly) As Integer            'Drilling depth of current oil well project.
    Public land_WeatherEvent(lx, ly) As Integer

    'FIRM VARIABLES
    Public start_Cash = 100000000                           'Amount of cash a firm has to start the simulation.
    Public no_Firms As Integer = 5              'Total firms in the sim.  Does not count 0.0
    Public firm_User As Integer                 'Playable user firm in the simulation.
    ''' <summary>
    ''' Field initializers run from top to bottom, so no_Firms must stay declared above every array
    ''' it sizes. If it were moved below them, those arrays would be built while it is still 0 and
    ''' would hold one slot each. VB bounds are inclusive, so each per-firm array has no_Firms + 1 =
    ''' 6 slots, 0 through 5.
    ''' </summary>
    Public firm_Control(no_Firms) As Integer
    Public firm_Ticker(no_Firms) As String          'Abbreviated theoretical company ticker based on the firm's name.
    Public firm_Name(no_Firms) As String            'Complete name of the firm.
    Public firm_Paint_Scheme(no_Firms) As String    'Determine paintscheme of the firm's assets.
    Public firm_Techlevel(no_Firms) As Integer      'Technology level based on firm's past project and development. Range is 0-3.
    Public firm_TechProgress(no_Firms) As Double    'Measures progress between TL intervals.
    Public firm_ResetFinStmts(no_Firms) As Boolean
    Public firm_Shares_Out(no_Firms) As Integer     'How many common shares the firm has floating.
    Public firm_Share_Price(no_Firms) As Double     'Book Value expressed in Dollars.
    Public firm_COE(no_Firms) As Double             'Cost of capital based on the riskfreert + the equity risk premium of each equity.
    Public firm_COD(no_Firms) As Double             'Cost of capital based on the riskfreert + the equity risk premium of each bond.
    Public firm_WACC(no_Firms) As Double            'Weighted Average Cost of Equity and Debt.
    ''' <summary>
    ''' There is no element type, so this is an Object array and each slot starts as Nothing, not 0.
    ''' </summary>
    Public firm_WACC_History(no_Firms, 300)
    Public firm_ExpectedReturn(no_Firms) As Double  'Expected Return by intrisic valuation of asset base vs. available capital.
    Public firm_WorkingCap(no_Firms) As Double      'Cash available for future expenses and production/development.
    Public firm_TotalAssets(no_Firms) As Double     'Accumulated by the total capital invested in all projects.
    Public firm_TotalLiabilities(no_Firms) As Double    'Accumulated by the total amount of debt.
    Public firm_MarketCap(no_Firms) As Double       'Equity value determined by automated trading. Does not affect company's assets.
    Public firm_EBIT(no_Firms) As Double            'Earnings before interest and taxes.
    Public firm_Revenues(no_Firms) As Double        'Total revenues including incentive payout for the firm.
    Public firm_ZScore(no_Firms) As Double          'Early warning bankruptcy zscore for the firm, a measure of BV & IV.
    Public firm_MVDebt(no_Firms) As Double          'Debt in market-value.
    ''' <summary>
    ''' Each firm has 301 entries, 0 to 300. At four per year, 300 quarters span 75 years.
    ''' </summary>
    Public Firm_EquityHistory(no_Firms, 300) As Double
    Public firm_NetIncomeHistory(no_Firms, 300) As Double
    Public firm_CashHistory(no_Firms, 300) As Double
    Public firm_Beta(no_Firms) As Double
    Public firm_Covariance(no_Firms) As Double
    Public firm_Variance(no_Firms) As Double
    Public firm_ROE(no_Firms, 300) As Double
    Public firm_Earnings(no_Firms) As Double
    Public firm_g(no_Firms) As Double
    Public firm_Chapter7(no_Firms) As Boolean
    ''' <summary>
    ''' These history arrays have no element type. Their slots are Object and start as Nothing,
    ''' unlike the Double histories above.
    ''' </summary>
    Public firm_Marketcap_History(no_Firms, 300)
    Public firm_g_History(no_Firms, 300)

    'PROJECT VARIABLES

    Public new_Project As Integer                   'Automatic incrementade base upon firm_No_projects.
    Public firm_Cash(no_Firms) As Double            'Money value available to user.  For AI, consolidate capitalization to sporadic thinking, rather than continued thought.

    Public firm_Inventory_Gas(no_Firms) As Int64            'Amount of gas product recovered in this firm's possession.
    Public firm_Inventory_Oil(no_Firms) As Int64            'Amount of oil product recovered in this firm's possession.

    'Identifies the usefullness and skill applied to the firms project areas.
    Public firm_No_Projects As Integer          'Sum total of projects the firm has at present.
    ''' <summary>
    ''' These project tables are not split by firm. Every firm's projects sit in the same 5,001
    ''' slots (0 to 5000), and nothing in their shape ties a slot to a firm except
    ''' firm_Project_Owner.
    ''' </summary>
    Public firm_Project_Name(5000) As String    'Concatenated this variable with the firm_ticker to identify each instance.
    Public firm_Project_Owner(5000) As Integer  'Sum total of firm's projects in a numerical arrangement that matches academy sorts
    Public firm_Project_Active(5000) As Boolean 'Determines if not idle or sold
    Public firm_Project_Type(5000) As Integer   'Expl (1-6),  Devl (10-14), Prod (20-24), Rsch (30-34)
    Public firm_Project_Asset_Bookvalue(5000) As Double    'Quantity value in dollars
    Public firm_Project_Asset_Cost(5000) As Double
    Public firm_Project_Xlocation(5000) As Integer          'Relavent map location of the asset. northwest to southeast
    Public firm_Project_Ylocation(5000) As Integer          'Relavent map location of the asset. northwest to southeast
    Public firm_Project_Asset_Lease(5000) As Boolean       'Long lease contracts.
    Public firm_Project_Asset_Life(5000) As Integer         'Qty Quarters the rights to develop or produce this block.
    Public firm_Project_Existence(5000) As Integer          'lapsed time qty quarters in possession.
    Public firm_Project_HR_Skillevel(5000) As Integer       'quality promoted on LBR NON-EQUPED LAbOR
    Public firm_Project_Equipment_Quality(5000) As Integer
    Public firm_Project_Quarterly_Cost(5000) As Double          'Quarterly projected total costs.  Number changes with HR quality improviement and capitalization of cost.
    Public firm_Project_ActQuarterly_Cost(5000) As Double      'Quarterly cost constant.   For tracking total fixed investment in this project.
    Public firm_Project_Quarterly_InctvCost(5000) As Double    'Value of the change in the quarterly costs. based on skill of HR (ie.July18-19 was 5635 due to bad weather)
    Public firm_Project_Quarterly_Depreciation(5000) As Double
    Public firm_Project_TargetDepth(5000) As Integer            'Wells
    Public firm_Project_Strike(5000) As Boolean                 'Successful Oil strike
    Public firm_Project_T1Costs(5000) As Integer
    Public firm_Project_T1Expenses(5000) As Integer
    Public firm_Project_T1Flows(5000) As Integer
    Public firm_Project_TargetProd(5000) As Double              'Targeted Annual production for the well. see variable, "t1costs.vb"
    Public firm_Project_GFXOvlp(5000) As Boolean                    'If True, gfx will NOT overlay the unrefined deposit graphic on the mainmap.
    Public firm_Project_OilProduced(5000) As Int64
    Public firm_Project_GasProduced(5000) As Int64
    Public firm_Project_Find(5000) As Boolean

    'Syncronized Project States with messages.
    Public maxProjectMessages As Integer = 7
    ''' <summary>
    ''' This is sized from maxProjectMessages at construction, giving 8 message slots (0 to 7) per
    ''' project. Raising maxProjectMessages afterwards does not enlarge this array.
    ''' </summary>
    Public firm_Project_Message(5000, maxProjectMessages) As String
    Public firm_Project_Message_Counter(5000) As Integer
    Public firm_Debt(no_Firms) As Double
    Public firm_No_Debts(no_Firms) As Integer
    ''' <summary>
    ''' Each firm has 501 debt slots (0 to 500) spread over these parallel tables. An index must
    ''' refer to the same bond in every one of them, including the term and issue-quarter tables
    ''' below.
    ''' </summary>
    Public firm_Debt_Rate(no_Firms, 500) As Double
    Public firm_Debt_Facevalue(no_Firms, 500) As Double
    Public firm_Debt_Amortization(no_Firms, 500) As Double
    Public firm_Debt_Type(no_Firms, 500) As Integer
    'Aid method used in Boolean "Debt_Index() in Form1.vb"
    Public firm_Debt_TermInitial(no_Firms, 500) As Integer
    Public firm_Debt_TermRemaining(no_Firms, 500) As Integer
    Public firm_Debt_EvenQuarterIssued(no_Firms, 500) As Boolean

    'Bond Capital Variables
    Public firm_Public(no_Firms) As Boolean,
    firm_Equity(no_Firms) As Double, firm_CommonStock(no_Firms) As Double, firm_AdditionalPIC(no_Firms) As Double, firm_RetainedEarnings(no_Firms) As Double,
    firm_IssuedEquityThisTurn(no_Firms) As Boolean, firm_SharesAvailable(no_Firms) As Integer

    'Financial Statement General Composure
    Public BS_buffer_title(no_Firms) As String,
    BS_desc(no_Firms) As String,
    BS_amt(no_Firms) As String,
    IS_buffer_title(no_Firms) As String,
    IS_desc(no_Firms) As String,
    IS_amt(no_Firms) As String,
    CF_buffer_title(no_Firms) As String,
    CF_desc(no_Firms) As String,
    CF_amt(no_Firms) As String

    'BALANCE SHEET COMPONENT VARIABLES
    'Liquidity
    Public oil_Inventory(no_Firms)
    ''' <summary>
    ''' This inventory array and the one above it have no element type, so each slot starts as
    ''' Nothing, unlike the Int64 firm_Inventory arrays.
    ''' </summary>
    Public gas_Inventory(no_Firms)
    'FA-Variables
    Public balanceSheet_FixedAssets_Exp(no_Firms) As Double
    Public balanceSheet_FixedAssets_Dev(no_Firms) As Double
    Public balanceSheet_FixedAssets_Pro(no_Firms) As Double
    Public balanceSheet_FixedAssets_RnD(no_Firms) As Double
    Public balanceSheet_FixedAssets_Total(no_Firms) As Double

    Public balanceSheet_CurLiabilities_BondIntPbl(no_Firms) As Double       'accumulated interest due with the Face value that will be payable this turn.
    Public balanceSheet_CurLiabilities_BondPbl(no_Firms) As Double          'accumulated amt of bond payable (facevalue) across all bonds.
    Public balanceSheet_LongTerm_BondIntPbl(no_Firms) As Double
    Public balanceSheet_LongTerm_BondPbl(no_Firms) As Double

    'Capital Leases and discount to bonds payable if interest technique = 2 (forward looking) is used.
    Public balanceSheet_DisctoBondsPbl(no_Firms) As Double
    Public balanceSheet_CapitalLease(no_Firms) As Double

    ''' <summary>
    ''' This is the basis that firm_COE draws on, per the comment below.
    ''' </summary>
    Public balanceSheet_ShareholdersEquity(no_Firms) As Double                      'Value derived from the amount of invested capital
    'thoughout the development of the firm. Used also as the basis for COE.
    Public balanceSheet_RetainedEarnings(no_Firms) As Double                        'Revolving variable of Incomes - Expenses
    'A history of performance.

    'INCOME STATEMENT COMPONENT VARIABLES (SHOULD BE SAME AS THE START LINE ON THE JOURNAL ENTRIES CODE)
    Public incomeStatement_Revenue(no_Firms) As Double
    Public incomeStatement_ExpExpense(no_Firms) As Double
    Public incomeStatement_DevExpense(no_Firms) As Double
    Public incomeStatement_ProExpense(no_Firms) As Double
    Public incomeStatement_ProDDnA(no_Firms) As Double
    Public incomeStatement_RandDExpense(no_Firms) As Double
    Public incomeStatement_EBITDA(no_Firms) As Double
    Public incomeStatement_DeprExpense(no_Firms) As Double
    Public incomeStatement_OperExpense(no_Firms) As Double
    Public incomeStatement_OperatingProfit(no_Firms) As Double
    Public incomeStatement_ExtraordExp(no_Firms) As Double
    Public incomeStatement_InterestExp(no_Firms) As Double
    Public incomeStatement_AmortizationExp(no_Firms) As Double
    Public incomeStatement_NetProfit(no_Firms) As Double
    Public incomeStatement_TaxExp(no_Firms) As Double
    Public incomeStatement_NetIncome(no_Firms) As Double

    'CASHFLOW COMPONENT VARIABLES
    Public cashFlows_OA(no_Firms) As Double
    Public cashFlows_IA(no_Firms) As Double
    ''' <summary>
    ''' The asset sale and purchase arrays have no element type, so their slots are Object and start
    ''' as Nothing rather than 0.
    ''' </summary>
    Public cashFlows_IA_AssetSales(no_Firms)
    Public cashFlows_IA_AssetPurchases(no_Firms)
    Public cashFlows_FA(no_Firms) As Double
    Public cashFlows_FA_NewDebt(no_Firms) As Double
    Public cashFlows_FA_DebtRpd(no_Firms) As Double
    Public cashFlows_FA_NewEquity(no_Firms) As Double
    Public cashflows_Change(no_Firms) As Double
    Public cashflows_ChangeRecent(no_Firms) As Double

    'PROJECT AND MAP GENERATION VARIABLES
    Public proj_Total As Integer
    Public proj_Firm(1000) As Integer
    Public probability_City As Integer = 25
    Public probability_Deposit As Double = 0.01
    Public probability_Mindepth As Long = 100
    Public probability_Maxdepth As Long = 42500
    Public probability_RevErosion As Double = 0.33
    Public probability_Origins As Integer = 20
    Public probability_Erosion As Integer = 25

    'Microsoft dotnet components
    Public device As System.Drawing.Graphics
    Public buffer As System.Drawing.Graphics
    Public surface As System.Drawing.Bitmap
    Public animateFrame As Integer = 1
    'for the resource map
    Public tset_LndBasedExp As System.Drawing.Bitmap
    Public tset_OffShoreExp As System.Drawing.Bitmap
    Public tset_LndBasedDev As System.Drawing.Bitmap
    Public tset_OffShoreDev As System.Drawing.Bitmap
    Public tset_World As System.Drawing.Bitmap
    Public tset_LndBasedStrike As System.Drawing.Bitmap
    Public tset_OffShoreStrike As System.Drawing.Bitmap
    Public tset_LndBasedPro As System.Drawing.Bitmap
    Public tset_OffShorePro As System.Drawing.Bitmap
    Public tset_Weather As System.Drawing.Bitmap
    'These are listed in the order of northwest to southeast like in the map.
    Public transparent_Color As Color
    Public mapx As Integer = 1
    Public mapy As Integer = 1
    Public minimap As Boolean
    Public reservesMap As Boolean
    Public ExitSimulation As Boolean

    Public mouseX As Integer
    Public mouseY As Integer
    Public mouse_ActualX As Integer
    Public mouse_ActualY As Integer
    Public clickSelect As Boolean = False
    Public clickProject As Integer

    Public autorunUserfirm As Integer
    Private paused As Boolean

    'AI VARIABLES
    Public ai_RiskAppetite(no_Firms) As Integer            'Baseline trait for the AI firm. (Aggressive control.)
    Public ai_CashCshn(no_Firms) As Integer                'Device Variable to grant the AI firms cash.
    'lnd EXP, lnd DEV, lnd PRO, OFF EXP, OFF DEV, OFF PRO.     enacts Bottom drawer approach
    Public ai_BudgetExpOnsh As Integer = 4000000            'CASH-BUDGET PER
    ''' <summary>
    ''' The three onshore AI budgets add up to 4,000,000 + 14,000,000 + 4,000,000 = 22,000,000.
    ''' </summary>
    Public ai_BudgetDevOnsh As Integer = 14000000
    Public ai_BudgetProOnsh As Integer = 4000000
    Public ai_BudgetExpOffsh As Integer = 8000000           '*This is almost exclusively as wide a margin as possible..
    ''' <summary>
    ''' The three offshore AI budgets add up to 8,000,000 + 44,000,000 + 34,000,000 = 86,000,000.
    ''' </summary>
    Public ai_BudgetDevOffsh As Integer = 44000000
    Public ai_BudgetProOffsh As Integer = 34000000

    ''' <summary>
    ''' This holds one full map copy per firm: 6 × 361 × 181 = 392,046 Integers, about 1.5 MB,
    ''' allocated with the form.
    ''' </summary>
    Public ai_ReservesMap(no_Firms, lx, ly) As Integer        'Alots each firm's algorithmic sequence for pathing.
    Public ai_CashExpThisturn As Integer = 0

    ''' <summary>
    ''' VB runs all the field initializers above before the body of this constructor, so every array
    ''' already exists when InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
