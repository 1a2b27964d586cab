' Derives summary values from a transmittance-by-wavelength table passed in a hashtable. The
' values are a level-crossing wavelength, the transmittance at one wavelength, the maximum,
' minimum and mean over a wavelength range, two threshold-nearest wavelengths with the mean
' between them, a mean of log values, and two Mired values. CalculateParameter is the only public
' entry: it runs each calculation only when its trigger key is present and collects the results
' into a new hashtable, storing a scalar result of coErrorCode as Nothing. Range ends are located
' by exact WaveLength matches through PRFGetTransmittanceIndex. The "LimitWaveLength" and "Mired"
' calculations first pass the table through SYLANIX_C01.ConvertTransmittance when "Mode" is "2".
Imports System.Math
Imports MathNet.Numerics.Statistics

Public Class SYLANIX_C02
    ''' <summary>
    ''' Marks "not found" for indexes and lookups, and a Mired value that cannot be calculated. A
    ''' genuine result of exactly -999 cannot be told apart from it.
    ''' </summary>
    Private Const coErrorCode As Integer = -999

    ''' <summary>
    ''' パラメータ計算
    ''' </summary>
    Public Function CalculateParameter(htData As Hashtable) As Hashtable
        Dim intLamda As Integer
        Dim dbValue As Double
        Dim dtResult As DataTable
        Dim htResult As New Hashtable
        ' Only the trigger key of each block is tested; the partner keys a routine reads, such as
        ' TMaxEnd beside TMaxStart, are read without a presence check.
        Try
            If htData.ContainsKey("Lamda") Then ' 透過率ピーク波長
                intLamda = PRFGetLamda(htData)
                ' 透過率ピーク波長
                If intLamda = coErrorCode Then
                    ' Integer.MaxValue from PRFGetLamda is not coErrorCode, so it is stored as an
                    ' ordinary value.
                    htResult.Add("Lamda", Nothing)
                Else
                    htResult.Add("Lamda", intLamda)
                End If
            End If

            If htData.ContainsKey("T") Then ' 目標波長での透過率
                dbValue = PRFGetTargetWavelength(htData)
                If dbValue = coErrorCode Then
                    htResult.Add("T", Nothing)
                Else
                    htResult.Add("T", dbValue)
                End If
            End If

            If htData.ContainsKey("TMaxStart") Then ' 最大透過率
                ' The result key is TMax rather than the trigger key TMaxStart; TMin, Tav and OD
                ' follow the same pattern.
                dbValue = PRFGetTMax(htData)
                If dbValue = coErrorCode Then
                    htResult.Add("TMax", Nothing)
                Else
                    htResult.Add("TMax", dbValue)
                End If
            End If

            If htData.ContainsKey("TMinStart") Then ' 最小透過率
                dbValue = PRFGetTMin(htData)
                If dbValue = coErrorCode Then
                    htResult.Add("TMin", Nothing)
                Else
                    htResult.Add("TMin", dbValue)
                End If
            End If

            If htData.ContainsKey("TavStart") Then ' 平均透過率
                dbValue = PRFGetTav(htData)
                If dbValue = coErrorCode Then
                    htResult.Add("Tav", Nothing)
                Else
                    htResult.Add("Tav", dbValue)
                End If
            End If

            If htData.ContainsKey("LimitWaveLength") Then ' 遮光性確認
                dtResult = PRFGetLimitWaveLength(htData)
                ' PRFGetLimitWaveLength returns Nothing when no row reaches one of its thresholds;
                ' all three keys are then still added, as Nothing, so callers always find them.
                If dtResult Is Nothing OrElse dtResult.Rows.Count = 0 Then
                    htResult.Add("LamdaW", Nothing)
                    htResult.Add("LamdaT", Nothing)
                    htResult.Add("AverageTH", Nothing)
                Else
                    htResult.Add("LamdaW", dtResult.Rows(0)("LamdaW"))
                    htResult.Add("LamdaT", dtResult.Rows(0)("LamdaT"))
                    htResult.Add("AverageTH", dtResult.Rows(0)("AverageTH"))
                End If
            End If

            If htData.ContainsKey("ODStart") Then ' 遮光性
                dbValue = PRFGetOD(htData)
                If dbValue = coErrorCode Then
                    htResult.Add("OD", Nothing)
                Else
                    htResult.Add("OD", dbValue)
                End If
            End If

            If htData.ContainsKey("Mired") Then
                dtResult = PRFGetMired(htData)
                ' Only a missing table becomes Nothing here; a MiredV or MiredW equal to
                ' coErrorCode from PRFGetMired is stored as the number -999.
                If dtResult Is Nothing OrElse dtResult.Rows.Count = 0 Then
                    htResult.Add("MiredV", Nothing)
                    htResult.Add("MiredW", Nothing)
                Else
                    htResult.Add("MiredV", dtResult.Rows(0)("MiredV"))
                    htResult.Add("MiredW", dtResult.Rows(0)("MiredW"))
                End If
            End If
            Return htResult
        Catch ex As Exception
            Throw New Exception("CalculateParameter" & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace)
        Finally
            ' Return has already taken the reference to htResult, so clearing the locals here does
            ' not empty what the caller receives.
            dtResult = Nothing
            htResult = Nothing
        End Try

    End Function

#Region "透過率ピーク波長取得"
    ''' <summary>
    ''' Finds the wavelength at which the transmittance curve crosses the level htData("Lamda")
    ''' while walking from the LamdaStart row to the LamdaEnd row; Lamda is compared with
    ''' transmittance values, not wavelengths. Each crossing pair records one row, and an exact
    ''' match wins, otherwise the recorded row with the lowest transmittance. Returns coErrorCode
    ''' when a range end is missing or nothing crosses, and Integer.MaxValue when the crossings form
    ''' more than one separate run.
    ''' </summary>
    Private Function PRFGetLamda(htData As Hashtable) As Integer
        Dim dtTransmittance As DataTable
        Dim dbLamda As Double
        Dim dbLamdaStart As Double
        Dim dbLamdaEnd As Double
        Dim intStartIndex As Integer
        Dim intEndIndex As Integer
        Dim intLoopIndex As Integer
        Dim intStep As Integer
        Dim intLamdaWork() As Integer
        Dim dbTransmittanceWork() As Double
        Dim intCnt As Integer
        Dim intHitCnt As Integer
        Dim dbTransmittanceMin As Double
        Dim dbTransmittance As Double
        Dim dbWaveLength As Double
        Dim dbTransmittanceChk As Double
        Dim dbTransmittanceLimit As Double
        Dim boContinue As Boolean
        Dim intCommonWavelengthIndex As Integer
        Try
            ' 透過率ピーク波長
            dtTransmittance = CType(htData("TransmittanceData"), DataTable)
            dbLamda = CDbl(htData("Lamda"))
            dbLamdaStart = CDbl(htData("LamdaStart"))
            dbLamdaEnd = CDbl(htData("LamdaEnd"))
            intStartIndex = PRFGetTransmittanceIndex(dtTransmittance, dbLamdaStart)
            If intStartIndex = coErrorCode Then Return coErrorCode
            intEndIndex = PRFGetTransmittanceIndex(dtTransmittance, dbLamdaEnd)
            If intEndIndex = coErrorCode Then Return coErrorCode
            ' A reversed range is walked backwards, so the same rows are visited whichever end is
            ' given first; PRFGetTMax, PRFGetTMin, PRFGetTav and PRFGetOD use the same rule.
            If Not intStartIndex > intEndIndex Then '開始階数が終了階数より大きくない
                intStep = 1
            Else
                intStep = -1
            End If

            intCnt = 0
            intHitCnt = 0
            ' Erase leaves both arrays Nothing; dbTransmittanceWork still being Nothing later
            ' means no crossing was recorded.
            Erase intLamdaWork
            Erase dbTransmittanceWork
            boContinue = False
            ' Each row is paired with the row visited before it, in either step direction. The
            ' start row is paired with itself.
            For intLoopIndex = intStartIndex To intEndIndex Step intStep
                If intLoopIndex = intStartIndex Then
                    ' 最初のデータの場合、最初のデータの透過率を格納する
                    dbTransmittanceChk = CDbl(dtTransmittance.Rows(intLoopIndex)("Transmittance"))
                    dbWaveLength = dtTransmittance.Rows(intLoopIndex)("WaveLength")
                Else
                    dbTransmittanceChk = dtTransmittance.Rows(intLoopIndex - intStep)("Transmittance")
                    dbWaveLength = dtTransmittance.Rows(intLoopIndex - intStep)("WaveLength")
                End If
                ' Mode "2" scales both values by 100 before they are compared with Lamda, but the
                ' unscaled values are what get recorded below.
                If htData("Mode") = "2" Then '%に変換する場合
                    dbTransmittanceLimit = dbTransmittanceChk * 100
                    dbTransmittance = dtTransmittance.Rows(intLoopIndex)("Transmittance") * 100
                Else
                    dbTransmittanceLimit = dbTransmittanceChk
                    dbTransmittance = dtTransmittance.Rows(intLoopIndex)("Transmittance")
                End If
                ' A pair crosses when its floored values lie on either side of Lamda, bounds
                ' included; for the start row paired with itself, this holds only when its floored
                ' value equals Lamda.
                If (Floor(dbTransmittanceLimit) <= dbLamda AndAlso Floor(dbTransmittance) >= dbLamda) OrElse _
                    (Floor(dbTransmittance) <= dbLamda AndAlso Floor(dbTransmittanceLimit) >= dbLamda) Then
                    ' A hit following a non-hit, once something is already recorded, starts a
                    ' second run of crossings and ends the search with Integer.MaxValue.
                    If boContinue = False AndAlso Not dbTransmittanceWork Is Nothing Then
                        Return Integer.MaxValue
                    End If
                    ReDim Preserve intLamdaWork(intHitCnt)
                    ReDim Preserve dbTransmittanceWork(intHitCnt)
                    ' Of the pair, the row whose floored value does not exceed Lamda is kept: the
                    ' earlier row when the current one is above Lamda, otherwise the current row.
                    If Floor(dbTransmittance) > dbLamda Then
                        intLamdaWork(intHitCnt) = CInt(dbWaveLength)
                        dbTransmittanceWork(intHitCnt) = dbTransmittanceChk
                    Else
                        intLamdaWork(intHitCnt) = dtTransmittance.Rows(intLoopIndex)("WaveLength")
                        dbTransmittanceWork(intHitCnt) = dtTransmittance.Rows(intLoopIndex)("Transmittance")
                    End If
                    intHitCnt += 1
                    boContinue = True
                Else
                    boContinue = False
                End If
            Next

            If dbTransmittanceWork Is Nothing Then Return coErrorCode

            '直接一致の場合
            For intLoopIndex = 0 To dbTransmittanceWork.Length - 1
                If htData("Mode") = "2" Then '%に変換する場合
                    If dbTransmittanceWork(intLoopIndex) * 100 = dbLamda Then
                        Return intLamdaWork(intLoopIndex)
                    End If
                Else
                    If dbTransmittanceWork(intLoopIndex) = dbLamda Then
                        Return intLamdaWork(intLoopIndex)
                    End If
                End If
            Next

            ' Example, Mode "1", Lamda 50, rows 500/40, 510/48, 520/55, 530/60: only the 510–520
            ' pair crosses; 55 is above 50, so 510 with 48 is recorded; there is no exact match,
            ' and 510 is returned.
            dbTransmittanceMin = dbTransmittanceWork.Min
            ' Ties for the lowest value resolve to the middle tie, as PRFGetWaveLengthIndex picks
            ' it.
            intCommonWavelengthIndex = PRFGetWaveLengthIndex(dbTransmittanceWork, dbTransmittanceMin, False, False)
            Return intLamdaWork(intCommonWavelengthIndex)

        Catch ex As Exception
            Throw New Exception("PRFGetLamda" & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace)
        Finally
            dtTransmittance = Nothing
        End Try

    End Function
#End Region

#Region "目標波長での透過率取得"
    ''' <summary>
    ''' Returns the transmittance at the exact wavelength htData("T"), or coErrorCode when no row
    ''' has it.
    ''' </summary>
    Private Function PRFGetTargetWavelength(htData As Hashtable) As Double
        Dim dtTransmittance As DataTable
        Try
            ' 透過率ピーク波長
            '   透過率データ取得
            dtTransmittance = CType(htData("TransmittanceData"), DataTable)
            Return PRFGetTransmittance(dtTransmittance, CDbl(htData("T")))

        Catch ex As Exception
            Throw New Exception("PRFGetTargetWavelength" & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace)
        Finally
            dtTransmittance = Nothing
        End Try

    End Function
#End Region

#Region "最大透過率取得"
    ''' <summary>
    ''' Takes the maximum transmittance over the rows from the TMaxStart row to the TMaxEnd row
    ''' inclusive, both found by exact wavelength, or coErrorCode when either end is missing. When
    ''' start and end are the same row, that row's value is returned.
    ''' </summary>
    Private Function PRFGetTMax(htData As Hashtable) As Double
        Dim dtTransmittance As DataTable
        Dim intStartIndex As Integer
        Dim intEndIndex As Integer
        Dim intStep As Integer
        Dim intCnt As Integer
        Dim dbWork() As Double
        Dim intLoopIndex As Integer
        Dim dbTMax As Double
        Dim intIndex As Integer
        Try
            ' 透過率ピーク波長
            '   透過率データ取得
            dtTransmittance = CType(htData("TransmittanceData"), DataTable)

            '   透過率分解能
            intStartIndex = PRFGetTransmittanceIndex(dtTransmittance, CDbl(htData("TMaxStart")))
            If intStartIndex = coErrorCode Then
                Return coErrorCode
            End If
            intEndIndex = PRFGetTransmittanceIndex(dtTransmittance, CDbl(htData("TMaxEnd")))
            If intEndIndex = coErrorCode Then
                Return coErrorCode
            End If
            If Not intStartIndex > intEndIndex Then '開始階数が終了階数より大きくない
                intStep = 1
            Else
                intStep = -1
            End If
            '最大透過率
            Erase dbWork
            intCnt = 0
            For intLoopIndex = intStartIndex To intEndIndex Step intStep
                ReDim Preserve dbWork(intCnt)
                dbWork(intCnt) = dtTransmittance.Rows(intLoopIndex)("Transmittance")
                intCnt += 1
            Next
            dbTMax = dbWork.Max
            intIndex = PRFGetWaveLengthIndex(dbWork, dbTMax, False, False)
            If intIndex = coErrorCode Then
                Return coErrorCode
            End If
            Return dbTMax

        Catch ex As Exception
            Throw New Exception("PRFGetTMax" & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace)
        Finally
            dtTransmittance = Nothing
        End Try

    End Function
