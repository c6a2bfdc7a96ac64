Imports System.IO
Imports SMWBM.Common
Imports Xunit

''' <summary>
''' The natural model clsSMWBM and the irrigation model clsSMWBM_IM, run on the daily files in tests/data.
''' </summary>
Public Class ModelTests

    Private lstInfo As New List(Of String)
    Private lstTask As New List(Of String)

    Private Function UpdateProgressBar(ByVal sngValue As Single, ByVal sngMax As Single) As Boolean
        Return True
    End Function

    Private Function UpdateTaskBar(ByVal strTask As String) As Boolean
        lstTask.Add(strTask)
        Return True
    End Function

    Private Function UpdateProgressInfo(ByVal strInfo As String) As Boolean
        lstInfo.Add(strInfo)
        Return True
    End Function

    ''' <summary>A new folder with copies of the daily rain and evaporation files.</summary>
    Friend Shared Function DataFolder() As String
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "smwbm-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strDir)
        For Each strFile As String In {"rain.csv", "evap.csv"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", strFile), Path.Combine(strDir, strFile))
        Next
        Return strDir
    End Function

    ' Soil parameters in the order of the models' parameter indexes 0 to 16.
    Private Shared ReadOnly arrSoil() As Single = {10, 2, 20, 150, 2, 0.5, 10, 200, 1.5, 0.5, 0.5, 1, 5, 0, 0.2, 0.1, 0.2}

    Friend Shared Function NewIrrigationModel(ByVal strDir As String, ByVal dttmEnd As Date) As SMWBM_IM.clsSMWBM_IM
        Dim objModel As New SMWBM_IM.clsSMWBM_IM
        objModel.RainFileName = Path.Combine(strDir, "rain.csv")
        objModel.EvapFileName = Path.Combine(strDir, "evap.csv")
        objModel.ProjectFileName = Path.Combine(strDir, "p1.wbmi")
        objModel.StartDateTime = New Date(2000, 1, 1)
        objModel.EndDateTime = dttmEnd
        For i As Integer = 0 To 16
            objModel.Parameters(i) = arrSoil(i)
        Next
        ' PAW, AD, CD, PAR, AppD, RT, Oct to Mar, Kc, WP, EFF, fixed Kc.
        Dim arrIM() As Single = {100, 60, 50, 20, 4, 5, 9, 2, 1, 20, 0.8, 0}
        For i As Integer = 0 To arrIM.Length - 1
            objModel.IM_Parameters(i) = arrIM(i)
        Next
        Return objModel
    End Function

    Private Function NewNaturalModel(ByVal strDir As String, ByVal strProject As String, ByVal dttmStart As Date, ByVal dttmEnd As Date) As SMWBM.clsSMWBM
        Dim objModel As New SMWBM.clsSMWBM
        objModel.RainFileName = Path.Combine(strDir, "rain.csv")
        objModel.EvapFileName = Path.Combine(strDir, "evap.csv")
        objModel.ProjectFileName = Path.Combine(strDir, strProject)
        objModel.StartDateTime = dttmStart
        objModel.EndDateTime = dttmEnd
        For i As Integer = 0 To 16
            objModel(i) = arrSoil(i)
        Next
        Return objModel
    End Function

    <Fact>
    Public Sub NaturalModelWritesOneResultLinePerDay()
        Dim strDir As String = DataFolder()
        Dim objModel As SMWBM.clsSMWBM = NewNaturalModel(strDir, "nat.wbmi", New Date(2001, 1, 1), New Date(2001, 12, 31))

        Assert.True(objModel.Process(Nothing, AddressOf UpdateProgressBar, AddressOf UpdateTaskBar, AddressOf UpdateProgressInfo, False, -1, False))

        Dim arrLines() As String = File.ReadAllLines(Path.Combine(strDir, "nat_Out.csv"))
        Assert.Equal(1 + 365, arrLines.Length)
        Assert.StartsWith("01/01/2001,", arrLines(1))
        Assert.StartsWith("31/12/2001,", arrLines(365))
        ' Soil moisture stays between the wilting floor and the soil's capacity ST.
        For Each strLine As String In arrLines.Skip(1)
            Dim sngS1 As Single = Single.Parse(strLine.Split(","c)(3), Globalization.CultureInfo.InvariantCulture)
            Assert.InRange(sngS1, 0.0!, 150.0!)
        Next
        Assert.Contains("SMWBM Run Complete.", lstTask)

        ' A negative intercept AA still gives a day of light rain one rain hour.
        objModel = NewNaturalModel(strDir, "neg.wbmi", New Date(2001, 1, 1), New Date(2001, 12, 31))
        objModel(15) = -2
        Assert.True(objModel.Process(Nothing, AddressOf UpdateProgressBar, AddressOf UpdateTaskBar, AddressOf UpdateProgressInfo, False, -1, False))
        Assert.Equal(1 + 365, File.ReadAllLines(Path.Combine(strDir, "neg_Out.csv")).Length)
    End Sub

    <Fact>
    Public Sub NaturalModelStopsWhenTheDataEndBeforeTheRun()
        Dim strDir As String = DataFolder()
        Dim objModel As SMWBM.clsSMWBM = NewNaturalModel(strDir, "late.wbmi", New Date(2009, 1, 1), New Date(2010, 6, 30))

        Assert.False(objModel.Process(Nothing, AddressOf UpdateProgressBar, AddressOf UpdateTaskBar, AddressOf UpdateProgressInfo, False, -1, False))
        Assert.Contains("File checks failed!", lstTask)
        Assert.False(File.Exists(Path.Combine(strDir, "late_Out.csv")))
    End Sub

    <Fact>
    Public Sub IrrigationModelIrrigatesOnlyInSeasonAndGivesItsOneInTenYearsAmount()
        Dim strDir As String = DataFolder()
        Dim objModel As SMWBM_IM.clsSMWBM_IM = NewIrrigationModel(strDir, New Date(2004, 12, 31))

        Assert.True(objModel.Process(Nothing, AddressOf UpdateProgressBar, AddressOf UpdateTaskBar, AddressOf UpdateProgressInfo, False, -1, False))

        Dim arrDaily() As String = File.ReadAllLines(Path.Combine(strDir, "p1_Zenvirix_Out.csv"))
        Assert.Equal(1 + 1827, arrDaily.Length)
        Dim arrSeasonTotals As New List(Of Single)
        Dim sngSeason As Single = 0
        For Each strLine As String In arrDaily.Skip(1)
            Dim arrCols() As String = strLine.Split(","c)
            Dim nMonth As Integer = CInt(arrCols(0).Substring(3, 2))
            Dim sngIrr As Single = Single.Parse(arrCols(3), Globalization.CultureInfo.InvariantCulture)
            If nMonth >= 4 And nMonth <= 9 Then
                Assert.Equal(0.0!, sngIrr)
            End If
            ' The take is the irrigation over the efficiency.
            Assert.Equal(sngIrr / 0.8!, Single.Parse(arrCols(4), Globalization.CultureInfo.InvariantCulture), 3)
            If nMonth = 10 And arrCols(0).StartsWith("01/") Then sngSeason = 0
            sngSeason += sngIrr
            If arrCols(0).StartsWith("31/03/") And arrCols(0) <> "31/03/2000" Then arrSeasonTotals.Add(sngSeason)
        Next
        ' Four whole seasons, Oct to Mar; the 90th percentile lies between the third and fourth largest.
        arrSeasonTotals.Sort()
        Dim sngExpected As Single = arrSeasonTotals(2) + 0.7! * (arrSeasonTotals(3) - arrSeasonTotals(2))
        Assert.Equal(sngExpected, objModel.Percentile(0.9!), 0)

        Dim arrMonthly() As String = File.ReadAllLines(Path.Combine(strDir, "p1_IM_Monthly_Out.csv"))
        Assert.Equal(2 + 5, arrMonthly.Length)

        ' With AD at CD, an hour whose rain already fills the soil to AD gets no irrigation, and none
        ' is taken away.
        objModel = NewIrrigationModel(strDir, New Date(2009, 12, 31))
        objModel.ProjectFileName = Path.Combine(strDir, "full.wbmi")
        objModel.IM_Parameters(1) = 50
        Assert.True(objModel.Process(Nothing, AddressOf UpdateProgressBar, AddressOf UpdateTaskBar, AddressOf UpdateProgressInfo, False, -1, False))
        For Each strLine As String In File.ReadAllLines(Path.Combine(strDir, "full_Zenvirix_Out.csv")).Skip(1)
            Assert.True(Single.Parse(strLine.Split(","c)(3), Globalization.CultureInfo.InvariantCulture) >= 0, strLine)
        Next
    End Sub

    <Fact>
    Public Sub ParSearchWritesItsTableAndReturnsTheLowestRateWithinTheTolerance()
        Dim strDir As String = DataFolder()
        Dim objModel As SMWBM_IM.clsSMWBM_IM = NewIrrigationModel(strDir, New Date(2009, 12, 31))
        Dim sngPAR As Single = 0

        Assert.True(objModel.ProcessTest(Nothing, AddressOf UpdateProgressBar, AddressOf UpdateTaskBar, AddressOf UpdateProgressInfo, False, -1, False, 0.5!, 40.0!, sngPAR, 0.2!))

        Dim arrTable() As String = File.ReadAllLines(Path.Combine(strDir, "p1_Zenvirix_Opt.csv"))
        Dim nAllowed As Integer = CInt(Math.Floor(0.2 * 3653))
        Assert.Equal(String.Format("Allow {0} days (20%) below wilting point", nAllowed), arrTable.Last())
        ' Rows are sorted by rate; the first whose dry days are within the allowance is the answer,
        ' and the rate 0.1 below it is not.
        Dim arrRows = arrTable.Skip(1).TakeWhile(Function(s) s <> "").Select(Function(s) s.Split(","c)).ToList()
        Dim nFirst As Integer = arrRows.FindIndex(Function(r) CInt(r(2)) <= nAllowed)
        Assert.True(nFirst > 0)
        Assert.Equal(sngPAR.ToString("0.0", Globalization.CultureInfo.InvariantCulture), arrRows(nFirst)(1))
        Assert.True(CSng(arrRows(nFirst)(1)) - CSng(arrRows(nFirst - 1)(1)) < 0.21!)

        ' Files that fail their checks end the search with no rate, and the search reports failure.
        objModel.EndDateTime = New Date(2010, 6, 30)
        Assert.False(objModel.ProcessTest(Nothing, AddressOf UpdateProgressBar, AddressOf UpdateTaskBar, AddressOf UpdateProgressInfo, False, -1, False, 0.5!, 40.0!, sngPAR, 0.2!))
        Assert.Equal(-1.0!, sngPAR)
    End Sub

End Class
