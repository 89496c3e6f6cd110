''' <summary>
''' Every member is Shared or Const, so all forms read and write one copy of these values and
''' instances carry no state of their own.
''' </summary>
Public Class GlobalVariables
    ''' <summary>
    ''' 100 x 100 x 100 = 1,000,000. Both scale constants are exact in Single because each needs
    ''' fewer than 24 significant bits.
    ''' </summary>
    Public Const sngMillions As Single = 100.0F * 100.0F * 100.0F
    Public Const sngBillions As Single = 1000.0F * 1000.0F * 1000.0F

    Public Shared DisplayString As String
    Public Shared MaxFormWidth As Integer
    Public Shared MaxFormHeight As Integer

    Public Shared RunType As String
    Public Shared LifeStage As String
    Public Shared StartTime As Double
    Public Shared ExecutionTime As Double
    Public Shared GlobalError As Boolean

    '   Data from CriteriaForm initialization screen
    Public Shared InputDataFile As String   '   Identifies which DataFiles.txt entry provides the data
    Public Shared AnalyzerRunName As String '   These two fields are labels that identify the current run on output pages
    Public Shared SoftwareVersion As Double
    Public Shared OutPath As String         '   Output path for selected project
    Public Shared OutFile As String         '   Output datafile name for selected project

    '   Data From Glide Path settings
    Public Shared StartYear As Integer      '   "Present" year, could be a historical or a future year
    Public Shared NumYears As Integer       '   Number of years to run forecast
    Public Shared NumFunds As Integer
    Public Shared NumPortfolios As Integer

    Public Shared BirthYear As Integer

    Public Shared EndAge As Integer         '   Age at end of forcast period
    Public Shared YoungRetireAge As Integer '   Age at earliest current pension
    Public Shared OldRetireAge As Integer   '   Age at latest current pension
    Public Shared EarlyEndAge As Integer    '   Age at earliest planned end of life
    Public Shared LateEndAge As Integer     '   Age at latest planned end of life
    ''' <summary>
    ''' Arrays declared without bounds stay Nothing until a ReDim sizes them, so reading one earlier
    ''' throws. The same holds for every unbounded array below.
    ''' </summary>
    Public Shared PortfolioName() As String     '   Given by user
    Public Shared PortfolioShortName() As String    '   Output file
    Public Shared WhichPortisLowest As String
    Public Shared PortfolioTargetReturn() As Double
    Public Shared PortfolioTargetDeviation() As Double
    Public Shared LowestPortfolioTargetReturn As Double
    Public Shared PortfolioFoundReturn(,) As Double
    Public Shared PortfolioFoundDeviation(,) As Double
    Public Shared PortfolioIndex(,) As Integer
    Public Shared StepSizeMax As Integer
    Public Shared StepSizeMin As Integer
    Public Shared StepSize As Integer
    Public Shared StepLimit As Integer
    Public Shared StepCounter As Integer
    ''' <summary>
    ''' VB bounds are upper indices, so this holds ten entries, 0 through 9.
    ''' </summary>
    Public Shared TheseStepSizes(9) As Integer
    Public Shared FundTicker() As String
    Public Shared FundName() As String
    Public Shared FundLimit() As Integer
    Public Shared FundPtrs() As Integer
    Public Shared FundBackPtrs() As Integer
    Public Shared MaxFundPercent() As Integer
    Public Shared FundReturns(,) As Double
    Public Shared FundPrint() As Boolean
    Public Shared FundEverUsed() As Boolean
    Public Shared FundRecentlyUsed() As Boolean
    Public Shared GoAheadwithRun As Boolean
    Public Shared StillFundstoDrop As Boolean
    Public Shared nFundstoDrop As Integer
    Public Shared ListtoDrop() As Integer
    ''' <summary>
    ''' These counts are Long rather than Integer, so totals above 2,147,483,647 still fit.
    ''' </summary>
    Public Shared GintTotalOpts As Long
    Public Shared GintBreakOpts As Long
    Public Shared GintHugeOpts As Long
    Public Shared GintTrackFund As Integer
    Public Shared GintOptions As Long
    Public Shared GintPercent() As Integer
    Public Shared MaxFundReturns() As Double
    Public Shared NumResultsPtrs As Integer
    Public Shared GintPercentArray(,) As Integer
    ''' <summary>
    ''' The fixed upper bound of 500 gives 501 slots, 0 through 500, in each of these four arrays.
    ''' Indexes past 500 throw instead of growing the arrays.
    ''' </summary>
    Public Shared ReturnArray(500) As Double
    Public Shared StdDevArray(500) As Double
    ''' <summary>
    ''' This is Single while the two arrays above are Double, so values copied here lose precision
    ''' beyond about seven digits.
    ''' </summary>
    Public Shared StdDevMin(500) As Single
    Public Shared ResultsGridPtrs(500) As Integer

    '   Data from Lifestyle inputs
    Public Shared GrossIncome As Double
    Public Shared NumLifestyles As Integer
    Public Shared LifestyleTicker() As String
    Public Shared LifestyleNames() As String
    Public Shared IncomeFraction(,) As Double

    '   Data from Currency inputs
    Public Shared NumCurrencies As Integer
    Public Shared CurrencySymbol() As String '   Used to identify currency
    Public Shared CurrencyNames() As String '   Descriptions with symbols, to be used on output forms
    Public Shared ConversionRate() As Double '   Exchange rate between currency and base currency (US Dollar)
    Public Shared ExpectedRateChange() As Double '   Expected annual change in (currency) exchange rate

    Public Shared InflationRate As Double   '   Annual adjustment for living expenses
    Public Shared RetiredTaxRate As Double  '   Effective tax rate for retirees
    Public Shared RetiredReturnFactor As Double '   Expected drop in return after retiring.
    Public Shared NumTrials As Integer      '   Number of iterations of stochastic returns


    '   Data from Pension Setup Form
    Public Shared NumPensions As Integer
    Public Shared PensionTicker() As String '   Used to identify pension
    Public Shared PensionNames() As String  '   Used for display
    Public Shared PensionCurrency() As Integer  '   Currency used for pension
    Public Shared PensionTaxable() As Boolean   '   Is this pension taxed at retirement rate?
    Public Shared PensionIndexed() As Boolean   '   Is this pension adjusted by long-term inflation?
    Public Shared PensionEarliest() As Integer  '   Earliest starting age
    Public Shared PensionFixed() As Integer '   Given if there is only one possible starting age
    Public Shared PensionStartAge() As Integer  '   Starting age
    Public Shared PensionFullAmount() As Double '   Amount awarded if started at Earliest age
    ''' <summary>
    ''' The second dimension holds one ratio per year of earlier start.
    ''' </summary>
    Public Shared PensionRatios(,) As Double    '   Percent of full amount awarded for start before Earliest age, by year increments.

    '   Data from Portfolio Setup Form
    Public Shared PortfolioCurrencies() As Integer  '   Base currency for this portfolio
    Public Shared PortfolioStartValExempt() As Double   '   Base value for tax-exempt funds for this portfolio
    Public Shared PortfolioStartValShelter() As Double  '   Base value for tax-sheltered funds for this portfolio
    Public Shared PortfolioStartValTaxable() As Double  '   Base value for taxable funds for this portfolio
    Public Shared PortfolioNumInvestments() As Integer
    Public Shared MaxNumInvestments As Integer
    Public Shared PortfolioExContribution() As Double   '   Contributions to tax-exempt funds for this portfolio
    Public Shared PortfolioShContribution() As Double   '   Contributions to tax-sheltered funds for this portfolio
    Public Shared PortfolioTaxContribution() As Double  '   Contributions to taxable funds for this portfolio
    ''' <summary>
    ''' The first dimension is the portfolio and the second is the investment within it.
    ''' </summary>
    Public Shared PortfolioContrRatio(,) As Double      ' Ratio of each individual investment within a category

    '   Actual return rates for historical data
    Public Shared FirstReturnYear() As Integer
    Public Shared LastReturnYear() As Integer
    Public Shared NumReturnYears() As Integer
    Public Shared MaxNumReturnYears As Integer

    '   Data from Investment Return rates
    Public Shared InvestmentName(,) As String
    Public Shared InvestmentMixPercent(,) As Double
    ''' <summary>
    ''' Three dimensions, while InvestmentName and InvestmentMixPercent use two. Resizing one of
    ''' these arrays means keeping the shared dimensions consistent.
    ''' </summary>
    Public Shared InvestmentReturns(,,) As Double

    Public Shared PortfolioYrlyReturns(,) As Double ' Unique combination of returns for each portfolio, currency, year
    Public Shared PortfolioAvgReturn() As Double    '    Calculated by PortfolioStatistics(), used in PortfolioDownside()
    Public Shared PortfolioStdDev() As Double   '   Calculated by PortfolioStatistics(), used in PortfolioDownside()

    '   These flags are used to control the flow of execution
    Public Shared CashFlowInitiated As Boolean
    Public Shared StochasticReturnsInitiated As Boolean

    '   Data from population simulations
    Public Shared YearlyCashFlows() As Double
    ''' <summary>
    ''' The two-dimensional shape differs from YearlyCashFlows above, so the two arrays cannot be
    ''' indexed the same way.
    ''' </summary>
    Public Shared YearlyContributions(,) As Double
    Public Shared ProbabilitiesTable(,) As Double
    Public Shared trialnumber As Integer
End Class