#End Region

#Region "最小透過率取得"
    ''' <summary>
    ''' Same range walk as PRFGetTMax, driven by TMinStart and TMinEnd, returning the minimum.
    ''' </summary>
    Private Function PRFGetTMin(htData As Hashtable) As Double
        Dim dtTransmittance As DataTable
        Dim intStartIndex As Integer
        Dim intEndIndex As Integer
        Dim intStep As Integer
        Dim intCnt As Integer
        Dim dbWork() As Double
        Dim intLoopIndex As Integer
        Dim dbTmin As Double
        Dim intIndex As Integer
        Try
            ' 透過率ピーク波長
            '   透過率データ取得
            dtTransmittance = CType(htData("TransmittanceData"), DataTable)
            '   透過率分解能
            intStartIndex = PRFGetTransmittanceIndex(dtTransmittance, CDbl(htData("TMinStart")))
            If intStartIndex = coErrorCode Then
                Return coErrorCode
            End If
            intEndIndex = PRFGetTransmittanceIndex(dtTransmittance, CDbl(htData("TMinEnd")))
            If intEndIndex = coErrorCode Then
                Return coErrorCode
            End If
            If Not intStartIndex > intEndIndex Then '開始階数が終了階数より大きくない
                intStep = 1
            Else
                intStep = -1
            End If
            '最小透過率
            Erase dbWork
            intCnt = 0
            For intLoopIndex = intStartIndex To intEndIndex Step intStep
                ReDim Preserve dbWork(intCnt)
                dbWork(intCnt) = dtTransmittance.Rows(intLoopIndex)("Transmittance")
                intCnt += 1
            Next

            dbTmin = dbWork.Min
            intIndex = PRFGetWaveLengthIndex(dbWork, dbTmin, False, False)
            If intIndex = coErrorCode Then
                Return coErrorCode
            End If
            Return dbTmin

        Catch ex As Exception
            Throw New Exception("PRFGetTMin" & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace)
        Finally
            dtTransmittance = Nothing
        End Try

    End Function
#End Region

#Region "平均透過率"
    ''' <summary>
    ''' Mean of the transmittances from the TavStart row to the TavEnd row inclusive; for example
    ''' 40, 50 and 60 give 50, whichever direction the walk takes.
    ''' </summary>
    Private Function PRFGetTav(htData As Hashtable) As Double
        Dim dtTransmittance As DataTable
        Dim intStartIndex As Integer
        Dim intEndIndex As Integer
        Dim intStep As Integer
        Dim intCnt As Integer
        Dim dbWork() As Double
        Dim intLoopIndex As Integer
        Dim dbTav As Double
        Try
            ' 透過率ピーク波長
            '   透過率データ取得
            dtTransmittance = CType(htData("TransmittanceData"), DataTable)
            '   透過率分解能
            intStartIndex = PRFGetTransmittanceIndex(dtTransmittance, CDbl(htData("TavStart")))
            If intStartIndex = coErrorCode Then
                Return coErrorCode
            End If
            intEndIndex = PRFGetTransmittanceIndex(dtTransmittance, CDbl(htData("TavEnd")))
            If intEndIndex = coErrorCode Then
                Return coErrorCode
            End If
            If Not intStartIndex > intEndIndex Then '開始階数が終了階数より大きくない
                intStep = 1
            Else
                intStep = -1
            End If
            '平均透過率
            Erase dbWork
            intCnt = 0
            For intLoopIndex = intStartIndex To intEndIndex Step intStep
                ReDim Preserve dbWork(intCnt)
                dbWork(intCnt) = dtTransmittance.Rows(intLoopIndex)("Transmittance")
                intCnt += 1
            Next
            dbTav = ArrayStatistics.Mean(dbWork)
            Return dbTav

        Catch ex As Exception
            Throw New Exception("PRFGetTav" & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace)
        Finally
            dtTransmittance = Nothing
        End Try

    End Function
#End Region

#Region "遮光性確認"
    ''' <summary>
    ''' Finds the row whose transmittance is nearest 5 and the row nearest 72, then averages
    ''' transmittance between the nearest-72 row and the row at wavelength 800. Returns a one-row
    ''' table with the wavelength difference and midpoint of the two nearest rows plus that average.
    ''' Returns Nothing when no row reaches 5 or no row reaches 72. The whole table is searched; no
    ''' range keys are read.
    ''' </summary>
    Private Function PRFGetLimitWaveLength(htData As Hashtable) As DataTable
        Dim objMCaseBC01 As New SYLANIX_C01
        Dim dtTransmittance As DataTable
        Dim intLoopIndex As Integer
        Dim intWaveLengthWork() As Integer
        Dim dbWork() As Double
        Dim intLamdaWID As Integer
        Dim intLamdaTID As Integer
        Dim intTemp As Integer
        Dim dbTemp As Double
        Dim dbAverageTH As Double
        Dim boIsLow As Boolean
        Dim dtResult As New DataTable
        Dim dbDiff As Double = 0
        Try
            ' 透過率ピーク波長
            If htData("Mode") = "2" Then '%に変換する場合
                '   透過率データ取得
                dtTransmittance = objMCaseBC01.ConvertTransmittance(htData)
            Else
                '   透過率データ取得
                dtTransmittance = CType(htData("TransmittanceData"), DataTable)
            End If

            With dtResult
                .Columns.Add("LamdaW", Type.GetType("System.Int32"))
                .Columns.Add("LamdaT", Type.GetType("System.Int32"))
                .Columns.Add("AverageTH", Type.GetType("System.Double"))
            End With

            ' Both work arrays span the whole table; dbWork is reused for the distance-to-5 and
            ' distance-to-72 passes and resized again for the averaging.
            ReDim intWaveLengthWork(dtTransmittance.Rows.Count - 1)
            ReDim dbWork(dtTransmittance.Rows.Count - 1)
            boIsLow = False

            '波長取得　遮光性確認用
            For intLoopIndex = 0 To dtTransmittance.Rows.Count - 1
                intWaveLengthWork(intLoopIndex) = CInt(dtTransmittance.Rows(intLoopIndex)("WaveLength"))
                ' boIsLow records whether any row reaches at least 5; distances are absolute, so
                ' the nearest row itself may lie below 5.
                dbDiff = dtTransmittance.Rows(intLoopIndex)("Transmittance") - 5
                If dbDiff >= 0 Then boIsLow = True
                dbWork(intLoopIndex) = Abs(dbDiff)
            Next
            If Not boIsLow Then Return Nothing
            dbTemp = dbWork.Min
            ' Ties in distance resolve to the middle tie.
            intLamdaWID = PRFGetWaveLengthIndex(dbWork, dbTemp, False, False)
            If intLamdaWID = coErrorCode Then Return Nothing
            boIsLow = False
            For intLoopIndex = 0 To dtTransmittance.Rows.Count - 1
                dbDiff = dtTransmittance.Rows(intLoopIndex)("Transmittance") - 72
                If dbDiff >= 0 Then boIsLow = True
                dbWork(intLoopIndex) = Abs(dbDiff)
            Next
            If Not boIsLow Then Return Nothing
            dbTemp = dbWork.Min
            intTemp = PRFGetWaveLengthIndex(dbWork, dbTemp, False, False)
            If intTemp = coErrorCode Then Return Nothing
            ' If no row has WaveLength exactly 800, intLamdaTID keeps its default 0 and the
            ' average then runs from row 0.
            For intLoopIndex = 0 To dtTransmittance.Rows.Count - 1
                If dtTransmittance.Rows(intLoopIndex)("WaveLength") = 800 Then
                    intLamdaTID = intLoopIndex
                    Exit For
                End If
            Next

            ' The averaged span runs from the lower to the higher of the two row indexes
            ' inclusive, whichever of the two rows comes first in the table.
            If intLamdaTID >= intTemp Then
                ReDim dbWork(intLamdaTID - intTemp)
                For intLoopIndex = intTemp To intLamdaTID
                    dbWork(intLoopIndex - intTemp) = CType(dtTransmittance.Rows(intLoopIndex)("Transmittance"), Double)
                Next
            Else
                ReDim dbWork(intTemp - intLamdaTID)
                For intLoopIndex = intLamdaTID To intTemp
                    dbWork(intLoopIndex - intLamdaTID) = CType(dtTransmittance.Rows(intLoopIndex)("Transmittance"), Double)
                Next
            End If
            dbAverageTH = dbWork.Average
            dtResult.Rows.Add()
            With dtResult.Rows(0)
                ' Example: a nearest-5 row at 500 and a nearest-72 row at 560 give LamdaW 60 and
                ' LamdaT 530; LamdaW is negative when the nearest-72 row has the lower wavelength.
                .Item("LamdaW") = intWaveLengthWork(intTemp) - intWaveLengthWork(intLamdaWID)
                .Item("LamdaT") = (intWaveLengthWork(intTemp) + intWaveLengthWork(intLamdaWID)) / 2
                .Item("AverageTH") = dbAverageTH
            End With
            Return dtResult

        Catch ex As Exception
            Throw New Exception("PRFGetLimitWaveLength" & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace)
        Finally
            objMCaseBC01 = Nothing
            dtResult = Nothing
            dtTransmittance = Nothing
        End Try

    End Function
