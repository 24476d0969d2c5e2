' Holds module-wide claim-processing state shared across the program, plus InitializeTables, which
' replaces the error and history tables with new empty ones.
Partial Module modClaims
    Public tblRcvIDs As DataTable
    Public lviStatus As ListViewItem
    Public gloANSIClaimFileType As String
    Public gloCurrentCarrierAbbr As String
    Public gloCurrentCarrierName As String
    ''' <summary>
    ''' These six constants take the distinct values 1 through 6, so each names a different integer
    ''' position.
    ''' </summary>
    Public Const conABBR As Integer = 1
    Public Const conStatus As Integer = 4
    Public Const conFile As Integer = 5
    Public Const conClmCount As Integer = 2
    Public Const conClmAmount As Integer = 3
    Public Const conStatusUID As Integer = 6
    Public gloClaimCount As Integer
    Public gloClaimsInFile As Integer
    Public gloClaimsForThisCarrier As Integer
    Public gloFileToProcess As String
    Public gloRenderingProviderNPI As String
    Public gloErrorCount As Long
    Public iCarToProcess As Integer
    ''' <summary>
    ''' Declared with upper bound 0, so the array starts with exactly one element.
    ''' </summary>
    Public astrCarstoProcessAbbrs(0) As String
    Public intUCN As Integer
    Public tblCarrierData As DataTable
    Public strFieldValue As String
    Public dvValidValues As DataView
    Public strValidArray() As String
    Public strSecondFieldValue As String
    Public gloErrorResponse As String
    Public aNewClaimFilesToProcess() As String
    Public aPreviousClaimFilesToProcess() As String

    ''' <summary>
    ''' VB array bounds are inclusive, so upper bound 6 gives seven slots, indices 0 through 6.
    ''' </summary>
    Public strErrorFoundArray(6) As String
    Public astrValidValues() As String
#Region "Start Claim Processing Here"

    Public Sub InitializeTables()
        ' Assigns fresh tables rather than clearing the existing ones, so tblErrors and tblHist
        ' stop referring to any earlier rows.
        tblErrors = CreateEmptyErrorTable()
        tblHist = CreateEmptyHistoryTable()
    End Sub

#End Region

End Module
