' Holds per-year results for two flow statistics and reduces each set to a single figure. A caller
' fills a list with one Single per year and sets nYearsOfData to the same count. CalcMALF and
' CalcFRE3 then average their list, and CalcQ5 interpolates a low quantile from a sorted copy of
' the MALF list. Each calculation first checks that the year count is at least one and equals the
' list length. If not, it shows a message box and yields -1, the same value Clear puts in the
' stored result.
Option Strict On

Imports System

Namespace NorleNor

    Public Class MALFData
        Dim nrmUtils As New nrmUtilsClass

        Public sngMALF As Single
        Public arrMALFList As New ArrayList
        Public dtStart As Date
        Public dtEnd As Date
        Public nYearsOfData As Integer
        Public nEarliestOccurenceOfYear As Integer
        Public nLatestOccurenceOfYear As Integer

        Public Sub New()
            Clear()
        End Sub

        ''' <summary>
        ''' Resets the result, the year count and the list, and sets the earliest and latest markers
        ''' to the extremes 366 and 0. dtStart and dtEnd are left as they were.
        ''' </summary>
        Public Sub Clear()
            sngMALF = -1
            nYearsOfData = 0
            nEarliestOccurenceOfYear = 366
            nLatestOccurenceOfYear = 0
            arrMALFList.Clear()
        End Sub

        Public Sub CalcMALF()
            ' A list filled without updating nYearsOfData, or the reverse, fails here instead of
            ' producing a mean over the wrong divisor.
            If nYearsOfData < 1 Or (Not arrMALFList.Count = nYearsOfData) Then
                MsgBox("There was an error calculating the MALF statistic.  Please try again", _
                       MsgBoxStyle.Exclamation, "MALF Calculation Failed")
                sngMALF = -1
            Else
                Dim sngTotalMALF As Single
                sngTotalMALF = 0
                Dim sngSingleMALF As Single
                ' Each element is unboxed to Single under Option Strict, so the list must hold
                ' only Singles.
                For Each sngSingleMALF In arrMALFList
                    sngTotalMALF += sngSingleMALF
                Next
                ' Mean per year, e.g. yearly values 2, 4 and 9 with nYearsOfData 3 give 5.
                sngMALF = sngTotalMALF / nYearsOfData
            End If
        End Sub

        Public Function CalcQ5() As Single
            If nYearsOfData < 1 Or (Not arrMALFList.Count = nYearsOfData) Then
                MsgBox("There was an error calculating the Q5 statistic.  Please try again", _
                       MsgBoxStyle.Exclamation, "Q5 Calculation Failed")
                CalcQ5 = -1
            Else
                Dim arrSortedArray As New ArrayList
                ' Sorting a clone leaves arrMALFList in the caller's order.
                arrSortedArray = CType(arrMALFList.Clone, ArrayList)
                arrSortedArray.Sort()
                Dim sngValueToFind As Single
                ' Zero-based position of the quantile in the ascending list, e.g. 11 years give
                ' 2.0 and 10 years give 1.8.
                sngValueToFind = CType(((nYearsOfData - 1) * 0.2), Single)
                Dim nIntPart As Integer
                Dim sngFracPart As Single
                ' The returned value is used as the fraction and nIntPart as the index of the
                ' lower neighbour.
                sngFracPart = nrmUtils.mthDivRevSng(sngValueToFind, 1, nIntPart)
                If sngFracPart = 0 Then
                    CalcQ5 = CType(arrSortedArray(nIntPart), Single)
                Else
                    Dim sngUpperValue As Single
                    Dim sngLowerValue As Single
                    sngUpperValue = CType(arrSortedArray(nIntPart + 1), Single)
                    sngLowerValue = CType(arrSortedArray(nIntPart), Single)
                    ' Linear interpolation, e.g. position 1.8 with sorted values 1, 3, 7 gives 3 +
                    ' (7 - 3) * 0.8 = 6.2.
                    CalcQ5 = sngLowerValue + ((sngUpperValue - sngLowerValue) * sngFracPart)
                End If
            End If
        End Function
    End Class

    Public Class FRE3Data
        Public sngFRE3 As Single
        Public arrFRE3List As New ArrayList
        Public dtStart As Date
        Public dtEnd As Date
        Public nYearsOfData As Integer
        Public sngThreshold As Single
        Public nEarliestFloodOfYear As Integer
        Public nLatestFloodOfYear As Integer

        Public Sub New()
            Clear()
        End Sub

        Public Sub Clear()
            sngFRE3 = -1
            nYearsOfData = 0
            sngThreshold = 0.0F
            nEarliestFloodOfYear = 366
            nLatestFloodOfYear = 0
            arrFRE3List.Clear()
        End Sub

        Public Sub CalcFRE3()
            If nYearsOfData < 1 Or (Not arrFRE3List.Count = nYearsOfData) Then
                MsgBox("There was an error calculating the FRE3 statistic.  Please try again", _
                       MsgBoxStyle.Exclamation, "FRE3 Calculation Failed")
                sngFRE3 = -1
            Else
                Dim sngTotalFRE3 As Single
                sngTotalFRE3 = 0
                Dim sngSingleFRE3 As Single
                For Each sngSingleFRE3 In arrFRE3List
                    sngTotalFRE3 += sngSingleFRE3
                Next
                ' Mean per year of the FRE3 values, computed the same way as MALF.
                sngFRE3 = sngTotalFRE3 / nYearsOfData
            End If
        End Sub

    End Class


End Namespace