#End Region

    ''' <summary>
    ''' 遮光性取得
    ''' </summary>
    Private Function PRFGetOD(htData As Hashtable) As Double
        ' Averages log10(1/T) over the rows from the ODStart row to the ODEnd row inclusive,
        ' reading T as a percentage in Mode "1" and as a fraction in Mode "2", or returns
        ' coErrorCode when either end is missing. Unlike the threshold and Mired calculations,
        ' Mode "2" here reads the raw table without ConvertTransmittance.
        Dim dtTransmittance As DataTable
        Dim intStartIndex As Integer
        Dim intEndIndex As Integer
        Dim intStep As Integer
        Dim dbWork() As Double
        Dim intLoopIndex As Integer
        Dim intIndex As Integer
        Dim dbOD As Double
        Try
            ' 遮光性
            '   透過率データ取得
            dtTransmittance = CType(htData("TransmittanceData"), DataTable)

            '遮光性
            '   遮光性レンジ
            intStartIndex = PRFGetTransmittanceIndex(dtTransmittance, CDbl(htData("ODStart")))
            If intStartIndex = coErrorCode Then
                Return coErrorCode
            End If
            intEndIndex = PRFGetTransmittanceIndex(dtTransmittance, CDbl(htData("ODEnd")))
            If intEndIndex = coErrorCode Then
                Return coErrorCode
            End If
            If Not intStartIndex > intEndIndex Then '開始階数が終了階数より大きくない
                intStep = 1
            Else
                intStep = -1
            End If
            Erase dbWork
            intLoopIndex = 0
            For intIndex = intStartIndex To intEndIndex Step intStep
                ReDim Preserve dbWork(intLoopIndex)
                ' A zero transmittance contributes 0 instead of an infinite log; a Mode other than
                ' "1" or "2" also leaves the element at the 0 from ReDim Preserve.
                If dtTransmittance.Rows(intIndex)("Transmittance") = 0 Then
                    dbWork(intLoopIndex) = dtTransmittance.Rows(intIndex)("Transmittance")
                Else
                    Select Case htData("Mode")
                        Case "1"
                            ' Example: Mode "1" values 1 and 10 give 2 and 1, averaging 1.5; in
                            ' Mode "2" a value of 0.01 gives 2.
                            dbWork(intLoopIndex) = Log10(1 / (dtTransmittance.Rows(intIndex)("Transmittance") / 100))
                        Case "2"
                            dbWork(intLoopIndex) = Log10(1 / dtTransmittance.Rows(intIndex)("Transmittance"))
                    End Select
                End If
                intLoopIndex = intLoopIndex + 1
            Next
            dbOD = ArrayStatistics.Mean(dbWork)
            Return dbOD

        Catch ex As Exception
            Throw New Exception("PRFGetOD" & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace)
        Finally
            dtTransmittance = Nothing
        End Try

    End Function

#Region "Mired算出"
    ''' <summary>
    ''' Builds a one-row table of two values from transmittance averages at fixed wavelengths.
    ''' MiredV compares the 610/635/655 average with the 405/435/465 average, and MiredW compares
    ''' the same 610/635/655 average with the 510/545/565 average. Each value is |k × (log10 first −
    ''' log10 second) × 10|, with k being 22.1 or 61.6. It becomes coErrorCode when a wavelength is
    ''' missing, a transmittance is not positive, or PRFCheckMired rejects the result.
    ''' </summary>
    Private Function PRFGetMired(htData As Hashtable) As DataTable
        Dim objMCaseBC01 As New SYLANIX_C01
        Dim dtTransmittance As DataTable
        Dim dbAverageMRv() As Double
        Dim dbAverageMRw() As Double
        Dim dbAverageMRR As Double
        Dim dbAverageMRL As Double
        Dim dbResultR As Double
        Dim dbResultL As Double
        Dim boError As Boolean
        Dim dtResult As New DataTable
        Try
            ' Mired算出
            If htData("Mode") = "2" Then '%に変換する場合
                '   透過率データ取得
                dtTransmittance = objMCaseBC01.ConvertTransmittance(htData)
            Else
                '   透過率データ取得
                dtTransmittance = CType(htData("TransmittanceData"), DataTable)
            End If

            With dtResult
                .Columns.Add("MiredV", Type.GetType("System.Double"))
                .Columns.Add("MiredW", Type.GetType("System.Double"))
            End With
            ' The single row is added up front so both columns can be filled at the end whatever
            ' the outcome.
            dtResult.Rows.Add()

            ReDim dbAverageMRw(2)
            ReDim dbAverageMRv(2)
            dbResultR = 0
            dbResultL = 0
            boError = False

            'V 610 635 655 の透過率を求める
            dbAverageMRw(0) = PRFGetTransmittance(dtTransmittance, 610)
            ' A missing wavelength yields coErrorCode, which is negative, so this one test covers
            ' both a missing row and a non-positive value.
            If dbAverageMRw(0) <= 0 Then boError = True
            dbAverageMRw(1) = PRFGetTransmittance(dtTransmittance, 635)
            If dbAverageMRw(1) <= 0 Then boError = True
            dbAverageMRw(2) = PRFGetTransmittance(dtTransmittance, 655)
            If dbAverageMRw(2) <= 0 Then boError = True

            If boError Then
                dbAverageMRR = coErrorCode
            Else
                'Vの透過率平均を求める
                If ((dbAverageMRw(0) + dbAverageMRw(1) + dbAverageMRw(2)) / 3) <= 0 Then  '平均透過率が０もしくはマイナスである場合
                    dbAverageMRR = coErrorCode
                Else
                    dbAverageMRR = dbAverageMRw.Average
                End If
            End If

            'V 405 435 465 の透過率を求める
            boError = False
            dbAverageMRv(0) = PRFGetTransmittance(dtTransmittance, 405)
            If dbAverageMRv(0) <= 0 Then boError = True
            dbAverageMRv(1) = PRFGetTransmittance(dtTransmittance, 435)
            If dbAverageMRv(1) <= 0 Then boError = True
            dbAverageMRv(2) = PRFGetTransmittance(dtTransmittance, 465)
            If dbAverageMRv(2) <= 0 Then boError = True

            If boError Then
                dbAverageMRL = coErrorCode
            Else
                'Vの透過率平均を求める
                If ((dbAverageMRv(0) + dbAverageMRv(1) + dbAverageMRv(2)) / 3) <= 0 Then  '平均透過率が０もしくはマイナスである場合
                    dbAverageMRL = coErrorCode
                Else
                    dbAverageMRL = dbAverageMRv.Average
                End If
            End If

            'RRもしくはLLが計算不可の場合
            If dbAverageMRR = coErrorCode OrElse dbAverageMRL = coErrorCode Then
                dbResultR = coErrorCode
            Else
                'マイクレードを求める
                dbResultR = 22.1 * (Math.Log10(dbAverageMRR) / Math.Log10(10) - Math.Log10(dbAverageMRL) / Math.Log10(10))
                dbResultR = Abs(dbResultR * 10)
                'マイクレードチェック
                If PRFCheckMired(dbResultR) = False Then
                    dbResultR = coErrorCode
                End If
            End If

            'C 510 545 565 の透過率を求める
            boError = False
            ' dbAverageMRv and dbAverageMRL are reused for the third group, while dbAverageMRR
            ' still holds the 610/635/655 average, so both results share that reference.
            ReDim dbAverageMRv(2)
            dbAverageMRv(0) = PRFGetTransmittance(dtTransmittance, 510)
            If dbAverageMRv(0) <= 0 Then boError = True
            dbAverageMRv(1) = PRFGetTransmittance(dtTransmittance, 545)
            If dbAverageMRv(1) <= 0 Then boError = True
            dbAverageMRv(2) = PRFGetTransmittance(dtTransmittance, 565)
            If dbAverageMRv(2) <= 0 Then boError = True

            If boError Then
                dbAverageMRL = coErrorCode
            Else
                'Cの透過率平均を求める
                If (dbAverageMRv(0) + dbAverageMRv(1) + dbAverageMRv(2)) / 3 <= 0 Then  '平均透過率が０もしくはマイナスである場合
                    dbAverageMRL = coErrorCode
                Else
                    dbAverageMRL = dbAverageMRv.Average
                End If
            End If

            'RRもしくはLLが計算不可の場合
            If dbAverageMRR = coErrorCode OrElse dbAverageMRL = coErrorCode Then
                dbResultL = coErrorCode
            Else
                'マイクレードを求める
                dbResultL = 61.6 * ((Math.Log10(dbAverageMRR) / Math.Log10(10)) - (Math.Log10(dbAverageMRL) / Math.Log10(10)))
                dbResultL = Math.Abs(dbResultL * 10)
                'マイクレードチェック
                If PRFCheckMired(dbResultL) = False Then
                    dbResultL = coErrorCode
                End If
            End If
            With dtResult.Rows(0)
                .Item("MiredV") = dbResultR
                .Item("MiredW") = dbResultL
            End With
            Return dtResult
        Catch ex As Exception
            Throw New Exception("PRFGetMired" & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace)
        Finally
            objMCaseBC01 = Nothing
            dtResult = Nothing
            dtTransmittance = Nothing
        End Try

    End Function
