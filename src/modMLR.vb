Option Strict On
Module ModMLR
    ''' <summary>
    ''' Constituent numbers 1 to 12 index ConOptions and cResults; slot 0 of both is never used.
    ''' </summary>
    Public Const CON_SOURCE As Integer = 1
    Public Const CON_TARGET As Integer = 2
    Public Const CON_AG As Integer = 3
    Public Const CON_CL As Integer = 4
    Public Const CON_P As Integer = 5
    Public Const CON_K As Integer = 6
    Public Const CON_CA As Integer = 7
    Public Const CON_MG As Integer = 8
    Public Const CON_NA As Integer = 9
    Public Const CON_NH4 As Integer = 10
    Public Const CON_NO3 As Integer = 11
    Public Const CON_S As Integer = 12

    Public Const FILTER_A = 1
    Public Const FILTER_B = 2
    Public Const FILTER_C = 3
    Public Const FILTER_D = 4
    Public Const FILTER_E = 5
    Public Const FILTER_F = 6
    Public Const FILTER_G = 7
    Public Const FILTER_H = 8



    Public MLRFast As Boolean  'Speeds up the MLR at the expense of some precision
    Public ZeroConCheck As Boolean 'Turn on/off checking for non-zero concentrations in standards
    Public numTumbles As Integer

    Public totalMLRs As Integer    'Total number of Multiple Linear Regressions to do.
    Public currentMLR As Integer
    Public mlrSuccess As Boolean
    Public mlrCancel As Boolean

    ''' <summary>
    ''' Row-major, one row per observation: filter j of observation i sits at i * mNumFilters + j.
    ''' </summary>
    Public m_indeps() As Double   'The independent variables for the Most recent MLR
    ''' <summary>
    ''' Holds sample numbers as Doubles so rows stay traceable after RemoveSample swaps them.
    ''' </summary>
    Public m_ids() As Double      'The sample ids for the observances
    Public m_yvalues() As Double  'The dependent values for the Most Recent MLR
    ''' <summary>
    ''' Index 0 is the intercept; 1 to mNumFilters follow the selected filters in ascending order.
    ''' </summary>
    Public m_coefs() As Double    'The coeficients output from the Most Recent MLR
    Public mNumFilters As Integer 'Number of filters involved in the MLR
    Public m_residuals() As Double 'The Residual values for the samples
    Public mCon As Integer        'The constituent for the most Recent MLR
    Public cResults() As ConResults
    Public ConOptions(12) As Boolean  'Options for which constituents to create Ks for

    Public FilterOptions() As Boolean 'true/false array for filters to be in the MLR
    Public numObserves As Integer

    Public Structure DateFit
        Public id As Integer
        Public doFit As Boolean
        Public dateOD As Double
    End Structure

    Public Structure TumbleResults
        Public tumbleID As Integer
        Public numSamples As Integer
        Public id() As Integer
        Public tMin As Double
        Public tMax As Double
        Public tSD As Double
        Public tCorr As Double
        Public tFM As Double
        Public lab() As Double
        Public pred() As Double
        Public sigma2() As Boolean
        Public KFile As KSFile
    End Structure

    Public Structure ConResults
        Public reduced As Boolean
        Public fileNum As Integer
        ''' <summary>
        ''' Slots 0 to numTumbles hold one fit each; numTumbles + 2 is TumbleOne's scratch.
        ''' </summary>
        Public tr() As TumbleResults
        ''' <summary>
        ''' Slot 0 is unused; excluded sample numbers start at 1.
        ''' </summary>
        Public ZeroCon() As Integer
        Public bSD As Double
        Public bCorr As Double
        Public bFM As Double
    End Structure
End Module
