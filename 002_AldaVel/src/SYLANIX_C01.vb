' Rescales per-wavelength transmittance tables into new three-column tables (WaveLength,
' Transmittance, PFactor), one output row per input row in the same order. ConvertThickness raises
' each transmittance to the power TargetThickness/Thickness and truncates the result to four
' decimals. ConvertTransmittance multiplies each transmittance by PFactor and by 100. Both read
' the source table from the "TransmittanceData" entry of the hashtable, and SYLANIX_C02 calls
' ConvertTransmittance when "Mode" is "2".
Imports System.Math

Public Class SYLANIX_C01
    ''' <summary>
    ''' 膜厚変換
    ''' </summary>
    Public Function ConvertThickness(htData As Hashtable) As DataTable
        Dim dbThickness As Double
        Dim dbTargetThickness As Double
        Dim dtTransmittance As DataTable
        Dim dtResult As New DataTable
        Dim intIndex As Integer
        Dim dbTransmittance As Double

        Dim dbCoefficient As Double
        Dim dbPower As Double


        ' Truncation factor for the Floor step below: multiplying by 10^4, flooring and dividing
        ' back keeps four decimals, so 0.70710678 becomes 0.7071.
        dbPower = Pow(10, 4) '変換係数
        Try
            dbThickness = CDbl(htData("Thickness"))
            dbTargetThickness = CDbl(htData("TargetThickness"))
            dtTransmittance = CType(htData("TransmittanceData"), DataTable)
            With dtResult
                .Columns.Add("WaveLength", Type.GetType("System.Int32"))
                .Columns.Add("Transmittance", Type.GetType("System.Double"))
                .Columns.Add("PFactor", Type.GetType("System.Double"))
            End With
            ' 変換
            For intIndex = 0 To dtTransmittance.Rows.Count - 1
                ' Rows are appended one per loop pass, so result row intIndex always lines up with
                ' source row intIndex.
                dtResult.Rows.Add()
                dtResult.Rows(intIndex)("WaveLength") = dtTransmittance.Rows(intIndex)("WaveLength")
                dtResult.Rows(intIndex)("PFactor") = dtTransmittance.Rows(intIndex)("PFactor")
                ' A zero or negative transmittance skips the power and comes out as 0.
                If dtTransmittance.Rows(intIndex)("Transmittance") <= 0 Then
                    dbTransmittance = 0
                Else
                    ' Example: Thickness 2 and TargetThickness 1 give the exponent 0.5, so a
                    ' transmittance of 0.81 becomes 0.9.
                    dbCoefficient = dbTargetThickness / dbThickness
                    dbTransmittance = dtTransmittance.Rows(intIndex)("Transmittance") ^ dbCoefficient
                End If
                If IsNumeric(dbTransmittance) AndAlso dbTransmittance > 0 Then
                    dtResult.Rows(intIndex)("Transmittance") = Floor(dbTransmittance * dbPower) / dbPower
                Else
                    dtResult.Rows(intIndex)("Transmittance") = 0
                End If
            Next
            Return dtResult
        Catch ex As Exception
            ' Any failure is rethrown as a plain Exception whose message holds the method name,
            ' the original message and its stack trace; the original exception is not attached as
            ' InnerException.
            Throw New Exception("ConvertThickness" & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace)
        End Try
    End Function
    Public Function ConvertTransmittance(htData As Hashtable) As DataTable
        Dim dtTransmittance As DataTable
        Dim dtResult As New DataTable
        Dim intIndex As Integer
        Dim dbTransmittance As Double
        Try
            dtTransmittance = CType(htData("TransmittanceData"), DataTable)
            With dtResult
                .Columns.Add("WaveLength", Type.GetType("System.Int32"))
                .Columns.Add("Transmittance", Type.GetType("System.Double"))
                .Columns.Add("PFactor", Type.GetType("System.Double"))
            End With
            For intIndex = 0 To dtTransmittance.Rows.Count - 1
                dtResult.Rows.Add()
                dtResult.Rows(intIndex)("WaveLength") = dtTransmittance.Rows(intIndex)("WaveLength")
                dtResult.Rows(intIndex)("PFactor") = dtTransmittance.Rows(intIndex)("PFactor")
                ' No truncation is applied here: 0.5 with PFactor 0.9 yields 45.
                dbTransmittance = dtTransmittance.Rows(intIndex)("Transmittance") * dtTransmittance.Rows(intIndex)("PFactor") * 100
                dtResult.Rows(intIndex)("Transmittance") = dbTransmittance
            Next
            Return dtResult
        Catch ex As Exception
            Throw New Exception("ConvertTransmittance" & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace)
        End Try
    End Function
End Class