#End Region

    ''' <summary>
    ''' Returns the transmittance of the first row whose WaveLength equals dbWaveLength exactly, or
    ''' -999 when no row matches.
    ''' </summary>
    Private Function PRFGetTransmittance(dtTransmittance As DataTable, dbWaveLength As Double) As Double
        Dim intIndex As Integer
        Dim dbReturn As Double = coErrorCode
        For intIndex = 0 To dtTransmittance.Rows.Count - 1
            ' The cell is an Object, so this equality is resolved late-bound at run time and needs
            ' an exact match, with no tolerance.
            If dtTransmittance.Rows(intIndex)("WaveLength") = dbWaveLength Then
                dbReturn = dtTransmittance.Rows(intIndex)("Transmittance")
                Exit For
            End If
        Next
        Return dbReturn
    End Function

    ''' <summary>
    ''' Returns the index of the first row whose WaveLength equals dbWaveLength exactly, or
    ''' coErrorCode. The range ends for the Lamda, TMax, TMin, Tav and OD calculations come from
    ''' here, so a requested wavelength absent from the table turns that whole calculation into
    ''' coErrorCode.
    ''' </summary>
    Private Function PRFGetTransmittanceIndex(dtTransmittance As DataTable, dbWaveLength As Double) As Integer
        Dim intIndex As Integer
        Dim intReturn As Integer = coErrorCode
        For intIndex = 0 To dtTransmittance.Rows.Count - 1
            If dtTransmittance.Rows(intIndex)("WaveLength") = dbWaveLength Then
                intReturn = intIndex
                Exit For
            End If
        Next
        Return intReturn
    End Function

    ''' <summary>
    ''' Returns an index of dbTargetValue in dbData. Every caller here passes False for both flags.
    ''' </summary>
    Private Function PRFGetWaveLengthIndex(dbData() As Double, dbTargetValue As Double, boMultiCheck As Boolean, boMultiError As Boolean) As Integer
        Dim intLoopIndex As Integer
        Dim intStartIndex As Integer = -1
        Dim intEndIndex As Integer
        Dim intAry(0) As Integer
        Dim intCnt As Integer
        Dim intReturn As Integer
        Dim boFind As Boolean = False

        If boMultiCheck Then
            For intLoopIndex = 0 To dbData.Count - 1
                If dbData(intLoopIndex) = dbTargetValue Then
                    If intStartIndex < 0 Then
                        intStartIndex = intLoopIndex
                        intEndIndex = intLoopIndex
                        boFind = True
                    Else
                        intEndIndex = intLoopIndex
                        If boMultiCheck AndAlso boFind = False Then
                            Exit For
                        End If
                    End If
                Else
                    boFind = False
                End If
            Next
            If boFind = False Then
                Return coErrorCode
            End If
            If intStartIndex = intEndIndex Then
                intReturn = intStartIndex
            Else
                ' This picks the middle of the run, rounded up: a run from 3 to 6 gives 3 +
                ' Ceiling(1.5) = 5.
                intReturn = intStartIndex + Ceiling((intEndIndex - intStartIndex) / 2)
            End If
        Else
            ' With both flags False, every matching index is collected in ascending order and the
            ' middle one is returned. Matches at 2, 5 and 9 give Ceiling(3/2) = 2 and so index 5;
            ' matches at 2 and 5 give index 2. With no match, coErrorCode is returned.
            For intLoopIndex = 0 To dbData.Count - 1
                If dbData(intLoopIndex) = dbTargetValue Then
                    intCnt += 1
                    ReDim Preserve intAry(intCnt - 1)
                    intAry(intCnt - 1) = intLoopIndex
                End If
            Next
            ' intAry starts with one element, so its Length exceeds 1 only after two or more
            ' matches.
            If boMultiError = True AndAlso intAry.Length > 1 Then
                Return Integer.MaxValue
            End If
            If intCnt > 0 Then
                intLoopIndex = Ceiling(intCnt / 2)
                intReturn = intAry(intLoopIndex - 1)
            Else
                Return coErrorCode
            End If
        End If

        Return intReturn
    End Function
    ''' <summary>
    ''' MiredValue is a Single, so the Double argument is narrowed before the comparison; any value
    ''' of 500 or more is rejected.
    ''' </summary>
    Private Function PRFCheckMired(ByVal MiredValue As Single) As Boolean
        If MiredValue >= 500 Then
            Return False
        Else
            Return True
        End If
    End Function
End Class
